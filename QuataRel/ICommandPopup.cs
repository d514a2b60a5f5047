/*
 * Declares the COM interface of a popup command, through which the runtime forwards each call to
 * the native object. It first redeclares four Command members, then adds ShowPopup and five
 * indexed image properties. C# cannot declare properties with parameters, so each property appears
 * as a get_/set_ method pair. Both methods of a pair share one DispId, which lets late-bound
 * callers see them as a single property, and every accessor takes an image-state index that
 * defaults to the normal state.
 */
namespace QuataRel
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    [ComImport, Guid("9A7E781F-BC76-4A96-89AD-DC1F264172D3"), TypeLibType((short) 0x10d0)]
    public interface ICommandPopup : Command
    {
        /// <summary>
        /// Redeclaring a base member with new gives it a slot in this interface's own table; the
        /// order of all members below sets which native method an early-bound call reaches, so they
        /// must not be reordered.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-801)]
        new void Delete();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        new void ShowDescriptionPopup([In] float X, [In] float Y);
        /// <summary>
        /// TypeLibFunc 0x40 is the hidden flag, which keeps this and _CopyTo out of type browsers
        /// without changing how calls dispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x63), TypeLibFunc((short) 0x40)]
        new void _Reserved01([In] int Flags);
        [TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x62)][return: MarshalAs(UnmanagedType.Interface)]
        new CommandBarControl _CopyTo([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
        /// <summary>
        /// X and Y travel as VARIANTs; a coordinate a C# caller omits is passed as Type.Missing, so
        /// it reaches the native side as a missing argument rather than as null or 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x67)]
        void ShowPopup([MarshalAs(UnmanagedType.Struct), In, Optional] object X, [In, MarshalAs(UnmanagedType.Struct), Optional] object Y);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(13)][return: MarshalAs(UnmanagedType.Interface)]
        Image get_Image([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        /// <summary>
        /// The value comes last, after the optional index, matching the property-put layout; to set
        /// the normal image from C#, name the argument, as in set_Image(ppVal: img), and Index
        /// takes its default.
        /// </summary>
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_Image([In, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal), Optional] CommandImageIndexConstants Index, [In, MarshalAs(UnmanagedType.Interface)] Image ppVal);
        /// <summary>
        /// The ID getters return BSTRs marshaled to string, while the image getters return
        /// interface pointers; TypeLibFunc 0x400 marks the ID pair as non-browsable.
        /// </summary>
        [SpecialName, TypeLibFunc((short) 0x400), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)][DispId(0x10)]
        string get_MediumImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        [DispId(0x10), SpecialName, TypeLibFunc((short) 0x400), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_MediumImageID([In, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal), Optional] CommandImageIndexConstants Index, [In, MarshalAs(UnmanagedType.BStr)] string pVal);
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName][return: MarshalAs(UnmanagedType.Interface)]
        Image get_MediumImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        [SpecialName, DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_MediumImage([Optional, In, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [In, MarshalAs(UnmanagedType.Interface)] Image ppVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x400), DispId(0x12), SpecialName][return: MarshalAs(UnmanagedType.BStr)]
        string get_LargeImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        [SpecialName, TypeLibFunc((short) 0x400), DispId(0x12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_LargeImageID([Optional, In, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [MarshalAs(UnmanagedType.BStr), In] string pVal);
        [SpecialName, DispId(0x11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)]
        Image get_LargeImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_LargeImage([In, DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal), Optional] CommandImageIndexConstants Index, [In, MarshalAs(UnmanagedType.Interface)] Image ppVal);
    }
}
