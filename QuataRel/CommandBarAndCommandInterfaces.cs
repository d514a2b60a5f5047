/*
 * Declares the COM interop interfaces through which managed code drives a native command-bar
 * component: several kinds of bar, a style object for each bar kind, the collection that creates
 * and finds bars, and several kinds of command. Every interface is a ComImport declaration with
 * InternalCall members, so the runtime supplies no managed body; a call made through one of these
 * types on a COM object is forwarded to the native object. The bar interfaces extend CommandBar
 * and add Reset, and some also add Dock and Delete. The command interfaces extend Command and add
 * deletion, popups, copying and image properties. ICommandBars ties them together by returning
 * CommandBarToolBar, CommandBarMenuBar and CommandBarStatusBar objects from its Add and Get
 * methods.
 */
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace QuataRel {

    /// <summary>
    /// A ComImport interface is dual by default, so the order of its members fixes their vtable
    /// slots; inserting or reordering members here would send calls to the wrong native method.
    /// DefaultMember names _Default as the member that late-bound callers reach without giving a
    /// name.
    /// </summary>
    [ComImport()]
    [Guid("FB0E44A4-7F0E-4D6B-8D47-FFFB9F3C1F58")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [DefaultMember("_Default")]
    public interface ICommandBarMenuBar : CommandBar {
        /// <summary>
        /// Late-bound callers find Reset by dispatch ID 8, so the ID must stay equal to the one in
        /// the type library, whatever order the declarations are in.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();

        /// <summary>
        /// X and Y are optional VARIANTs; when a C# caller omits them, Missing.Value is passed and
        /// marshaled as a missing argument, leaving the server to choose the position within the
        /// dock site given by Position.
        /// </summary>
        [DispId(100)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dock([In] CommandBarPositionConstants Position, [In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Y);

        /// <summary>
        /// The same negative dispatch ID is used for Delete on the status bar, the tool bar and the
        /// command interfaces below, so keep it unchanged when copying this declaration.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
    };

    /// <summary>
    /// This style interface extends no other interface, and its one member only writes the font.
    /// </summary>
    [ComImport()]
    [Guid("02B58ECD-CD9B-45D0-B439-203C530CF25B")]
    [DefaultMember("_Default")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandBarMenuBarStyle {
        /// <summary>
        /// Dispatch ID -512 is the standard OLE ID for a Font property. The let_ prefix with
        /// SpecialName marks a by-value property put rather than a put by reference, and no getter
        /// is declared, so the font can only be set through this interface.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void let_Font([In][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    };

    /// <summary>
    /// The popup bar adds only Reset to CommandBar and, unlike the menu bar and tool bar, declares
    /// no Dock or Delete.
    /// </summary>
    [ComImport()]
    [Guid("D61FA0D4-06E3-4769-8BDC-9777D4001E2E")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [DefaultMember("_Default")]
    public interface ICommandBarPopupBar : CommandBar {
        /// <summary>
        /// Same dispatch ID 8 as Reset on the other bar interfaces.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
    };

    /// <summary>
    /// Same shape as the menu-bar style: a single write-only Font member.
    /// </summary>
    [ComImport()]
    [Guid("CF4DC62C-C24A-45F2-BEF7-6F51E8F12404")]
    [DefaultMember("_Default")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandBarPopupBarStyle {
        /// <summary>
        /// Font assignment by value under the standard Font dispatch ID.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void let_Font([In][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    };

    /// <summary>
    /// The popup menu bar likewise adds only Reset.
    /// </summary>
    [ComImport()]
    [Guid("34B8D094-B348-4779-85AE-7FEF72807345")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [DefaultMember("_Default")]
    public interface ICommandBarPopupMenuBar : CommandBar {
        /// <summary>
        /// Reset with dispatch ID 8.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
    };

    /// <summary>
    /// Write-only font style for popup menu bars.
    /// </summary>
    [ComImport()]
    [Guid("EE3D808B-9C10-4934-BCFC-AE5DFD3C8B05")]
    [DefaultMember("_Default")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandBarPopupMenuBarStyle {
        /// <summary>
        /// By-value Font put, dispatch ID -512.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void let_Font([In][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    };

    /// <summary>
    /// The status bar declares Reset and Delete but no Dock.
    /// </summary>
    [ComImport()]
    [Guid("9BEF1832-FDAE-4C3D-A0C4-FC9C33BE9303")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [DefaultMember("_Default")]
    public interface ICommandBarStatusBar : CommandBar {
        /// <summary>
        /// Reset with dispatch ID 8.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();

        /// <summary>
        /// Delete with the shared negative dispatch ID.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
    };

    /// <summary>
    /// Write-only font style for status bars.
    /// </summary>
    [ComImport()]
    [Guid("473010F3-4173-42B9-B362-A671E77A7F4A")]
    [DefaultMember("_Default")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandBarStatusBarStyle {
        /// <summary>
        /// By-value Font put.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void let_Font([In][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    };

    /// <summary>
    /// A general bar style with the same single Font member as the per-kind styles.
    /// </summary>
    [ComImport()]
    [Guid("E59A0EFF-5490-43AA-B6F7-5C724F65C2DC")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [DefaultMember("_Default")]
    public interface ICommandBarStyle {
        /// <summary>
        /// By-value Font put.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void let_Font([In][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    };

    /// <summary>
    /// The tool bar has the same three members as the menu bar, with matching dispatch IDs.
    /// </summary>
    [ComImport()]
    [Guid("4718E1F7-96D1-4C2C-A2DC-8C882AE0B82D")]
    [DefaultMember("_Default")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandBarToolBar : CommandBar {
        /// <summary>
        /// Reset with dispatch ID 8.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();

        /// <summary>
        /// Dock with optional X and Y VARIANTs that are sent as missing when omitted.
        /// </summary>
        [DispId(100)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dock([In] CommandBarPositionConstants Position, [In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Y);

        /// <summary>
        /// Delete with the shared negative dispatch ID.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
    };

    /// <summary>
    /// Write-only font style for tool bars.
    /// </summary>
    [ComImport()]
    [Guid("5A83378B-6DE5-4549-9990-822252F9052F")]
    [DefaultMember("_Default")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandBarToolBarStyle {
        /// <summary>
        /// By-value Font put.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void let_Font([In][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    };

    /// <summary>
    /// Because the interface extends IEnumerable, a foreach loop over the collection works through
    /// the GetEnumerator below.
    /// </summary>
    [ComImport()]
    [Guid("B27FA543-055E-4F23-B2E7-608327B95441")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandBars : System.Collections.IEnumerable {
        /// <summary>
        /// Dispatch ID -4 is the standard new-enumerator ID. The server returns an IEnumVARIANT,
        /// and the custom marshaler wraps it as a .NET IEnumerator; new hides the inherited
        /// IEnumerable method so that this COM-backed one is called.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Both indexes are required VARIANTs. The method is hidden from type browsers but can
        /// still be called.
        /// </summary>
        [DispId(3)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Swap([In][MarshalAs(UnmanagedType.Struct)] object Index1, [In][MarshalAs(UnmanagedType.Struct)] object Index2);

        /// <summary>
        /// When omitted, Name is sent as an empty BSTR, Visible as false, and InsertBefore as a
        /// missing VARIANT. The returned interface pointer arrives wrapped in a runtime-callable
        /// wrapper typed as CommandBarToolBar.
        /// </summary>
        [DispId(200)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarToolBar AddToolBar([In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Name, [In][Optional][DefaultParameterValue(false)] bool Visible, [In][Optional][MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Same parameters and defaults as AddToolBar, but dispatch ID 201 and a CommandBarMenuBar
        /// result.
        /// </summary>
        [DispId(201)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarMenuBar AddMenuBar([In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Name, [In][Optional][DefaultParameterValue(false)] bool Visible, [In][Optional][MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Index is a VARIANT, so any boxed value can be passed; which kinds of index are accepted
        /// is decided by the server.
        /// </summary>
        [DispId(250)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarToolBar GetToolBar([In][MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Menu-bar lookup with the same VARIANT index as GetToolBar.
        /// </summary>
        [DispId(251)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarMenuBar GetMenuBar([In][MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Same optional parameters as the other Add methods, returning a CommandBarStatusBar.
        /// </summary>
        [DispId(302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarStatusBar AddStatusBar([In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Name, [In][Optional][DefaultParameterValue(false)] bool Visible, [In][Optional][MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Status-bar lookup by VARIANT index.
        /// </summary>
        [DispId(303)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarStatusBar GetStatusBar([In][MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// This is the getter of a parameterized property. C# cannot declare named indexed
        /// properties, so it appears as a method that takes DockSite and returns that site's
        /// default style.
        /// </summary>
        [DispId(25)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [SpecialName]
        CommandBarDockSiteStyle get_DefaultDockSiteStyle([In] CommandBarDockSiteConstants DockSite);

        /// <summary>
        /// MoveID is required and MoveToBeforeID is optional; if MoveToBeforeID is omitted, the
        /// target position is left to the server.
        /// </summary>
        [DispId(4)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Move([In][MarshalAs(UnmanagedType.Struct)] object MoveID, [In][Optional][MarshalAs(UnmanagedType.Struct)] object MoveToBeforeID);

        /// <summary>
        /// CopyName is a required BSTR, InsertBefore is optional, and the copy is returned as a
        /// plain CommandBar.
        /// </summary>
        [DispId(5)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBar Clone([In][MarshalAs(UnmanagedType.Struct)] object SourceID, [In][MarshalAs(UnmanagedType.BStr)] string CopyName, [In][Optional][MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// The C# default value is stored as an optional parameter with this constant, so Align()
        /// with no argument sends the default dock site.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Align([In] CommandBarDockSiteConstants DockSite = CommandBarDockSiteConstants.dsxpCommandBarDockSiteDefault);
    };

    /// <summary>
    /// The combo box extends Command with the four members that ICommandEdit and
    /// ICommandCustomPopup also declare, under matching dispatch IDs.
    /// </summary>
    [ComImport()]
    [Guid("40A60083-5E6C-4735-82AF-F0DF3B8B6E80")]
    [DefaultMember("_Default")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandComboBox : Command {
        /// <summary>
        /// Delete with the shared negative dispatch ID.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();

        /// <summary>
        /// Unlike ShowPopup's optional VARIANTs, the coordinates here are required single-precision
        /// floats.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([In] float X, [In] float Y);

        /// <summary>
        /// Hidden member; Flags is passed through to the server unchanged.
        /// </summary>
        [DispId(99)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void _Reserved01([In] int Flags);

        /// <summary>
        /// The parameter is named after its type, CommandBar. A caller that omits BeforeIndex sends
        /// -1; how that value is read is up to the server.
        /// </summary>
        [DispId(98)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
    };

    /// <summary>
    /// The custom popup has no DefaultMember attribute, and besides the shared command members it
    /// declares a popup call and three indexed image properties.
    /// </summary>
    [ComImport()]
    [Guid("C9F93FB8-BB83-4DAD-9DA3-B6F1F7382B69")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandCustomPopup : Command {
        /// <summary>
        /// Delete with the shared negative dispatch ID.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();

        /// <summary>
        /// Required float coordinates.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([In] float X, [In] float Y);

        /// <summary>
        /// Hidden, with a single int argument.
        /// </summary>
        [DispId(99)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void _Reserved01([In] int Flags);

        /// <summary>
        /// Copies the command onto the given bar; BeforeIndex defaults to -1.
        /// </summary>
        [DispId(98)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);

        /// <summary>
        /// Both coordinates are optional VARIANTs and are sent as missing when a caller leaves them
        /// out.
        /// </summary>
        [DispId(103)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowPopup([In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Y);

        /// <summary>
        /// get_Image and set_Image share dispatch ID 13 because they are the get and put halves of
        /// one indexed property; Index picks the image state and defaults to the normal one.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [SpecialName]
        Image get_Image([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// By the property-put convention, the value comes last. Because a required parameter
        /// follows Index, C# default syntax cannot be used on Index, so Optional with
        /// DefaultParameterValue keeps it optional.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_Image([In][Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);

        /// <summary>
        /// FNonBrowsable hides the ID from property browsers; the getter returns the ID for the
        /// given state as a BSTR.
        /// </summary>
        [DispId(16)]
        [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName]
        string get_MediumImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// The setter pairs with get_MediumImageID under dispatch ID 16, using the same
        /// Optional-before-value pattern.
        /// </summary>
        [DispId(16)]
        [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_MediumImageID([In][Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.BStr)] string pVal);

        /// <summary>
        /// The medium image object for a state, under dispatch ID 15.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [SpecialName]
        Image get_MediumImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// Put half of the medium image property; the image object is the last argument.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_MediumImage([In][Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);

        /// <summary>
        /// The large-image ID getter uses dispatch ID 18 and is non-browsable, like the medium ID.
        /// </summary>
        [DispId(18)]
        [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName]
        string get_LargeImageID([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// The large-image ID setter uses the same index-then-value order.
        /// </summary>
        [DispId(18)]
        [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_LargeImageID([In][Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.BStr)] string pVal);

        /// <summary>
        /// The large image getter uses dispatch ID 17.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [SpecialName]
        Image get_LargeImage([In] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);

        /// <summary>
        /// Put half of the large image property.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_LargeImage([In][Optional][DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [In][MarshalAs(UnmanagedType.Interface)] Image ppVal);
    };

    /// <summary>
    /// The edit command declares the same four members as the combo box, under the same dispatch
    /// IDs.
    /// </summary>
    [ComImport()]
    [Guid("A8F21849-9252-4BC2-8859-F306F26728DD")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [DefaultMember("_Default")]
    public interface ICommandEdit : Command {
        /// <summary>
        /// Delete with the shared negative dispatch ID.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();

        /// <summary>
        /// Required float coordinates.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([In] float X, [In] float Y);

        /// <summary>
        /// Hidden member taking int Flags.
        /// </summary>
        [DispId(99)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void _Reserved01([In] int Flags);

        /// <summary>
        /// Copy onto a bar, with BeforeIndex defaulting to -1.
        /// </summary>
        [DispId(98)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
    };

    /// <summary>
    /// A list item extends no interface, and its default member is Caption rather than _Default.
    /// </summary>
    [ComImport()]
    [Guid("EA88691D-6593-45FB-B53E-5B56C2778E49")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [DefaultMember("Caption")]
    public interface ICommandListItem {
        /// <summary>
        /// Here Delete uses dispatch ID 2, not the negative ID used by the bar and command
        /// interfaces.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
    };
}
