/*
 * Declares runtime-callable wrappers for four COM classes and two enumerations defined in a type
 * library. Each class carries ComImport and a CLSID Guid, so constructing one asks COM to create
 * the object. Every extern InternalCall member is forwarded by the runtime to the matching COM
 * interface slot, and no managed body runs. The three popup-style classes expose the same members
 * under the same DispIds, while the progress class keeps only the first four, so callers can treat
 * those shared members alike. Events come from ComSourceInterfaces, which names the outgoing
 * interface whose _Event counterpart each class implements, so the runtime can connect .NET
 * handlers to the COM connection point.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Security;
namespace QuataRel
{
    /// <summary>
    /// ClassInterface value 0 is ClassInterfaceType.None, so no class interface is generated and
    /// members are reached only through the implemented interfaces. The ComSourceInterfaces string
    /// lists interface names, each ended by a null character, and a second null closes the list.
    /// </summary>
    [ComImport, Guid("E85036E9-B38F-4915-B5B9-9627D354CC38"), ClassInterface((short)0), ComSourceInterfaces("QuataRel._ICommandPopupEvents\0\0")]
    public class CommandPopupClass : ICommandPopup, CommandPopup, _ICommandPopupEvents_Event
    {
        /// <summary>
        /// Late-bound callers reach members through IDispatch by these numbers, so each DispId must
        /// match the implemented interfaces. Delete uses -801 in every class of this file.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        /// <summary>
        /// X and Y are passed by value as 32-bit floats, unlike ShowPopup, whose coordinates are
        /// optional VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        /// <summary>
        /// TypeLibFunc(64) is the FHidden flag, so tools that browse the type library hide this
        /// member, though it stays callable.
        /// </summary>
        [DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        public virtual extern void _Reserved01([In] int Flags);

        /// <summary>
        /// Also hidden. When BeforeIndex is omitted, C# supplies -1, which is passed to the COM
        /// method unchanged.
        /// </summary>
        [TypeLibFunc(64)]
        [DispId(98)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);

        /// <summary>
        /// MarshalAs Struct sends each object as a VARIANT. The parameters are Optional with no
        /// default, so a C# caller may leave them out and the compiler passes Type.Missing instead.
        /// That value is marshaled as a missing-argument VARIANT, so an omitted coordinate does not
        /// reach COM as 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void ShowPopup([In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Y);

        /// <summary>
        /// SpecialName, the get_/set_ prefixes and the shared DispId 13 pair this getter with
        /// set_Image, so a late-bound call reads and writes one indexed property. Index selects the
        /// image slot.
        /// </summary>
        [SpecialName]
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_Image([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// Index comes before the value, and C# does not allow an optional parameter ahead of a
        /// required one. The default is therefore written with Optional and DefaultParameterValue.
        /// Getter and setter name the same default, so a read and a write without an explicit Index
        /// address the same slot.
        /// </summary>
        [SpecialName]
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_Image([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);

        /// <summary>
        /// TypeLibFunc(1024) is FNonBrowsable, so property browsers omit the ID accessors, though
        /// they stay callable. The ID comes back as a BSTR, which the interop layer turns into a
        /// managed string and then frees.
        /// </summary>
        [SpecialName]
        [TypeLibFunc(1024)]
        [DispId(16)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string get_MediumImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// Shares DispId 16 with get_MediumImageID. The string is copied into a newly allocated
        /// BSTR for the duration of the call.
        /// </summary>
        [TypeLibFunc(1024)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern void set_MediumImageID([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.BStr)] string pVal);

        /// <summary>
        /// The medium image uses DispId 15, separate from its ID property under 16. Both are keyed
        /// by the same Index constants.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(15)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_MediumImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [SpecialName]
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_MediumImage([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);

        /// <summary>
        /// The large pair mirrors the medium pair, with 18 for the ID and 17 for the image. Image,
        /// Medium and Large thus hold 13, 15/16 and 17/18, and giving a number to another member
        /// would route late-bound calls to the wrong accessor.
        /// </summary>
        [TypeLibFunc(1024)]
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_LargeImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [TypeLibFunc(1024)]
        [DispId(18)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_LargeImageID([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.BStr)] string pVal);

        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_LargeImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// As with every setter here, the new value is the last argument, after Index, which is
        /// where COM places the value of an indexed property put.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        public virtual extern void set_LargeImage([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);
    }

    /// <summary>
    /// The member list and DispIds match CommandPopupClass, and only the CLSID and the event
    /// interface differ. An edit to one shared signature has to be repeated in each of the three
    /// popup classes to keep them alike.
    /// </summary>
    [ComImport, ComSourceInterfaces("QuataRel._ICommandPopupMenuEvents\0\0"), ClassInterface((short)0), Guid("D960C9C3-E610-490F-B209-60DCDD8B58EA")]
    public class CommandPopupMenuClass : ICommandPopupMenu, CommandPopupMenu, _ICommandPopupMenuEvents_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-801)]
        public virtual extern void Delete();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(99)]
        public virtual extern void _Reserved01([In] int Flags);

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(98)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);

        /// <summary>
        /// Same optional VARIANT coordinates as on CommandPopupClass: omitted arguments travel as
        /// missing-argument VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void ShowPopup([In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Y);

        [SpecialName]
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_Image([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// Same Image pair under DispId 13, with the normal slot as the default index on both
        /// accessors.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(13)]
        public virtual extern void set_Image([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);

        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [DispId(16)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_MediumImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [TypeLibFunc(1024)]
        [DispId(16)]
        public virtual extern void set_MediumImageID([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.BStr)] string pVal);

        [SpecialName]
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_MediumImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        [SpecialName]
        public virtual extern void set_MediumImage([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(18)]
        [TypeLibFunc(1024)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_LargeImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [TypeLibFunc(1024)]
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        public virtual extern void set_LargeImageID([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.BStr)] string pVal);

        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_LargeImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        public virtual extern void set_LargeImage([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);
    }

    /// <summary>
    /// DefaultMember makes _Default the member that reflection's InvokeMember and late-bound
    /// callers use when given an empty member name. The class has none of the image accessors and
    /// no ShowPopup.
    /// </summary>
    [ComImport, ComSourceInterfaces("QuataRel._ICommandProgressEvents\0\0"), ClassInterface((short)0), DefaultMember("_Default"), Guid("CB06C5E7-8B09-40C6-A2A0-4F7FDFB3711F")]
    public class CommandProgressClass : ICommandProgress, CommandProgress, _ICommandProgressEvents_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-801)]
        public virtual extern void Delete();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [TypeLibFunc(64)]
        [DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _Reserved01([In] int Flags);

        /// <summary>
        /// The copied control comes back as a CommandBarControl interface wrapped by the runtime,
        /// and a null interface pointer arrives as null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(98)]
        [TypeLibFunc(64)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
    }

    /// <summary>
    /// The enum Guids tie each enum to its type-library definition. Values cross to COM as plain
    /// integers, so they must keep matching the library's constants.
    /// </summary>
    [Guid("C643F69F-D43E-4DD9-B0EF-AB9F89EA0B6C")]
    public enum CommandProgressScrollStyleConstants : int
    {
        /// <summary>
        /// Inherit is pinned at -1, and the next members count up from it implicitly, giving Smooth
        /// 0 and Segmented 1. Inserting a member between them would shift both.
        /// </summary>
        dsxpCommandProgressScrollStyleInherit = -1,
        dsxpCommandProgressScrollStyleSmooth,
        dsxpCommandProgressScrollStyleSegmented,
    }

    [Guid("27C5B993-FDC4-47D0-B2E0-E1038FDAD752")]
    public enum CommandProgressTextTypeConstants : int
    {
        /// <summary>
        /// No explicit values are given, so Text is 0, Value 1 and ValuePercent 2 by declaration
        /// order. Reordering them changes what is sent to COM.
        /// </summary>
        dsxpCommandProgressTextTypeText,
        dsxpCommandProgressTextTypeValue,
        dsxpCommandProgressTextTypeValuePercent,
    }

    /// <summary>
    /// The third popup-style class, with the same shared members and DispIds as the other two. Only
    /// its CLSID and its event interface differ.
    /// </summary>
    [ComImport, ClassInterface((short)0), ComSourceInterfaces("QuataRel._ICommandSplitCustomPopupEvents\0\0"), Guid("1FA398C6-F8AD-4381-9FDA-ED050FA57C04")]
    public class CommandSplitCustomPopupClass : ICommandSplitCustomPopup, CommandSplitCustomPopup, _ICommandSplitCustomPopupEvents_Event
    {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [DispId(99)]
        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _Reserved01([In] int Flags);

        [TypeLibFunc(64)]
        [DispId(98)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);

        /// <summary>
        /// Identical to the other ShowPopup declarations: two optional VARIANTs under DispId 103.
        /// </summary>
        [DispId(103)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowPopup([In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Y);

        [DispId(13)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_Image([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(13)]
        public virtual extern void set_Image([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);

        /// <summary>
        /// Hidden from browsers by FNonBrowsable, like the other ID accessors. The BSTR result is
        /// converted and freed by the interop layer.
        /// </summary>
        [DispId(16)]
        [TypeLibFunc(1024)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_MediumImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [DispId(16)]
        [TypeLibFunc(1024)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        public virtual extern void set_MediumImageID([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.BStr)] string pVal);

        [DispId(15)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_MediumImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [SpecialName]
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_MediumImage([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);

        [SpecialName]
        [TypeLibFunc(1024)]
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_LargeImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        [TypeLibFunc(1024)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern void set_LargeImageID([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.BStr)] string pVal);

        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Image get_LargeImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// The last accessor in the file. Its DispId 17 pairs it with get_LargeImage, and Index
        /// defaults to the normal slot, as it does in the getter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(17)]
        public virtual extern void set_LargeImage([Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] [In] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);
    }
}
