/*
 * Declares the constant sets and one interface that the layout, popup-window, scroll and size
 * wrappers use when talking to the COM server. Each enum carries a Guid so it matches its
 * type-library counterpart. The layout element, style and behaviour enums are bit masks whose
 * members are single bits. The rest are small choice lists, several of which use -1 for an inherit
 * or none setting.
 */
namespace QuataRel
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The values sit in separate hex blocks with gaps between them, and the members are not
    /// declared in value order. So code must not step through them by incrementing, or assume that
    /// source order matches numeric order.
    /// </summary>
    [Guid("7D955E2A-485D-4A99-8441-B377CAE1BC07")]
    public enum LanguageIDConstants
    {
        dsxpLanguageID_SYSCMD_SYSMENURESTORE = 0x7d1,
        dsxpLanguageID_SYSCMD_SYSMENUMOVE = 0x7d2,
        dsxpLanguageID_SYSCMD_SYSMENUSIZE = 0x7d3,
        dsxpLanguageID_SYSCMD_SYSMENUMINIMIZE = 0x7d4,
        dsxpLanguageID_SYSCMD_SYSMENUMAXIMIZE = 0x7d5,
        dsxpLanguageID_SYSCMD_SYSMENUCLOSE = 0x7d6,
        dsxpLanguageID_SYSCMD_SYSMENUNEWTABGROUPHORZ = 0x7d7,
        dsxpLanguageID_SYSCMD_SYSMENUNEWTABGROUPVERT = 0x7d8,
        dsxpLanguageID_SYSCMD_SYSMENUMOVETONEXTTABGROUP = 0x7d9,
        dsxpLanguageID_SYSCMD_SYSMENUMOVETOPREVIOUSTABGROUP = 0x7da,
        dsxpLanguageID_SYSCMD_SYSMENUNEXT = 0x7db,
        dsxpLanguageID_SYSCMD_DOCKMENUHIDE = 0x7e4,
        dsxpLanguageID_SYSCMD_DOCKMENUFLOATING = 0x7e5,
        dsxpLanguageID_SYSCMD_DOCKMENUAUTOHIDE = 0x7e6,
        dsxpLanguageID_SYSCMD_CUSTOMIZEADDREMOVEBUTTONS = 0x835,
        dsxpLanguageID_SYSCMD_CUSTOMIZERESETTOOLBAR = 0x836,
        dsxpLanguageID_SYSCMD_CUSTOMIZETOOLBAR = 0x837,
        dsxpLanguageID_SYSCMD_CUSTOMIZEMORETOOLS = 0x838,
        dsxpLanguageID_CUSTOMIZEDLG = 0x1388,
        dsxpLanguageID_CUSTOMIZEDLG_TABTOOLBARS = 0x1389,
        dsxpLanguageID_CUSTOMIZEDLG_TABCOMMANDS = 0x138a,
        dsxpLanguageID_CUSTOMIZEDLG_TABOPTIONS = 0x138b,
        dsxpLanguageID_CUSTOMIZEDLG_BTNCLOSE = 0x138c,
        dsxpLanguageID_CUSTOMIZEDLG_BTNKEYBOARD = 0x138d,
        dsxpLanguageID_CUSTOMIZEDLG_BTNNEW = 0x138e,
        dsxpLanguageID_CUSTOMIZEDLG_BTNRENAME = 0x138f,
        dsxpLanguageID_CUSTOMIZEDLG_BTNDELETE = 0x1390,
        dsxpLanguageID_CUSTOMIZEDLG_BTNRESET = 0x1391,
        dsxpLanguageID_CUSTOMIZEDLG_LBLTOOLBARS = 0x1392,
        dsxpLanguageID_CUSTOMIZEDLG_LBLCOMMANDSHELP = 0x1393,
        dsxpLanguageID_CUSTOMIZEDLG_LBLCOMMANDS = 0x1394,
        dsxpLanguageID_CUSTOMIZEDLG_LBLCATEGORIES = 0x1395,
        dsxpLanguageID_CUSTOMIZEDLG_LBLSELCOMMAND = 0x1396,
        dsxpLanguageID_CUSTOMIZEDLG_BTNSELCOMMANDDESC = 0x1397,
        dsxpLanguageID_CUSTOMIZEDLG_BTNSELCOMMANDMODIFY = 0x1398,
        /// <summary>
        /// FHidden only hides the member from type-library browsers. The value is still an ordinary
        /// member and can be passed like any other.
        /// </summary>
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        dsxpLanguageID_CUSTOMIZEDLG_LBLPERSONALISED = 0x1399,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        dsxpLanguageID_CUSTOMIZEDLG_CHKMENUMRU = 0x139a,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        dsxpLanguageID_CUSTOMIZEDLG_CHKMENUDELAY = 0x139b,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        dsxpLanguageID_CUSTOMIZEDLG_BTNMENURESET = 0x139c,
        dsxpLanguageID_CUSTOMIZEDLG_LBLOTHER = 0x139d,
        dsxpLanguageID_CUSTOMIZEDLG_CHKLARGEICONS = 0x139e,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        dsxpLanguageID_CUSTOMIZEDLG_CHKFONTS = 0x139f,
        /// <summary>
        /// Resumes the 0x898 to 0x8a4 range after the 0x13xx entries. Enum.GetValues returns
        /// members sorted by value, so this block appears there before the dialog entries.
        /// </summary>
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLRESET = 0x898,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLDELETE = 0x899,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLRENAME = 0x89a,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLCOPYIMAGE = 0x89b,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLPASTEIMAGE = 0x89c,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLRESETIMAGE = 0x89d,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLEDITIMAGE = 0x89e,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLCHANGEIMAGE = 0x89f,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLSTYLEDEFAULT = 0x8a0,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLSTYLETEXTALWAYS = 0x8a1,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLSTYLETEXTMENUS = 0x8a2,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLSTYLETEXTIMAGE = 0x8a3,
        dsxpLanguageID_SYSCMD_CUSTOMIZECONTROLBEGINGROUP = 0x8a4,
        dsxpLanguageID_CUSTOMIZEDLG_CHKTOOLTIPS = 0x13a0,
        dsxpLanguageID_CUSTOMIZEDLG_CHKSHORTCUTS = 0x13a1,
        dsxpLanguageID_CUSTOMIZEDLG_LBLMENUANIM = 0x13a2,
        dsxpLanguageID_CUSTOMIZEBARDLG_NEW = 0x1770,
        dsxpLanguageID_CUSTOMIZEBARDLG_RENAME = 0x1771,
        dsxpLanguageID_CUSTOMIZEBARDLG_BTNOK = 0x1772,
        dsxpLanguageID_CUSTOMIZEBARDLG_BTNCANCEL = 0x1773,
        dsxpLanguageID_CUSTOMIZEBARDLG_LBLNAME = 0x1774,
        dsxpLanguageID_CUSTOMIZEBARDLG_NOEMPTYNAME = 0x1775,
        dsxpLanguageID_CUSTOMIZEBARDLG_NAMEEXISTS = 0x1776,
        dsxpLanguageID_CUSTOMIZEBARDLG_QUERYDELETE = 0x1777,
        dsxpLanguageID_CUSTOMIZEBARDLG_DELETECAPTION = 0x1778,
        dsxpLanguageID_CUSTOMIZEBARDLG_QUERYRESET = 0x1779,
        dsxpLanguageID_CUSTOMIZEBARDLG_RESETCAPTION = 0x177a,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG = 0x17dc,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_BTNCLOSE = 0x17dd,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_BTNASSIGN = 0x17de,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_BTNREMOVE = 0x17df,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_BTNREMOVEALL = 0x17e0,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_LBLCATEGORIES = 0x17e1,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_LBLCOMMANDS = 0x17e2,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_LBLHOTKEY = 0x17e3,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_LBLCURRENTKEYS = 0x17e4,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_LBLSPECCMD = 0x17e5,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_LBLSPECKEYS = 0x17e6,
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_LBLDESC = 0x17e7,
        dsxpLanguageID_MENUANIM_NONE = 0xbb8,
        dsxpLanguageID_MENUANIM_RANDOM = 0xbb9,
        dsxpLanguageID_MENUANIM_UNFOLD = 0xbba,
        dsxpLanguageID_MENUANIM_SLIDE = 0xbbb,
        dsxpLanguageID_MENUANIM_FADE = 0xbbc,
        dsxpLanguageID_MENUANIM_SYSTEM = 0xbbd,
        dsxpLanguageID_CUSTOMIZEMSG_BLANKCMDCAPTION = 0x1806,
        /// <summary>
        /// Sits after 0x1806 in the source but numerically continues the 0x17dc block, one past
        /// 0x17e7.
        /// </summary>
        dsxpLanguageID_CUSTOMIZEKEYBOARDDLG_LBLKEYBIND = 0x17e8,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG = 0x1838,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG_FRAPICTURE = 0x1839,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG_FRAPALETTE = 0x183a,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG_LBLPALETTETRANS = 0x183b,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG_FRAMOVE = 0x183c,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG_FRAPREVIEW = 0x183d,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG_BTNOK = 0x183e,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG_BTNCANCEL = 0x183f,
        dsxpLanguageID_CUSTOMIZEIMAGEDLG_BTNCLEAR = 0x1840
    }

    /// <summary>
    /// Bit mask that selects which behaviour data a layout save or load covers. Each positive
    /// member is one bit from 0x1 to 0x200, and the members come in Defaults and Items pairs per
    /// element kind. For example, CommandBarDefaults | CommandBarItems = 4 | 8 = 12.
    /// </summary>
    [Guid("32E4D30B-28D3-48DB-B0A0-03B4DB5296C7")]
    public enum LayoutElementBehaviourConstants
    {
        /// <summary>
        /// In two's complement, -1 has every bit set, so a bit test against it succeeds for every
        /// member. It also differs from Default, which is 0.
        /// </summary>
        dsxpLayoutElementBehaviourNone = -1,
        /// <summary>
        /// This is the default argument of every LayoutClass method that takes a behaviour mask, so
        /// omitting that mask sends 0.
        /// </summary>
        dsxpLayoutElementBehaviourDefault = 0,
        dsxpLayoutElementBehaviourCommandDefaults = 1,
        dsxpLayoutElementBehaviourCommandItems = 2,
        dsxpLayoutElementBehaviourCommandBarDefaults = 4,
        dsxpLayoutElementBehaviourCommandBarItems = 8,
        dsxpLayoutElementBehaviourDockWindowDefaults = 0x10,
        dsxpLayoutElementBehaviourDockWindowItems = 0x20,
        dsxpLayoutElementBehaviourDocumentWindowDefaults = 0x40,
        dsxpLayoutElementBehaviourDocumentWindowItems = 0x80,
        dsxpLayoutElementBehaviourPopupWindowDefaults = 0x100,
        dsxpLayoutElementBehaviourPopupWindowItems = 0x200
    }

    /// <summary>
    /// Selects which parts of the layout a save or load touches, and it has no None member. Apart
    /// from Default (0), the members are the single bits 0x1 through 0x800. For example, Commands |
    /// CommandBars = 0x10 | 0x40 = 0x50, and both bits can still be tested.
    /// </summary>
    [Guid("4B0E2B80-7126-47F2-826F-FB0C6FD3AA1C")]
    public enum LayoutElementConstants
    {
        dsxpLayoutElementDefault = 0,
        dsxpLayoutElementDockStudio = 1,
        dsxpLayoutElementClient = 2,
        dsxpLayoutElementParent = 4,
        dsxpLayoutElementCategories = 8,
        dsxpLayoutElementCommands = 0x10,
        dsxpLayoutElementCommandImages = 0x20,
        dsxpLayoutElementCommandBars = 0x40,
        dsxpLayoutElementDockWindows = 0x80,
        dsxpLayoutElementDockWindowImages = 0x100,
        dsxpLayoutElementPopupWindows = 0x200,
        dsxpLayoutElementDocumentWindows = 0x400,
        dsxpLayoutElementDocumentWindowImages = 0x800
    }

    /// <summary>
    /// Same bit layout as the behaviour mask, with Defaults and Items pairs from 0x1 to 0x200, plus
    /// one extra bit. None is again -1, with every bit set.
    /// </summary>
    [Guid("CAC81CAE-80DB-4F06-890A-53B2DD2622B3")]
    public enum LayoutElementStyleConstants
    {
        dsxpLayoutElementStyleNone = -1,
        dsxpLayoutElementStyleDefault = 0,
        dsxpLayoutElementStyleCommandDefaults = 1,
        dsxpLayoutElementStyleCommandItems = 2,
        dsxpLayoutElementStyleCommandBarDefaults = 4,
        dsxpLayoutElementStyleCommandBarItems = 8,
        dsxpLayoutElementStyleDockWindowDefaults = 0x10,
        dsxpLayoutElementStyleDockWindowItems = 0x20,
        dsxpLayoutElementStyleDocumentWindowDefaults = 0x40,
        dsxpLayoutElementStyleDocumentWindowItems = 0x80,
        dsxpLayoutElementStylePopupWindowDefaults = 0x100,
        dsxpLayoutElementStylePopupWindowItems = 0x200,
        /// <summary>
        /// Has no behaviour counterpart, and 0x400 does not overlap any other member's bit.
        /// </summary>
        dsxpLayoutElementStyleClient = 0x400
    }

    /// <summary>
    /// Not a bit mask: 0 and 1 are alternatives. Every LayoutClass method that takes a format
    /// defaults to 0.
    /// </summary>
    [Guid("8BD69E5B-070E-4C76-8B5C-41045D86075A")]
    public enum LayoutFormatConstants
    {
        dsxpLayoutFormatBinary = 0,
        dsxpLayoutFormatXml = 1
    }

    /// <summary>
    /// Dual, dispatchable COM interface. FNonExtensible means no members can be added at run time
    /// through IDispatch. Delete uses dispatch ID -801, the same as PopupWindowFormClass.Delete.
    /// </summary>
    [Guid("4453CEA7-6482-42ED-9974-93DCD41D5332"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    [ComImport]
    public interface PopupWindow
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-801)]
        void Delete();
    }

    /// <summary>
    /// default(PopupWindowHitTestConstants) is 0, so an uninitialised value reads as None.
    /// </summary>
    [Guid("4D09EAFF-9D96-488F-96B8-6DA292BABED9")]
    public enum PopupWindowHitTestConstants
    {
        dsxpPopupWindowHitTestNone = 0,
        dsxpPopupWindowHitTestClient = 1,
        dsxpPopupWindowHitTestBorder = 2
    }

    /// <summary>
    /// With a single member at 0, default(PopupWindowTypeConstants) already equals Form.
    /// </summary>
    [Guid("C1C96828-1B50-4E0E-8912-43B01BE5F0CC")]
    public enum PopupWindowTypeConstants
    {
        dsxpPopupWindowTypeForm = 0
    }

    /// <summary>
    /// -1 marks the inherit choice, which is distinct from 0, so a zero-initialised field reads as
    /// Parent rather than Inherit.
    /// </summary>
    [Guid("315CA5ED-C2A8-49C1-B8A6-84F2CA41DECC")]
    public enum ScrollBarTypeConstants
    {
        dsxpScrollBarTypeInherit = -1,
        dsxpScrollBarTypeParent = 0,
        dsxpScrollBarTypeChild = 1
    }

    /// <summary>
    /// default(SizeGripConstants) is 0, which means None rather than Inherit (-1); Auto is 2.
    /// </summary>
    [Guid("C7F66634-9A93-4E92-9CEB-B1D7F048DA7D")]
    public enum SizeGripConstants
    {
        dsxpSizeGripInherit = -1,
        dsxpSizeGripNone = 0,
        dsxpSizeGripAlways = 1,
        dsxpSizeGripAuto = 2
    }
}
