/*
 * Declares the COM interface of an MRU file-list command, whose calls the runtime routes to the
 * native object under the interface Guid. The four members marked new restate members of Command
 * in this interface's own slot table.
 */
namespace QuataRel
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    [ComImport, Guid("34518F8C-C070-4C52-B832-A7A0529D5D41"), DefaultMember("_Default"), TypeLibType((short) 0x10d0)]
    public interface ICommandMRUFileList : Command
    {
        /// <summary>
        /// Declaration order fixes each method's slot, so moving or inserting a member sends
        /// early-bound calls to a different native method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-801)]
        new void Delete();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        new void ShowDescriptionPopup([In] float X, [In] float Y);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40), DispId(0x63)]
        new void _Reserved01([In] int Flags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)][return: MarshalAs(UnmanagedType.Interface)][DispId(0x62)]
        new CommandBarControl _CopyTo([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
    }
}
