/*
 * Declares the COM interface of a progress command; the runtime forwards each call to the native
 * object identified through the Guid, and DefaultMember names _Default as the member late-bound
 * callers reach without giving a name.
 */
namespace QuataRel
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    [ComImport, Guid("6EAD9656-6849-4A60-A66E-62D26A2F9460"), TypeLibType((short) 0x10d0), DefaultMember("_Default")]
    public interface ICommandProgress : Command
    {
        /// <summary>
        /// These four new declarations restate members of Command in this interface's slot order;
        /// inserting anything above them shifts every later early-bound call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-801)]
        new void Delete();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        new void ShowDescriptionPopup([In] float X, [In] float Y);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40), DispId(0x63)]
        new void _Reserved01([In] int Flags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)][DispId(0x62), TypeLibFunc((short) 0x40)]
        new CommandBarControl _CopyTo([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
    }
}
