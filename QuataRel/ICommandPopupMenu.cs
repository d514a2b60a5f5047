/*
 * Declares the COM interface of a popup-menu command: a managed stub with no bodies whose calls
 * the runtime routes to the native object under the interface Guid. Its members match the popup
 * command's one for one, with the same DispIds, so code can drive both the same way. They are
 * still distinct interfaces, so an object obtained as one is not thereby usable as the other.
 */
namespace QuataRel
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    [ComImport, Guid("E185F8D8-1D8A-46FA-8FC0-97CC6233B9ED"), TypeLibType((short) 0x10d0)]
    public interface ICommandPopupMenu : Command
    {
        /// <summary>
        /// The four members marked new restate members of Command so they take the first slots of
        /// this interface's table, ahead of ShowPopup and the image accessors.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-801)]
        new void Delete();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        new void ShowDescriptionPopup([In] float X, [In] float Y);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x63), TypeLibFunc((short) 0x40)]
        new void _Reserved01([In] int Flags);
        /// <summary>
        /// _CopyTo takes the target command bar as an interface pointer and returns the new control
        /// the same way; leaving out BeforeIndex sends -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x62)][return: MarshalAs(UnmanagedType.Interface)][TypeLibFunc((short) 0x40)]
        new CommandBarControl _CopyTo([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
        /// <summary>
        /// Both coordinates are optional VARIANTs, so ShowPopup() with no arguments is a valid call
        /// from C#.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x67)]
        void ShowPopup([Optional, MarshalAs(UnmanagedType.Struct), In] object X, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Y);
        /// <summary>
        /// SpecialName, the get_ prefix and the DispId 13 it shares with set_Image make the two
        /// methods one indexed Image property; get_Image() reads it for the default normal state.
        /// </summary>
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)][SpecialName]
        Image get_Image([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        [SpecialName, DispId(13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_Image([Optional, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal), In] CommandImageIndexConstants Index, [In, MarshalAs(UnmanagedType.Interface)] Image ppVal);
        /// <summary>
        /// The medium and large variants each have an ID string and an image object, giving four
        /// further accessor pairs that follow the same pattern with DispIds 0x10, 15, 0x12 and
        /// 0x11.
        /// </summary>
        [SpecialName, DispId(0x10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)][TypeLibFunc((short) 0x400)]
        string get_MediumImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x10), SpecialName, TypeLibFunc((short) 0x400)]
        void set_MediumImageID([Optional, In, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [MarshalAs(UnmanagedType.BStr), In] string pVal);
        [SpecialName, DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)]
        Image get_MediumImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15), SpecialName]
        void set_MediumImage([Optional, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal), In] CommandImageIndexConstants Index, [In, MarshalAs(UnmanagedType.Interface)] Image ppVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12), SpecialName][return: MarshalAs(UnmanagedType.BStr)][TypeLibFunc((short) 0x400)]
        string get_LargeImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x400), DispId(0x12), SpecialName]
        void set_LargeImageID([In, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal), Optional] CommandImageIndexConstants Index, [MarshalAs(UnmanagedType.BStr), In] string pVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)][DispId(0x11), SpecialName]
        Image get_LargeImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        /// <summary>
        /// Index comes before the value even though it is optional, so a positional call must pass
        /// the index first, for example
        /// set_LargeImage(CommandImageIndexConstants.dsxpCommandImageIndexNormal, img).
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x11)]
        void set_LargeImage([Optional, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal), In] CommandImageIndexConstants Index, [In, MarshalAs(UnmanagedType.Interface)] Image ppVal);
    }
}
