/*
 * Declares the managed view of a COM component's document windows, hot keys, categories and
 * command bar controls, so that .NET code can call into that component. The interfaces and the
 * Class types hold signatures only. Their methods are marked InternalCall with the Runtime code
 * type, so the runtime forwards each call to the COM object named by the Guid and DispId
 * attributes. The enumerations supply the integers passed across for arrangement, hit testing,
 * window state, drag handles, event modes and keys. The collection types create items through
 * Add-style methods and expose them to foreach through a marshaled enumerator.
 */
namespace QuataRel
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// TypeLibType 0x10c0 combines the dispatchable, dual and non-extensible flags, so callers may
    /// bind by vtable or by DispId. The order of members in a ComImport interface fixes its vtable
    /// slots, so reordering them would send calls to the wrong method.
    /// </summary>
    [ComImport, Guid("201639A7-CBA0-4657-8EBD-F0DDFA4DFBA2"), TypeLibType((short) 0x10c0)]
    public interface DocumentWindow
    {
        [DispId(-801), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
        /// <summary>
        /// If DocumentTabGroup is omitted, dsxpDocumentTabGroupActive is sent.
        /// RelativeDocumentWindow travels as a VARIANT; when C# omits it, Type.Missing is passed,
        /// which COM receives as a missing argument rather than as null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)]
        void MoveTabGroup([In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow);
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Activate();
        /// <summary>
        /// Takes the same arguments as MoveTabGroup and returns a bool, so a caller can ask with
        /// the same values before moving.
        /// </summary>
        [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CanMoveTabGroup([In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow);
    }

    /// <summary>
    /// Members are listed out of numeric order, but each carries an explicit value, so only
    /// changing a number alters what the component receives.
    /// default(DocumentWindowArrangementConstants) is Cascade, because Cascade is 0.
    /// </summary>
    [Guid("099FA6D3-4D90-4025-AA3B-CA137045F777")]
    public enum DocumentWindowArrangementConstants
    {
        dsxpDocumentWindowArrangementArrangeIcons = 3,
        dsxpDocumentWindowArrangementCascade = 0,
        dsxpDocumentWindowArrangementTileHorizontal = 1,
        dsxpDocumentWindowArrangementTileVertical = 2
    }

    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated; callers reach members through
    /// the implemented interfaces. ComSourceInterfaces names _IDocumentWindowFormEvents as the
    /// event source, which _IDocumentWindowFormEvents_Event exposes as .NET events, and the name
    /// list ends with two null characters.
    /// </summary>
    [ComImport, Guid("30DC0600-1AF2-488D-B135-B2255991A0E5"), ClassInterface(ClassInterfaceType.None), DefaultMember("Form"), ComSourceInterfaces("QuataRel._IDocumentWindowFormEvents\0\0")]
    public class DocumentWindowFormClass : IDocumentWindowForm, DocumentWindowForm, _IDocumentWindowFormEvents_Event
    {
        /// <summary>
        /// The DispIds here (-801, 12, 15, 0x11) repeat those on DocumentWindow, so late-bound
        /// calls on this class reach the same members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-801)]
        public virtual extern void Delete();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)]
        public virtual extern void MoveTabGroup([In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)]
        public virtual extern void Activate();
        [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool CanMoveTabGroup([In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow);
    }

    /// <summary>
    /// None is 0, so an uninitialised value of this enum reads as no hit.
    /// </summary>
    [Guid("99B219D3-CF23-4EAD-A081-732B3B76C3C5")]
    public enum DocumentWindowHitTestConstants
    {
        dsxpDocumentWindowHitTestBorder = 2,
        dsxpDocumentWindowHitTestCaption = 3,
        dsxpDocumentWindowHitTestClient = 1,
        dsxpDocumentWindowHitTestCloseButton = 5,
        dsxpDocumentWindowHitTestMaximizeButton = 7,
        dsxpDocumentWindowHitTestMinimizeButton = 6,
        dsxpDocumentWindowHitTestNone = 0,
        dsxpDocumentWindowHitTestSysMenuIcon = 4
    }

    /// <summary>
    /// Inherit is -1, which keeps it apart from the real styles 0 to 2.
    /// default(DocumentWindowImageStyleConstants) is therefore TextOnly, not Inherit.
    /// </summary>
    [Guid("6DD07C57-0960-4A40-9B0E-058EDFCF72C6")]
    public enum DocumentWindowImageStyleConstants
    {
        dsxpDocumentWindowImageStyleImageAndText = 2,
        dsxpDocumentWindowImageStyleImageOnly = 1,
        dsxpDocumentWindowImageStyleInherit = -1,
        dsxpDocumentWindowImageStyleTextOnly = 0
    }

    /// <summary>
    /// Normal is 0 and is the default value of the enum.
    /// </summary>
    [Guid("F5FA4618-283B-4029-939A-CD1212639D43")]
    public enum DocumentWindowStateConstants
    {
        dsxpDocumentWindowStateMaximized = 2,
        dsxpDocumentWindowStateMinimized = 1,
        dsxpDocumentWindowStateNormal = 0
    }

    /// <summary>
    /// Exposes only the let_ accessors for two font properties, which are called as methods rather
    /// than through C# property syntax.
    /// </summary>
    [ComImport, Guid("D92C6838-9070-4787-A65D-CC5465DA7DC3"), ClassInterface(ClassInterfaceType.None), DefaultMember("_Default")]
    public class DocumentWindowStyleTabbedClass : IDocumentWindowStyleTabbed, DocumentWindowStyleTabbed
    {
        /// <summary>
        /// SpecialName marks this as a property-put accessor. DispId -512 is the standard
        /// stock-font dispatch id. Despite the name ppVal, the font is an [In] argument handed to
        /// the component.
        /// </summary>
        [DispId(-512), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4), SpecialName]
        public virtual extern void let_SelectedFont([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }

    [Guid("7A8ACB33-2C65-440F-97D1-134713AF3CA9")]
    public enum DocumentWindowTypeConstants
    {
        /// <summary>
        /// The enum has a single member, 0, which is also its default value.
        /// </summary>
        dsxpDocumentWindowTypeForm = 0
    }

    [ComImport, Guid("34FE6F9A-4A5E-4287-877F-AD9E5DE357E6"), ClassInterface(ClassInterfaceType.None)]
    public class DocumentWindowsClass : IDocumentWindows, DocumentWindows, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard enumeration id. The custom marshaler wraps the IEnumVARIANT
        /// that the component returns as an IEnumerator, which is what lets foreach walk the
        /// collection. TypeLibFunc 0x40 hides the method from type browsers.
        /// </summary>
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        public virtual extern void Arrange([In] DocumentWindowArrangementConstants Arrangement);
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void HideAll();
        /// <summary>
        /// Every argument is optional. Name and Caption default to empty BSTRs, Visible defaults to
        /// false, and the tab group defaults to Active. The window therefore starts hidden unless
        /// Visible is passed as true. Form travels as an IDispatch; Image, RelativeDocumentWindow
        /// and InsertBefore travel as VARIANTs, and when omitted they arrive as missing arguments.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern DocumentWindowForm AddForm([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.IDispatch), IDispatchConstant] object Form, [In, Optional, DefaultParameterValue(false)] bool Visible, [In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow, [In, Optional, MarshalAs(UnmanagedType.Struct)] object InsertBefore);
        /// <summary>
        /// Index is a VARIANT, so which kinds of key it accepts is decided by the component.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(150), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern DocumentWindowForm GetForm([In, MarshalAs(UnmanagedType.Struct)] object Index);
    }

    [Guid("91AEE31E-A247-4998-8FD5-36FFC657FA65")]
    public enum DragHandleConstants
    {
        /// <summary>
        /// Inherit is -1, separate from the real handle styles 0 to 2.
        /// </summary>
        dsxpDragHandleDouble = 2,
        dsxpDragHandleInherit = -1,
        dsxpDragHandleNone = 0,
        dsxpDragHandleSingle = 1
    }

    /// <summary>
    /// Global is 0 and therefore the default. Both is a separate value, 2, and is not the sum of
    /// Global and Local.
    /// </summary>
    [Guid("C9E803DE-AFAF-48AD-AA02-15C2D03C0F18")]
    public enum EventModeConstants
    {
        dsxpEventModeBoth = 2,
        dsxpEventModeGlobal = 0,
        dsxpEventModeLocal = 1
    }

    /// <summary>
    /// Inherit is -1; None is 0 and is the default.
    /// </summary>
    [Guid("4713114F-31B5-46D9-A053-84D5008872F0")]
    public enum HighlightImageStyleConstants
    {
        dsxpHighlightImageStyleBlended = 1,
        dsxpHighlightImageStyleInherit = -1,
        dsxpHighlightImageStyleNone = 0
    }

    /// <summary>
    /// The only member visible here is Delete, which uses DispId -801 as the window classes do.
    /// </summary>
    [ComImport, Guid("A710A907-533E-4669-A4F0-DE554DA37815"), ClassInterface(ClassInterfaceType.None), DefaultMember("_Default")]
    public class HotKeyClass : IHotKey, HotKey
    {
        [DispId(-801), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Delete();
    }

    /// <summary>
    /// The letter codes equal uppercase ASCII: A is 0x41 and Z is 90, or 0x5A. Digits run from 0x30
    /// to 0x39, and 50 is 0x32 for "2". F1 to F16 are consecutive from 0x70 to 0x7F, so F9, written
    /// as 120, is 0x78. Mixing decimal and hex does not break any sequence. None is 0.
    /// </summary>
    [Guid("9400A71B-465B-4F42-A507-C025A7E4BE08")]
    public enum HotKeyCodeConstants
    {
        dsxpHotKeyCode0 = 0x30,
        dsxpHotKeyCode1 = 0x31,
        dsxpHotKeyCode2 = 50,
        dsxpHotKeyCode3 = 0x33,
        dsxpHotKeyCode4 = 0x34,
        dsxpHotKeyCode5 = 0x35,
        dsxpHotKeyCode6 = 0x36,
        dsxpHotKeyCode7 = 0x37,
        dsxpHotKeyCode8 = 0x38,
        dsxpHotKeyCode9 = 0x39,
        dsxpHotKeyCodeA = 0x41,
        dsxpHotKeyCodeAdd = 0x6b,
        dsxpHotKeyCodeB = 0x42,
        dsxpHotKeyCodeBackspace = 8,
        dsxpHotKeyCodeBreak = 0x13,
        dsxpHotKeyCodeC = 0x43,
        dsxpHotKeyCodeD = 0x44,
        dsxpHotKeyCodeDecimal = 110,
        dsxpHotKeyCodeDelete = 0x2e,
        dsxpHotKeyCodeDivide = 0x6f,
        dsxpHotKeyCodeDown = 40,
        dsxpHotKeyCodeE = 0x45,
        dsxpHotKeyCodeEnd = 0x23,
        dsxpHotKeyCodeEnter = 13,
        dsxpHotKeyCodeEscape = 0x1b,
        dsxpHotKeyCodeF = 70,
        dsxpHotKeyCodeF1 = 0x70,
        dsxpHotKeyCodeF10 = 0x79,
        dsxpHotKeyCodeF11 = 0x7a,
        dsxpHotKeyCodeF12 = 0x7b,
        dsxpHotKeyCodeF13 = 0x7c,
        dsxpHotKeyCodeF14 = 0x7d,
        dsxpHotKeyCodeF15 = 0x7e,
        dsxpHotKeyCodeF16 = 0x7f,
        dsxpHotKeyCodeF2 = 0x71,
        dsxpHotKeyCodeF3 = 0x72,
        dsxpHotKeyCodeF4 = 0x73,
        dsxpHotKeyCodeF5 = 0x74,
        dsxpHotKeyCodeF6 = 0x75,
        dsxpHotKeyCodeF7 = 0x76,
        dsxpHotKeyCodeF8 = 0x77,
        dsxpHotKeyCodeF9 = 120,
        dsxpHotKeyCodeG = 0x47,
        dsxpHotKeyCodeH = 0x48,
        dsxpHotKeyCodeHome = 0x24,
        dsxpHotKeyCodeI = 0x49,
        dsxpHotKeyCodeInsert = 0x2d,
        dsxpHotKeyCodeJ = 0x4a,
        dsxpHotKeyCodeK = 0x4b,
        dsxpHotKeyCodeL = 0x4c,
        dsxpHotKeyCodeLeft = 0x25,
        dsxpHotKeyCodeM = 0x4d,
        dsxpHotKeyCodeMultiply = 0x6a,
        dsxpHotKeyCodeN = 0x4e,
        dsxpHotKeyCodeNone = 0,
        dsxpHotKeyCodeNumpad0 = 0x60,
        dsxpHotKeyCodeNumpad1 = 0x61,
        dsxpHotKeyCodeNumpad2 = 0x62,
        dsxpHotKeyCodeNumpad3 = 0x63,
        dsxpHotKeyCodeNumpad4 = 100,
        dsxpHotKeyCodeNumpad5 = 0x65,
        dsxpHotKeyCodeNumpad6 = 0x66,
        dsxpHotKeyCodeNumpad7 = 0x67,
        dsxpHotKeyCodeNumpad8 = 0x68,
        dsxpHotKeyCodeNumpad9 = 0x69,
        dsxpHotKeyCodeO = 0x4f,
        dsxpHotKeyCodeP = 80,
        dsxpHotKeyCodePageDown = 0x22,
        dsxpHotKeyCodePageUp = 0x21,
        dsxpHotKeyCodeQ = 0x51,
        dsxpHotKeyCodeR = 0x52,
        dsxpHotKeyCodeRight = 0x27,
        dsxpHotKeyCodeS = 0x53,
        dsxpHotKeyCodeSeparator = 0x6c,
        dsxpHotKeyCodeSpace = 0x20,
        dsxpHotKeyCodeSubtract = 0x6d,
        dsxpHotKeyCodeT = 0x54,
        dsxpHotKeyCodeTab = 9,
        dsxpHotKeyCodeU = 0x55,
        dsxpHotKeyCodeUp = 0x26,
        dsxpHotKeyCodeV = 0x56,
        dsxpHotKeyCodeW = 0x57,
        dsxpHotKeyCodeX = 0x58,
        dsxpHotKeyCodeY = 0x59,
        dsxpHotKeyCodeZ = 90
    }

    /// <summary>
    /// Each modifier has its own bit (1, 2 and 4), so Control with Shift would sum to 3, although
    /// no combined member is declared.
    /// </summary>
    [Guid("AF4F9799-3568-4337-9539-B2DDCEAE382C")]
    public enum HotKeyModifierConstants
    {
        dsxpHotKeyModifierAlt = 4,
        dsxpHotKeyModifierControl = 2,
        dsxpHotKeyModifierNone = 0,
        dsxpHotKeyModifierShift = 1
    }

    /// <summary>
    /// A collection of hot keys that creates items with Add and is enumerated through the marshaled
    /// GetEnumerator.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("5DD0E023-19F1-4BB3-93F6-51A3FE375EAA")]
    public class HotKeysClass : IHotKeys, HotKeys, IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// Returns the created HotKey. For example, Add(dsxpHotKeyModifierControl,
        /// dsxpHotKeyCodeF5) sends 2 and 0x74.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern HotKey Add([In] HotKeyModifierConstants Modifiers, [In] HotKeyCodeConstants Code);
    }

    /// <summary>
    /// TypeLibType 0x10d0 is the 0x10c0 set plus the hidden flag. The new GetEnumerator replaces
    /// the one from IEnumerable so that foreach uses the marshaled enumerator.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10d0), Guid("4D1E2196-45CE-4479-A25F-DA088C118E30")]
    public interface ICategories : IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Hidden from type browsers by TypeLibFunc 0x40. Both indices are VARIANTs, unlike the int
        /// indices of ICommandBarControls.Swap.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        void Swap([In, MarshalAs(UnmanagedType.Struct)] object Index1, [In, MarshalAs(UnmanagedType.Struct)] object Index2);
        /// <summary>
        /// Name is required. InsertBefore is optional, and when omitted it reaches the component as
        /// a missing argument.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Category Add([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, MarshalAs(UnmanagedType.Struct)] object InsertBefore);
        /// <summary>
        /// MoveToBeforeID is optional; MoveID identifies the category to move.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        void Move([In, MarshalAs(UnmanagedType.Struct)] object MoveID, [In, Optional, MarshalAs(UnmanagedType.Struct)] object MoveToBeforeID);
        /// <summary>
        /// Returns the new Category. SourceID selects the original and CopyName names the copy;
        /// InsertBefore is optional as in Add.
        /// </summary>
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Category Clone([In, MarshalAs(UnmanagedType.Struct)] object SourceID, [In, MarshalAs(UnmanagedType.BStr)] string CopyName, [In, Optional, MarshalAs(UnmanagedType.Struct)] object InsertBefore);
    }

    /// <summary>
    /// Delete is at DispId 3 here but at -801 on the other interfaces. DispIds belong to each
    /// interface, so a late-bound call must use the id of the interface in hand.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10d0), DefaultMember("_Default"), Guid("C92B9CE3-BE4B-4A2A-8160-4710303F3A93")]
    public interface ICategory
    {
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
    }

    [ComImport, TypeLibType((short) 0x10d0), DefaultMember("_Default"), Guid("0D77EA31-679D-4E39-9590-FF581FD9D584")]
    public interface ICommandBarControl
    {
        [DispId(-801), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Reset();
        [DispId(11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ResetImage();
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CopyImage();
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PasteImage();
        /// <summary>
        /// Hidden by TypeLibFunc 0x40. It still occupies a vtable slot, so removing it would shift
        /// every later method.
        /// </summary>
        [DispId(0x63), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        void _Reserved01([In] int Flags);
        [DispId(0x12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetFocus();
        /// <summary>
        /// BeforeIndex is -1 when the caller omits it.
        /// </summary>
        [DispId(0x13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        void _MoveTo([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
        /// <summary>
        /// Returns a CommandBarControl for the copy; BeforeIndex defaults to -1 as in _MoveTo.
        /// </summary>
        [DispId(20), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarControl _CopyTo([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
    }

    [ComImport, Guid("FCDA9E32-7F75-432D-B8DF-DDCD02ABE4A6"), TypeLibType((short) 0x10d0)]
    public interface ICommandBarControls : IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// The indices are plain ints here, not VARIANTs as in ICategories.Swap.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        void Swap([In] int Index1, [In] int Index2);
        /// <summary>
        /// Command is a VARIANT, so its accepted kinds are decided by the component. InsertBefore
        /// defaults to -1 when omitted.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarControl Add([In, MarshalAs(UnmanagedType.Struct)] object Command, [In] int InsertBefore = -1);
        /// <summary>
        /// With FindLast left at false, this searches for the first match.
        /// </summary>
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarControl FindControl([In, MarshalAs(UnmanagedType.BStr)] string Command, [In] bool FindLast = false);
        /// <summary>
        /// Uses the same search arguments as FindControl but returns an int position instead of the
        /// control.
        /// </summary>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FindControlIndex([In, MarshalAs(UnmanagedType.BStr)] string Command, [In] bool FindLast = false);
    }
}
