/*
 * Declares a hidden dual COM interface for a commands list control. It has the same three members
 * and DispIds as the categories list interface, but a different GUID.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;

namespace QuataRel
{
    [ComImport]
    [Guid("F4232AC7-B103-42AD-BFC6-00F8A79A91FE")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICustomizeCommandsList
    {
        /// <summary>
        /// DispId -512 is the standard OLE font property; only the put side is declared, so the
        /// value is write-only here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(-512)]
        void let_Font([In] [MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);

        /// <summary>
        /// Uses the standard Refresh DispId, -550, so late-bound callers reach it by that id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-550)]
        void Refresh();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void About();
    }
}
