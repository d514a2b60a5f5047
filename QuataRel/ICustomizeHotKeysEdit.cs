/*
 * Declares a hidden dual COM interface for a hot-key edit control. It offers a write-only font
 * setter, a method that assigns a modifier and key-code pair, and an About call.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;

namespace QuataRel
{
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("D34E39E7-4CA8-4214-8DD6-1FF4FB1C7B0D")]
    public interface ICustomizeHotKeysEdit
    {
        /// <summary>
        /// Property-put accessor for the standard font DispId; no getter is declared here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-512)]
        [SpecialName]
        void let_Font([In] [MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);

        /// <summary>
        /// Both arguments are enum types, which marshal as their underlying integer values in this
        /// order: modifiers first, then key code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void Assign(HotKeyModifierConstants KeyModifiers, HotKeyCodeConstants KeyCode);

        /// <summary>
        /// Standard About-box DispId, -552, the same id the other customize interfaces use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void About();
    }
}
