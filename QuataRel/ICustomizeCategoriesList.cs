/*
 * Declares a hidden dual COM interface for a categories list control. It offers a write-only font
 * setter plus Refresh and About, each mapped to a standard OLE DispId.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;

namespace QuataRel
{
    [ComImport]
    [Guid("4737CCB9-20C9-43DE-8B79-5EC2A2C51B98")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICustomizeCategoriesList
    {
        /// <summary>
        /// Marked SpecialName with a let_ prefix, this is a property-put accessor; no getter is
        /// declared, so the font can be set but not read through this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-512)]
        [SpecialName]
        void let_Font([In] [MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);

        /// <summary>
        /// DispId -550 is the standard OLE id for Refresh.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-550)]
        void Refresh();

        /// <summary>
        /// DispId -552 is the standard OLE id for showing an About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void About();
    }
}
