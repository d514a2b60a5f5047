/*
 * Declares managed bindings for a COM command-bar and docking component. The enums carry integer
 * values that cross the boundary as plain ints. The interfaces are dual, and the ComImport wrapper
 * classes have extern methods with no managed body. Calling a method on a wrapper makes the
 * runtime forward the call to the COM object through the implemented interface, and the dispatch
 * ids identify each member for late-bound callers. Values such as CommandBarPositionConstants feed
 * methods like Dock. Add and _CopyTo hand back further CommandBarControl pointers, and the bar
 * classes expose their events through the listed _Event interfaces.
 */
using System.Collections;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace QuataRel
{
	/// <summary>
	/// Implicit values run from Stretch = 0 to Left = 9. The component receives only the integer,
	/// so inserting or reordering a member shifts every later value and changes what the COM side
	/// sees.
	/// </summary>
	[Guid("6d4297cd-3c86-4213-bdd1-fe9d464cec67")]
	public enum ClientPictureAlignmentConstants
	{
		dsxpClientPictureAlignmentStretch,
		dsxpClientPictureAlignmentCenter,
		dsxpClientPictureAlignmentTopLeft,
		dsxpClientPictureAlignmentTop,
		dsxpClientPictureAlignmentTopRight,
		dsxpClientPictureAlignmentRight,
		dsxpClientPictureAlignmentBottomRight,
		dsxpClientPictureAlignmentBottom,
		dsxpClientPictureAlignmentBottomLeft,
		dsxpClientPictureAlignmentLeft
	}

	/// <summary>
	/// Default is 0 and Left, Top, Right, Bottom are 1 to 4, the same numbering as
	/// CommandBarDockSiteConstants.
	/// </summary>
	[Guid("00ff6009-2353-47fc-9997-9923e4bc5e0e")]
	public enum CollapsedDockWindowPositionConstants
	{
		dsxpCollapsedDockWindowPositionDefault,
		dsxpCollapsedDockWindowPositionLeft,
		dsxpCollapsedDockWindowPositionTop,
		dsxpCollapsedDockWindowPositionRight,
		dsxpCollapsedDockWindowPositionBottom
	}

	/// <summary>
	/// This interface is dual by default, so its members bind by declaration order to vtable slots.
	/// Adding, removing or reordering members makes early-bound calls land in the wrong slot.
	/// </summary>
	[ComImport, Guid("26def0b5-da72-4461-80d1-e32c5ab3c598"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), DefaultMember("_Default")]
	public interface Command
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
		void Delete();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
		void ShowDescriptionPopup([In] float X, [In] float Y);

		[MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(99)]
		void _Reserved01([In] int Flags);

		/// <summary>
		/// _CopyTo is hidden from type-library browsers, and BeforeIndex becomes -1 when omitted.
		/// This interface gives it dispatch id 98, while CommandBarControlClass declares its own
		/// _CopyTo at 20. Ids are scoped to each interface, so they need not agree.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(98)]
		[return: MarshalAs(UnmanagedType.Interface)]
		CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
	}

	/// <summary>
	/// Inherit is set to -1, so the implicit count restarts after it: Left is 0, Center 1, Right 2.
	/// </summary>
	[Guid("31e7e508-e313-4485-a98c-1ed69347c335")]
	public enum CommandAlignmentConstants
	{
		dsxpCommandAlignmentInherit = -1,
		dsxpCommandAlignmentLeft,
		dsxpCommandAlignmentCenter,
		dsxpCommandAlignmentRight
	}

	/// <summary>
	/// Same pattern: Inherit is -1, then None is 0, Content 1, Spring 2.
	/// </summary>
	[Guid("b00de00a-152f-4520-84e9-4314005e2d17")]
	public enum CommandAutoSizeConstants
	{
		dsxpCommandAutoSizeInherit = -1,
		dsxpCommandAutoSizeNone,
		dsxpCommandAutoSizeContent,
		dsxpCommandAutoSizeSpring
	}

	/// <summary>
	/// Reset carries dispatch id 8, the same id the bar classes below use for their Reset.
	/// </summary>
	[ComImport, Guid("0fab76a8-2bd9-4186-a36d-ed88cd68474c"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), DefaultMember("_Default")]
	public interface CommandBar
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
		void Reset();
	}

	[Guid("820dcb75-e9fc-4dc2-9b85-450b1442cba9")]
	public enum CommandBarCaptionStyleConstants
	{
		dsxpCommandBarCaptionStyleInherit = -1,
		dsxpCommandBarCaptionStyleFlat,
		dsxpCommandBarCaptionStyleWindow,
		dsxpCommandBarCaptionStyleWindowGradient
	}

	/// <summary>
	/// Inherit is -1, ImageOrCheck 0, ImageAndCheck 1.
	/// </summary>
	[Guid("00fe96c0-19b8-4a5f-a11e-7830a726567e")]
	public enum CommandBarCheckStyleConstants
	{
		dsxpCommandBarCheckStyleInherit = -1,
		dsxpCommandBarCheckStyleImageOrCheck,
		dsxpCommandBarCheckStyleImageAndCheck
	}

	/// <summary>
	/// ClassInterface None means no class interface is generated. Each extern virtual method maps
	/// onto the matching member of ICommandBarControl or CommandBarControl, and creating the class
	/// instantiates the COM object registered under its Guid.
	/// </summary>
	[ComImport, ClassInterface(ClassInterfaceType.None), DefaultMember("_Default"), Guid("3e673a8c-b4ad-416a-8e80-d89debb01645")]
	public class CommandBarControlClass : ICommandBarControl, CommandBarControl
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
		public extern virtual void Delete();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
		public extern virtual void Reset();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
		public extern virtual void ResetImage();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(12)]
		public extern virtual void CopyImage();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
		public extern virtual void PasteImage();

		[MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(99)]
		public extern virtual void _Reserved01([In] int Flags);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(18)]
		public extern virtual void SetFocus();

		/// <summary>
		/// BeforeIndex becomes -1 when the caller leaves it out. The CommandBar argument goes
		/// across as an interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(19), TypeLibFunc(TypeLibFuncFlags.FHidden)]
		public extern virtual void _MoveTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);

		[MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(20)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual CommandBarControl _CopyTo([In][MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] int BeforeIndex = -1);
	}

	[ComImport, ClassInterface(ClassInterfaceType.None), Guid("5f8f903e-ddf3-41d2-ba61-adc0d95ed283")]
	public class CommandBarControlsClass : ICommandBarControls, CommandBarControls, IEnumerable
	{
		/// <summary>
		/// Implementing IEnumerable lets foreach walk the controls. Dispatch id -4 is the standard
		/// OLE new-enumerator id, and the custom marshaler wraps the IEnumVARIANT the component
		/// returns as an IEnumerator.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(-4)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		public virtual extern IEnumerator GetEnumerator();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(5), TypeLibFunc(TypeLibFuncFlags.FHidden)]
		public extern virtual void Swap([In] int Index1, [In] int Index2);

		/// <summary>
		/// Command is marshaled as a VARIANT, so any boxed value can be passed. InsertBefore
		/// becomes -1 when omitted.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual CommandBarControl Add([In][MarshalAs(UnmanagedType.Struct)] object Command, [In] int InsertBefore = -1);

		/// <summary>
		/// Command is sent as a BSTR, and FindLast defaults to false. FindControlIndex below takes
		/// the same arguments but returns an int index instead of the control.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual CommandBarControl FindControl([In][MarshalAs(UnmanagedType.BStr)] string Command, [In] bool FindLast = false);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
		public extern virtual int FindControlIndex([In][MarshalAs(UnmanagedType.BStr)] string Command, [In] bool FindLast = false);
	}

	[Guid("38e88957-e4d3-4204-8c2b-32fbed47eba0")]
	public enum CommandBarCustomizeMenuConstants
	{
		dsxpCommandBarCustomizeMenuInherit = -1,
		dsxpCommandBarCustomizeMenuNone,
		dsxpCommandBarCustomizeMenuToolbar
	}

	[Guid("13722467-2329-422c-b13b-0e33eb918680")]
	public enum CommandBarDockSiteConstants
	{
		dsxpCommandBarDockSiteDefault,
		dsxpCommandBarDockSiteLeft,
		dsxpCommandBarDockSiteTop,
		dsxpCommandBarDockSiteRight,
		dsxpCommandBarDockSiteBottom
	}

	/// <summary>
	/// Docked is 0 and Floating is 1.
	/// </summary>
	[Guid("17735257-4edf-4fb2-af7e-ad12b39c7937")]
	public enum CommandBarDockStateConstants
	{
		dsxpCommandBarDockStateDocked,
		dsxpCommandBarDockStateFloating
	}

	/// <summary>
	/// ComSourceInterfaces takes a null-separated list ending in a double null. Here it names one
	/// event source, whose events reach managed code through _ICommandBarMenuBarEvents_Event.
	/// </summary>
	[ComImport, Guid("5a60ac4b-6181-4dc8-bc84-66acb3452816"), ClassInterface(ClassInterfaceType.None), DefaultMember("_Default"), ComSourceInterfaces("QuataRel._ICommandBarMenuBarEvents\0\0")]
	public class CommandBarMenuBarClass : ICommandBarMenuBar, CommandBarMenuBar, _ICommandBarMenuBarEvents_Event
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
		public extern virtual void Reset();

		/// <summary>
		/// Position goes across as its integer value from CommandBarPositionConstants. X and Y are
		/// optional VARIANTs, so callers may omit them or pass any boxed value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(100)]
		public extern virtual void Dock([In] CommandBarPositionConstants Position, [In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Y);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
		public extern virtual void Delete();
	}

	[ComImport, Guid("f2e51ed9-5570-47c7-8943-7c3daa6f4d8d"), ClassInterface(ClassInterfaceType.None), DefaultMember("_Default")]
	public class CommandBarMenuBarStyleClass : ICommandBarMenuBarStyle, CommandBarMenuBarStyle
	{
		/// <summary>
		/// SpecialName marks this as a property accessor surfaced as a method, so callers write
		/// let_Font(font) instead of property syntax. -512 is the standard OLE font dispatch id,
		/// and the font travels as an IFontDisp interface pointer. Every style class in this file
		/// declares the same member.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-512), SpecialName]
		public virtual extern void let_Font([In][MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
	}

	/// <summary>
	/// Like the menu-bar class, this declares one event source and exposes its events through
	/// _ICommandBarPopupBarEvents_Event.
	/// </summary>
	[ComImport, Guid("8a8e502d-54c0-4d3c-b4ef-32ff0f94269e"), ClassInterface(ClassInterfaceType.None), DefaultMember("_Default"), ComSourceInterfaces("QuataRel._ICommandBarPopupBarEvents\0\0")]
	public class CommandBarPopupBarClass : ICommandBarPopupBar, CommandBarPopupBar, _ICommandBarPopupBarEvents_Event
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
		public extern virtual void Reset();
	}

	[ComImport, Guid("90acee2d-f195-46a7-ab04-2412d28cae35"), DefaultMember("_Default"), ClassInterface(ClassInterfaceType.None)]
	public class CommandBarPopupBarStyleClass : ICommandBarPopupBarStyle, CommandBarPopupBarStyle
	{
		[MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(-512)]
		public virtual extern void let_Font([In][ComAliasName("stdole.IFontDisp")] [MarshalAs(UnmanagedType.Interface)] stdole.IFontDisp ppVal);
	}

	[ComImport, ComSourceInterfaces("QuataRel._ICommandBarPopupMenuBarEvents\0\0"), ClassInterface(ClassInterfaceType.None), Guid("41d9f28c-b380-419a-b710-6acec2ad287e"), DefaultMember("_Default")]
	public class CommandBarPopupMenuBarClass : ICommandBarPopupMenuBar, CommandBarPopupMenuBar, _ICommandBarPopupMenuBarEvents_Event
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
		public extern virtual void Reset();
	}

	[ComImport, Guid("84906dd3-a59e-4c06-9827-ac9943b6653e"), DefaultMember("_Default"), ClassInterface(ClassInterfaceType.None)]
	public class CommandBarPopupMenuBarStyleClass : ICommandBarPopupMenuBarStyle, CommandBarPopupMenuBarStyle
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-512), SpecialName]
		public virtual extern void let_Font([In][MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
	}

	/// <summary>
	/// Unlike the dock-site and collapsed-position enums, this one has no Default member, so Left
	/// is 0 rather than 1. A dock-site Top (2) cast directly to this type becomes Right.
	/// </summary>
	[Guid("b748a451-5703-4c3f-a357-8b0ae611db42")]
	public enum CommandBarPositionConstants
	{
		dsxpCommandBarPositionLeft,
		dsxpCommandBarPositionTop,
		dsxpCommandBarPositionRight,
		dsxpCommandBarPositionBottom
	}

	/// <summary>
	/// Reset uses id 8 and Delete uses -801, matching the menu-bar and tool-bar classes.
	/// </summary>
	[ComImport, Guid("c322b4c3-996b-4d04-9f9a-0942b3288500"), DefaultMember("_Default"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("QuataRel._ICommandBarStatusBarEvents\0\0")]
	public class CommandBarStatusBarClass : ICommandBarStatusBar, CommandBarStatusBar, _ICommandBarStatusBarEvents_Event
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
		public extern virtual void Reset();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
		public extern virtual void Delete();
	}

	[ComImport, Guid("0c3056c1-a845-42e8-934b-204e0ed1129b"), DefaultMember("_Default"), ClassInterface(ClassInterfaceType.None)]
	public class CommandBarStatusBarStyleClass : ICommandBarStatusBarStyle, CommandBarStatusBarStyle
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-512), SpecialName]
		public virtual extern void let_Font([In][MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
	}

	[ComImport, DefaultMember("_Default"), ClassInterface(ClassInterfaceType.None), Guid("becb92d9-5e09-41f8-91d0-113c1e6537a5")]
	public class CommandBarStyleClass : ICommandBarStyle, CommandBarStyle
	{
		[MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(-512)]
		public virtual extern void let_Font([In][MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
	}

	/// <summary>
	/// Each named value is a distinct power of two from 1 to 0x8000, with None as 0, so values
	/// combine with OR. For example, DragHandles | BorderStyle | BackColor gives 1 + 4 + 16 = 21.
	/// The enum lacks the Flags attribute, so ToString on 21 prints the number, not member names.
	/// </summary>
	[Guid("b0bcb401-e480-4eda-bfb1-fe385e86a7e6")]
	public enum CommandBarStyleConstants
	{
		dsxpCommandBarStyleNone = 0,
		dsxpCommandBarStyleDragHandles = 1,
		dsxpCommandBarStyleCustomizeMenu = 2,
		dsxpCommandBarStyleBorderStyle = 4,
		dsxpCommandBarStyleAppearance = 8,
		dsxpCommandBarStyleBackColor = 16,
		dsxpCommandBarStyleBackColorGradient = 32,
		dsxpCommandBarStyleForeColor = 64,
		dsxpCommandBarStyleHighlightBackColor = 128,
		dsxpCommandBarStyleHighlightForeColor = 256,
		dsxpCommandBarStyleBackStyle = 512,
		dsxpCommandBarStyleCaptionStyle = 1024,
		dsxpCommandBarStylePopupMenuBackColor = 2048,
		dsxpCommandBarStylePopupMenuForeColor = 4096,
		dsxpCommandBarStylePopupBackColor = 8192,
		/// <summary>
		/// 0x4000 is 16384 and 0x8000 is 32768, continuing the doubling after 8192.
		/// </summary>
		dsxpCommandBarStylePopupForeColor = 0x4000,
		dsxpCommandBarStyleUseThemeColors = 0x8000
	}

	/// <summary>
	/// Reset, Dock and Delete carry the same dispatch ids (8, 100, -801) and signatures as on
	/// CommandBarMenuBarClass, so a Dock call written for one takes the same arguments on the
	/// other.
	/// </summary>
	[ComImport, ClassInterface(ClassInterfaceType.None), DefaultMember("_Default"), Guid("0abc40e5-4daa-40ce-bc6e-10004d69ba9c"), ComSourceInterfaces("QuataRel._ICommandBarToolBarEvents\0\0")]
	public class CommandBarToolBarClass : ICommandBarToolBar, CommandBarToolBar, _ICommandBarToolBarEvents_Event
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
		public extern virtual void Reset();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(100)]
		public extern virtual void Dock([In] CommandBarPositionConstants Position, [In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Y);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
		public extern virtual void Delete();
	}

	[ComImport, Guid("8281a4b1-287c-41a3-8348-904a1813a5a7"), ClassInterface(ClassInterfaceType.None), DefaultMember("_Default")]
	public class CommandBarToolBarStyleClass : ICommandBarToolBarStyle, CommandBarToolBarStyle
	{
		[MethodImpl(MethodImplOptions.InternalCall), DispId(-512), SpecialName]
		public virtual extern void let_Font([In][MarshalAs(UnmanagedType.Interface)] [ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
	}

	/// <summary>
	/// Values run 0 to 4 for MenuBar, ToolBar, PopupBar, PopupMenuBar and StatusBar. Each of these
	/// five kinds has its own bar class and style class in this file.
	/// </summary>
	[Guid("3b7e9607-ef8a-42a8-9073-729ddccdfece")]
	public enum CommandBarTypeConstants
	{
		dsxpCommandBarTypeMenuBar,
		dsxpCommandBarTypeToolBar,
		dsxpCommandBarTypePopupBar,
		dsxpCommandBarTypePopupMenuBar,
		dsxpCommandBarTypeStatusBar
	}
}
