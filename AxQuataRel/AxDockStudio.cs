/*
 * Hosts a COM ActiveX docking control inside a Windows Forms AxHost and forwards .NET property,
 * method and event traffic to it. AttachInterfaces fills the interface pointer ocx once AxHost has
 * created the control. Every wrapped property and method reads ocx and throws
 * InvalidActiveXStateException while it is null, except Font, which falls back to the base Control
 * font. CreateSink connects an AxDockStudioEventMulticaster to the control's event interface
 * through a connection-point cookie, and DetachSink disconnects that cookie. The internal RaiseOn
 * methods are not called anywhere in this class; each fires its matching public event and does
 * nothing when no handler is attached.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.Win32;
using stdole;

namespace AxQuataRel
{
	/// <summary>
	/// Wrapper class for the ActiveX control IDockStudio.
	/// </summary>
	[AxHost.ClsidAttribute("{b8015e2a-a402-4261-87e7-ceca5ab5d003}")]
	[DesignTimeVisibleAttribute(true), DefaultEvent("CommandClick")]
	public class AxDockStudio : AxHost
	{
		/// <summary>
		/// Typed interface to the live ActiveX object. It is null until AttachInterfaces succeeds,
		/// and every wrapped member below checks it before use.
		/// </summary>
		private QuataRel.IDockStudio ocx = null;
		/// <summary>
		/// Sink object handed to the connection point in CreateSink, constructed with a reference
		/// to this wrapper. Only CreateSink assigns it.
		/// </summary>
		private AxDockStudioEventMulticaster eventMulticaster;
		/// <summary>
		/// Handle to the event connection made in CreateSink, which DetachSink later disconnects.
		/// It stays null if the connection attempt throws before assignment.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie;
		/// <summary>
		/// The CLSID string passed to AxHost must match the ClsidAttribute above, because AxHost
		/// uses it to create the ActiveX object. Changing one without the other makes the runtime
		/// wrapper and the designer refer to different controls.
		/// </summary>
		public AxDockStudio() : base("b8015e2a-a402-4261-87e7-ceca5ab5d003") 
		{
			// Registers About as the handler AxHost uses for its About-box request. Because About
			// requires ocx, that request throws InvalidActiveXStateException if the control has
			// not been created yet.
			SetAboutBoxDelegate(new AboutBoxDelegate(About));
		}

        /// <summary>
        /// Font is the one wrapped property that does not throw when ocx is null. The base Control
        /// font serves as a fallback, so designer and layout code can read it before the ActiveX
        /// object exists.
        /// </summary>
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-512)]
		[ComAliasName("stdole.IFontDisp")]
		public override Font Font
        {
            get 
            {
                // PropsValid is checked as well as ocx. While AxHost reports that the control's
                // properties cannot be accessed, the base font is returned instead of querying
                // COM; otherwise GetFontFromIFont converts the COM font into a
                // System.Drawing.Font.
                if(ocx != null && PropsValid())
                    return GetFontFromIFont(ocx.Font);
				else
					return base.Font; 
            }
            set
            {
                // The base font is stored first and unconditionally, so a font assigned before the
                // control exists is still kept on the .NET side.
                base.Font = value;
				// Only when ocx exists is the value converted with GetIFontFromFont and passed to
				// the control. With ocx null, the assignment ends after the base call without
				// error.
				if (ocx != null)
                    ocx.Font = (stdole.IFontDisp)GetIFontFromFont( value );
            }
        }
        /// <summary>
        /// Like every property below, both accessors throw AxHost.InvalidActiveXStateException,
        /// naming the property and whether it was a get or a set, when ocx is null. Otherwise they
        /// pass the value straight through to the COM interface, with no checks or caching on this
        /// side.
        /// </summary>
        [DispId(-504)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.BorderStyleConstants BorderStyle
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.BorderStyle;
            }
            set
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.BorderStyle = value;
            }
        }
        /// <summary>
        /// Read-only, since only a getter exists: the client object can be obtained but not
        /// replaced through this wrapper. Browsable(false) keeps it out of the property grid.
        /// </summary>
        [DispId(2)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.Client Client
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("Client", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Client;
            }
        }
        /// <summary>
        /// EventMode is read and written as the control's own enumeration, and the wrapper does not
        /// validate the value before handing it over.
        /// </summary>
        [DispId(4)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.EventModeConstants EventMode
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("EventMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.EventMode;
            }
            set
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("EventMode", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.EventMode = value;
            }
        }
        /// <summary>
        /// Exposed as CtlLayout because Control already has a member named Layout. The getter reads
        /// the control's Layout property and returns it unchanged.
        /// </summary>
        [Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(8)]
        public virtual QuataRel.Layout CtlLayout
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("CtlLayout", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Layout;
            }
        }
        /// <summary>
        /// Redraw is passed through as a bool in both directions. The wrapper keeps no copy, so
        /// every read asks the control again.
        /// </summary>
        [DispId(11)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool Redraw
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("Redraw", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Redraw;
            }
            set
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("Redraw", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Redraw = value;
            }
        }
        /// <summary>
        /// TopLevelParent has only a getter, so it can be inspected but not assigned through this
        /// wrapper.
        /// </summary>
        [Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(12)]
        public virtual QuataRel.Parent TopLevelParent
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("TopLevelParent", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TopLevelParent;
            }
        }
        /// <summary>
        /// CustomizeMode can be both read and written. Whether setting it leads to
        /// CustomizeModeEnter or CustomizeModeExit being raised depends on the control and its
        /// event sink, not on anything in this class.
        /// </summary>
        [Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(13)]
        public virtual bool CustomizeMode
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("CustomizeMode", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CustomizeMode;
            }
            set
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("CustomizeMode", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.CustomizeMode = value;
            }
        }
		/// <summary>
		/// Named CtlHandle so it does not hide Control.Handle, which is the IntPtr of the hosting
		/// window. This property instead returns the control's own Handle value as an Int32 read
		/// over COM.
		/// </summary>
		[ComAliasName("System.Int32")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(-515)]
		public virtual int CtlHandle
		{
			get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("CtlHandle", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Handle;
			}
		}
		/// <summary>
		/// Version is returned as a float exactly as the control reports it, with no parsing or
		/// rounding here.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(15)]
		public virtual float Version
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("Version", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Version;
			}
		}
        /// <summary>
        /// AutoAlignToParent is a plain pass-through flag. The separate AlignToParent method
        /// further down is a call rather than a stored setting.
        /// </summary>
        [DispId(18)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoAlignToParent
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("AutoAlignToParent", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AutoAlignToParent;
            }
            set
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("AutoAlignToParent", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AutoAlignToParent = value;
            }
        }
        /// <summary>
        /// LanguageFile is passed to the control as given, so a null or nonexistent path is not
        /// checked by this wrapper.
        /// </summary>
        [DispId(19)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string LanguageFile
        {
            get
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("LanguageFile", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.LanguageFile;
            }
            set
            {
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("LanguageFile", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.LanguageFile = value;
            }
        }
		/// <summary>
		/// The collection getters from here through StyleManager are read-only and hidden from the
		/// property grid. Each call returns whatever object the control hands back, with nothing
		/// cached on the .NET side.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(14)]
		public virtual QuataRel.Categories Categories
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("Categories", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Categories;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[DispId(7)]
		public virtual QuataRel.CommandBars CommandBars
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("CommandBars", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CommandBars;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(9)]
		[Browsable(false)]
		public virtual QuataRel.Commands Commands
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("Commands", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Commands;
			}
		}
		[Browsable(false)]
		[DispId(1)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual QuataRel.DockWindows DockWindows
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("DockWindows", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DockWindows;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(3)]
		[Browsable(false)]
		public virtual QuataRel.DocumentWindows DocumentWindows
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("DocumentWindows", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DocumentWindows;
			}
		}
		/// <summary>
		/// ActiveDockWindow and ActiveDocumentWindow are queried on every access, so the result
		/// reflects the control's state at the moment of the call.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(5)]
		public virtual QuataRel.DockWindow ActiveDockWindow
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("ActiveDockWindow", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveDockWindow;
			}
		}
		[Browsable(false)]
		[DispId(6)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual QuataRel.DocumentWindow ActiveDocumentWindow
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("ActiveDocumentWindow", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveDocumentWindow;
			}
		}
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(16)]
		public virtual QuataRel.CommandBarControl ActiveCustomizeControl
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("ActiveCustomizeControl", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ActiveCustomizeControl;
			}
		}
		[Browsable(false)]
		[DispId(20)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual QuataRel.PopupWindows PopupWindows
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("PopupWindows", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PopupWindows;
			}
		}
		/// <summary>
		/// Source is typed as object, so callers must cast the result themselves.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[DispId(21)]
		public virtual object Source
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("Source", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Source;
			}
		}
		[Browsable(false)]
		[DispId(24)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual QuataRel.StyleManager StyleManager
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("StyleManager", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.StyleManager;
			}
		}
		/// <summary>
		/// UseThemeColors takes the control's ValueConstants enumeration rather than a bool, and
		/// passes it through unchanged.
		/// </summary>
		[DispId(25)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual QuataRel.ValueConstants UseThemeColors
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("UseThemeColors", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.UseThemeColors;
			}
			set
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("UseThemeColors", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.UseThemeColors = value;
			}
		}
		/// <summary>
		/// ComAliasName marks the COM side as a 32-bit unsigned color value. The accessors below
		/// convert between that value and System.Drawing.Color.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		[DispId(26)]
		public virtual Color SplitterColor
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("SplitterColor", AxHost.ActiveXInvokeKind.PropertyGet);
				// GetColorFromOleColor turns the control's color value into a Color before it is
				// returned.
				return GetColorFromOleColor(ocx.SplitterColor);
			}
			set
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("SplitterColor", AxHost.ActiveXInvokeKind.PropertySet);
				// GetOleColorFromColor performs the reverse conversion before the control receives
				// the value.
				ocx.SplitterColor = GetOleColorFromColor(value);
			}
		}
		/// <summary>
		/// SplitterSize is a float passed unchanged. No range check is made here, so zero or
		/// negative values reach the control as they are.
		/// </summary>
		[DispId(27)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual float SplitterSize
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("SplitterSize", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SplitterSize;
			}
			set
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("SplitterSize", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SplitterSize = value;
			}
		}
		/// <summary>
		/// FocusWindow and FocusWindowObject are both returned as untyped objects straight from the
		/// control.
		/// </summary>
		[Browsable(false)]
		[DispId(29)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object FocusWindow
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("FocusWindow", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FocusWindow;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(30)]
		[Browsable(false)]
		public virtual object FocusWindowObject
		{
			get
			{
				if (ocx == null )
					throw new AxHost.InvalidActiveXStateException("FocusWindowObject", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FocusWindowObject;
			}
		}


		// custom methods


		public virtual string get_LanguageString(QuataRel.LanguageIDConstants iD)
		{
			// Methods use the same null guard as the properties, but report
			// ActiveXInvokeKind.MethodInvoke in the exception.
			if (ocx == null )
				throw new AxHost.InvalidActiveXStateException("get_LanguageString", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The COM result is cast to string. A value of another type would throw
			// InvalidCastException here, while a null reference passes through as null.
			string ret = (string)ocx.get_LanguageString(iD);
			return ret;
		}
		public virtual void set_LanguageString(QuataRel.LanguageIDConstants iD, string pVal)
		{
			if (ocx == null )
				throw new AxHost.InvalidActiveXStateException("set_LanguageString", AxHost.ActiveXInvokeKind.MethodInvoke);
			// The interop signature takes the string by ref, so the local copy in pVal is what
			// gets passed. Any change the control makes to it is not seen by the caller.
			ocx.set_LanguageString(iD, ref pVal);
		}
		/// <summary>
		/// Forwards flags unchanged to the control's method of the same name.
		/// </summary>
		public virtual void _Reserved(int flags)
		{
			if (ocx == null )
				throw new AxHost.InvalidActiveXStateException("_Reserved", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx._Reserved(flags);
		}
		/// <summary>
		/// Forwards the call with no arguments and returns nothing.
		/// </summary>
		public virtual void AlignToParent()
		{
			if (ocx == null )
				throw new AxHost.InvalidActiveXStateException("AlignToParent", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.AlignToParent();
		}
		/// <summary>
		/// Also the target of the About-box delegate registered in the constructor.
		/// </summary>
		public virtual void About()
		{
			if (ocx == null )
				throw new AxHost.InvalidActiveXStateException("About", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.About();
		}
		/// <summary>
		/// This AxHost override relies on ocx already holding the interface obtained by
		/// AttachInterfaces, since that is the object the cookie connects to.
		/// </summary>
		protected override void CreateSink() 
		{
            try 
            {
				// A new multicaster is created on each call and replaces any earlier one held in
				// the field.
				eventMulticaster = new AxDockStudioEventMulticaster(this);
                // ConnectionPointCookie finds the control's connection point for
                // _IDockStudioEvents and advises the multicaster on it; the sink has to implement
                // that interface. Any exception from either line is discarded by the empty catch,
                // so the wrapper keeps working but its events stay unconnected.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster , typeof(QuataRel._IDockStudioEvents));
            } 
            catch (Exception ) 
            {
            }
                    
        }
 		/// <summary>
 		/// Undoes CreateSink by disconnecting the cookie. If CreateSink failed and cookie is null,
 		/// the resulting exception is discarded so teardown continues. The cookie field itself is
 		/// not cleared here.
 		/// </summary>
 		protected override void DetachSink() 
        {
            try 
            {
                cookie.Disconnect();
            }
            catch (Exception ) 
            {
            }
        }
        /// <summary>
        /// This AxHost override obtains the interface pointer. GetOcx returns the underlying COM
        /// object, and the cast fails if that object does not implement IDockStudio.
        /// </summary>
        protected override void AttachInterfaces() 
        {
            try 
            {
                // A failed cast is caught and discarded, leaving ocx null. Every wrapped member
                // then throws InvalidActiveXStateException, and Font falls back to the base font.
                ocx = (QuataRel.IDockStudio) GetOcx();
            }
            catch (Exception ) 
            {
             }
        }
        /// <summary>
        /// Each public event is paired with an internal RaiseOn method. That method passes the
        /// sender and argument object to the handlers exactly as received, without substituting
        /// this control as the sender.
        /// </summary>
        public event _IDockStudioEvents_DockWindowExpandEventHandler DockWindowExpand;
		internal void RaiseOnDockWindowExpand(object sender, _IDockStudioEvents_DockWindowExpandEvent e)
		{
			// With no subscribers the delegate is null, and the call does nothing.
			if (DockWindowExpand != null) DockWindowExpand(sender, e);
		}
        public event _IDockStudioEvents_CommandBarDockEventHandler CommandBarDock;
		internal void RaiseOnCommandBarDock(object sender, _IDockStudioEvents_CommandBarDockEvent e)
		{
			if (CommandBarDock != null) CommandBarDock(sender, e);
		}
        public event _IDockStudioEvents_CommandBarFloatEventHandler CommandBarFloat;
		internal void RaiseOnCommandBarFloat(object sender, _IDockStudioEvents_CommandBarFloatEvent e)
		{
			if (CommandBarFloat != null) CommandBarFloat(sender, e);
		}
        public event _IDockStudioEvents_CommandGotFocusEventHandler CommandGotFocus;
		internal void RaiseOnCommandGotFocus(object sender, _IDockStudioEvents_CommandGotFocusEvent e)
		{
			if (CommandGotFocus != null) CommandGotFocus(sender, e);
		}
        public event _IDockStudioEvents_CommandLostFocusEventHandler CommandLostFocus;
		internal void RaiseOnCommandLostFocus(object sender, _IDockStudioEvents_CommandLostFocusEvent e)
		{
			if (CommandLostFocus != null) CommandLostFocus(sender, e);
		}
        public event _IDockStudioEvents_CommandHidePopupEventHandler CommandHidePopup;
		internal void RaiseOnCommandHidePopup(object sender, _IDockStudioEvents_CommandHidePopupEvent e)
		{
			if (CommandHidePopup != null) CommandHidePopup(sender, e);
		}
        public event _IDockStudioEvents_CommandBarDblClickEventHandler CommandBarDblClick;
		internal void RaiseOnCommandBarDblClick(object sender, _IDockStudioEvents_CommandBarDblClickEvent e)
		{
			if (CommandBarDblClick != null) CommandBarDblClick(sender, e);
		}
        public event _IDockStudioEvents_CommandDblClickEventHandler CommandDblClick;
		internal void RaiseOnCommandDblClick(object sender, _IDockStudioEvents_CommandDblClickEvent e)
		{
			if (CommandDblClick != null) CommandDblClick(sender, e);
		}
        public event _IDockStudioEvents_DockWindowDblClickEventHandler DockWindowDblClick;
		internal void RaiseOnDockWindowDblClick(object sender, _IDockStudioEvents_DockWindowDblClickEvent e)
		{
			if (DockWindowDblClick != null) DockWindowDblClick(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowDblClickEventHandler DocumentWindowDblClick;
		internal void RaiseOnDocumentWindowDblClick(object sender, _IDockStudioEvents_DocumentWindowDblClickEvent e)
		{
			if (DocumentWindowDblClick != null) DocumentWindowDblClick(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowDblClickEventHandler PopupWindowDblClick;
		internal void RaiseOnPopupWindowDblClick(object sender, _IDockStudioEvents_PopupWindowDblClickEvent e)
		{
			if (PopupWindowDblClick != null) PopupWindowDblClick(sender, e);
		}
        /// <summary>
        /// SystemColorChange and SystemSettingChange use plain EventHandler, so their handlers
        /// receive only EventArgs with no data object.
        /// </summary>
        public event EventHandler SystemColorChange;
		internal void RaiseOnSystemColorChange(object sender, EventArgs e)
		{
			if (SystemColorChange != null) SystemColorChange(sender, e);
		}
        public event EventHandler SystemSettingChange;
		internal void RaiseOnSystemSettingChange(object sender, EventArgs e)
		{
			if (SystemSettingChange != null) SystemSettingChange(sender, e);
		}
        public event _IDockStudioEvents_ApplicationCommandEventHandler ApplicationCommand;
		internal void RaiseOnApplicationCommand(object sender, _IDockStudioEvents_ApplicationCommandEvent e)
		{
			if (ApplicationCommand != null) ApplicationCommand(sender, e);
		}
        /// <summary>
        /// The before- and after-resize events for each window kind are separate events. This
        /// wrapper never raises them on its own and imposes no order between them.
        /// </summary>
        public event _IDockStudioEvents_DockWindowBeforeResizeEventHandler DockWindowBeforeResize;
		internal void RaiseOnDockWindowBeforeResize(object sender, _IDockStudioEvents_DockWindowBeforeResizeEvent e)
		{
			if (DockWindowBeforeResize != null) DockWindowBeforeResize(sender, e);
		}
        public event _IDockStudioEvents_DockWindowAfterResizeEventHandler DockWindowAfterResize;
		internal void RaiseOnDockWindowAfterResize(object sender, _IDockStudioEvents_DockWindowAfterResizeEvent e)
		{
			if (DockWindowAfterResize != null) DockWindowAfterResize(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowBeforeResizeEventHandler DocumentWindowBeforeResize;
		internal void RaiseOnDocumentWindowBeforeResize(object sender, _IDockStudioEvents_DocumentWindowBeforeResizeEvent e)
		{
			if (DocumentWindowBeforeResize != null) DocumentWindowBeforeResize(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowAfterResizeEventHandler DocumentWindowAfterResize;
		internal void RaiseOnDocumentWindowAfterResize(object sender, _IDockStudioEvents_DocumentWindowAfterResizeEvent e)
		{
			if (DocumentWindowAfterResize != null) DocumentWindowAfterResize(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowBeforeResizeEventHandler PopupWindowBeforeResize;
		internal void RaiseOnPopupWindowBeforeResize(object sender, _IDockStudioEvents_PopupWindowBeforeResizeEvent e)
		{
			if (PopupWindowBeforeResize != null) PopupWindowBeforeResize(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowAfterResizeEventHandler PopupWindowAfterResize;
		internal void RaiseOnPopupWindowAfterResize(object sender, _IDockStudioEvents_PopupWindowAfterResizeEvent e)
		{
			if (PopupWindowAfterResize != null) PopupWindowAfterResize(sender, e);
		}
        /// <summary>
        /// The Showing and Show events, like the Hiding and Hide pairs further down, are
        /// independent. Each fires only when its own RaiseOn method is called.
        /// </summary>
        public event _IDockStudioEvents_DockWindowShowingEventHandler DockWindowShowing;
		internal void RaiseOnDockWindowShowing(object sender, _IDockStudioEvents_DockWindowShowingEvent e)
		{
			if (DockWindowShowing != null) DockWindowShowing(sender, e);
		}
        public event _IDockStudioEvents_DockWindowShowEventHandler DockWindowShow;
		internal void RaiseOnDockWindowShow(object sender, _IDockStudioEvents_DockWindowShowEvent e)
		{
			if (DockWindowShow != null) DockWindowShow(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowShowingEventHandler DocumentWindowShowing;
		internal void RaiseOnDocumentWindowShowing(object sender, _IDockStudioEvents_DocumentWindowShowingEvent e)
		{
			if (DocumentWindowShowing != null) DocumentWindowShowing(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowShowEventHandler DocumentWindowShow;
		internal void RaiseOnDocumentWindowShow(object sender, _IDockStudioEvents_DocumentWindowShowEvent e)
		{
			if (DocumentWindowShow != null) DocumentWindowShow(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowScrollVerticalEventHandler DocumentWindowScrollVertical;
		internal void RaiseOnDocumentWindowScrollVertical(object sender, _IDockStudioEvents_DocumentWindowScrollVerticalEvent e)
		{
			if (DocumentWindowScrollVertical != null) DocumentWindowScrollVertical(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler DocumentWindowScrollHorizontal;
		internal void RaiseOnDocumentWindowScrollHorizontal(object sender, _IDockStudioEvents_DocumentWindowScrollHorizontalEvent e)
		{
			if (DocumentWindowScrollHorizontal != null) DocumentWindowScrollHorizontal(sender, e);
		}
        public event _IDockStudioEvents_DockWindowScrollVerticalEventHandler DockWindowScrollVertical;
		internal void RaiseOnDockWindowScrollVertical(object sender, _IDockStudioEvents_DockWindowScrollVerticalEvent e)
		{
			if (DockWindowScrollVertical != null) DockWindowScrollVertical(sender, e);
		}
        public event _IDockStudioEvents_DockWindowScrollHorizontalEventHandler DockWindowScrollHorizontal;
		internal void RaiseOnDockWindowScrollHorizontal(object sender, _IDockStudioEvents_DockWindowScrollHorizontalEvent e)
		{
			if (DockWindowScrollHorizontal != null) DockWindowScrollHorizontal(sender, e);
		}
        public event _IDockStudioEvents_CustomizeControlSelectedEventHandler CustomizeControlSelected;
		internal void RaiseOnCustomizeControlSelected(object sender, _IDockStudioEvents_CustomizeControlSelectedEvent e)
		{
			if (CustomizeControlSelected != null) CustomizeControlSelected(sender, e);
		}
        /// <summary>
        /// ContextClick and the window-specific context-click events below are separate delegates,
        /// so a handler attached to one does not receive the others.
        /// </summary>
        public event _IDockStudioEvents_ContextClickEventHandler ContextClick;
		internal void RaiseOnContextClick(object sender, _IDockStudioEvents_ContextClickEvent e)
		{
			if (ContextClick != null) ContextClick(sender, e);
		}
        public event _IDockStudioEvents_DockWindowContextClickEventHandler DockWindowContextClick;
		internal void RaiseOnDockWindowContextClick(object sender, _IDockStudioEvents_DockWindowContextClickEvent e)
		{
			if (DockWindowContextClick != null) DockWindowContextClick(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowContextClickEventHandler DocumentWindowContextClick;
		internal void RaiseOnDocumentWindowContextClick(object sender, _IDockStudioEvents_DocumentWindowContextClickEvent e)
		{
			if (DocumentWindowContextClick != null) DocumentWindowContextClick(sender, e);
		}
        /// <summary>
        /// CommandHotKeyPress is distinct from CommandKeyDown, CommandKeyPress and CommandKeyUp
        /// further down, and has its own argument type.
        /// </summary>
        public event _IDockStudioEvents_CommandHotKeyPressEventHandler CommandHotKeyPress;
		internal void RaiseOnCommandHotKeyPress(object sender, _IDockStudioEvents_CommandHotKeyPressEvent e)
		{
			if (CommandHotKeyPress != null) CommandHotKeyPress(sender, e);
		}
        public event _IDockStudioEvents_DockWindowEnterFocusEventHandler DockWindowEnterFocus;
		internal void RaiseOnDockWindowEnterFocus(object sender, _IDockStudioEvents_DockWindowEnterFocusEvent e)
		{
			if (DockWindowEnterFocus != null) DockWindowEnterFocus(sender, e);
		}
        public event _IDockStudioEvents_DockWindowExitFocusEventHandler DockWindowExitFocus;
		internal void RaiseOnDockWindowExitFocus(object sender, _IDockStudioEvents_DockWindowExitFocusEvent e)
		{
			if (DockWindowExitFocus != null) DockWindowExitFocus(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowEnterFocusEventHandler DocumentWindowEnterFocus;
		internal void RaiseOnDocumentWindowEnterFocus(object sender, _IDockStudioEvents_DocumentWindowEnterFocusEvent e)
		{
			if (DocumentWindowEnterFocus != null) DocumentWindowEnterFocus(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowExitFocusEventHandler DocumentWindowExitFocus;
		internal void RaiseOnDocumentWindowExitFocus(object sender, _IDockStudioEvents_DocumentWindowExitFocusEvent e)
		{
			if (DocumentWindowExitFocus != null) DocumentWindowExitFocus(sender, e);
		}
        public event _IDockStudioEvents_CommandShowPopupEventHandler CommandShowPopup;
		internal void RaiseOnCommandShowPopup(object sender, _IDockStudioEvents_CommandShowPopupEvent e)
		{
			if (CommandShowPopup != null) CommandShowPopup(sender, e);
		}
        public event _IDockStudioEvents_CommandDropDownEventHandler CommandDropDown;
		internal void RaiseOnCommandDropDown(object sender, _IDockStudioEvents_CommandDropDownEvent e)
		{
			if (CommandDropDown != null) CommandDropDown(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowHidingEventHandler PopupWindowHiding;
		internal void RaiseOnPopupWindowHiding(object sender, _IDockStudioEvents_PopupWindowHidingEvent e)
		{
			if (PopupWindowHiding != null) PopupWindowHiding(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowHideEventHandler PopupWindowHide;
		internal void RaiseOnPopupWindowHide(object sender, _IDockStudioEvents_PopupWindowHideEvent e)
		{
			if (PopupWindowHide != null) PopupWindowHide(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowShowingEventHandler PopupWindowShowing;
		internal void RaiseOnPopupWindowShowing(object sender, _IDockStudioEvents_PopupWindowShowingEvent e)
		{
			if (PopupWindowShowing != null) PopupWindowShowing(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowShowEventHandler PopupWindowShow;
		internal void RaiseOnPopupWindowShow(object sender, _IDockStudioEvents_PopupWindowShowEvent e)
		{
			if (PopupWindowShow != null) PopupWindowShow(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowScrollVerticalEventHandler PopupWindowScrollVertical;
		internal void RaiseOnPopupWindowScrollVertical(object sender, _IDockStudioEvents_PopupWindowScrollVerticalEvent e)
		{
			if (PopupWindowScrollVertical != null) PopupWindowScrollVertical(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowScrollHorizontalEventHandler PopupWindowScrollHorizontal;
		internal void RaiseOnPopupWindowScrollHorizontal(object sender, _IDockStudioEvents_PopupWindowScrollHorizontalEvent e)
		{
			if (PopupWindowScrollHorizontal != null) PopupWindowScrollHorizontal(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowContextClickEventHandler PopupWindowContextClick;
		internal void RaiseOnPopupWindowContextClick(object sender, _IDockStudioEvents_PopupWindowContextClickEvent e)
		{
			if (PopupWindowContextClick != null) PopupWindowContextClick(sender, e);
		}
        public event _IDockStudioEvents_DockWindowResizeEventHandler DockWindowResize;
		internal void RaiseOnDockWindowResize(object sender, _IDockStudioEvents_DockWindowResizeEvent e)
		{
			if (DockWindowResize != null) DockWindowResize(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowResizeEventHandler DocumentWindowResize;
		internal void RaiseOnDocumentWindowResize(object sender, _IDockStudioEvents_DocumentWindowResizeEvent e)
		{
			if (DocumentWindowResize != null) DocumentWindowResize(sender, e);
		}
        public event _IDockStudioEvents_PopupWindowResizeEventHandler PopupWindowResize;
		internal void RaiseOnPopupWindowResize(object sender, _IDockStudioEvents_PopupWindowResizeEvent e)
		{
			if (PopupWindowResize != null) PopupWindowResize(sender, e);
		}
        public event _IDockStudioEvents_DockWindowDockEventHandler DockWindowDock;
		internal void RaiseOnDockWindowDock(object sender, _IDockStudioEvents_DockWindowDockEvent e)
		{
			if (DockWindowDock != null) DockWindowDock(sender, e);
		}
        public event _IDockStudioEvents_DockWindowFloatEventHandler DockWindowFloat;
		internal void RaiseOnDockWindowFloat(object sender, _IDockStudioEvents_DockWindowFloatEvent e)
		{
			if (DockWindowFloat != null) DockWindowFloat(sender, e);
		}
        public event _IDockStudioEvents_DockWindowCollapseEventHandler DockWindowCollapse;
		internal void RaiseOnDockWindowCollapse(object sender, _IDockStudioEvents_DockWindowCollapseEvent e)
		{
			if (DockWindowCollapse != null) DockWindowCollapse(sender, e);
		}
        /// <summary>
        /// CommandClick is the DefaultEvent named on the class, so the Windows Forms designer
        /// creates a handler for this event when the control is double-clicked.
        /// </summary>
        public event _IDockStudioEvents_CommandClickEventHandler CommandClick;
		internal void RaiseOnCommandClick(object sender, _IDockStudioEvents_CommandClickEvent e)
		{
			if (CommandClick != null) CommandClick(sender, e);
		}
        public event _IDockStudioEvents_DockWindowHidingEventHandler DockWindowHiding;
		internal void RaiseOnDockWindowHiding(object sender, _IDockStudioEvents_DockWindowHidingEvent e)
		{
			if (DockWindowHiding != null) DockWindowHiding(sender, e);
		}
        public event _IDockStudioEvents_DockWindowHideEventHandler DockWindowHide;
		internal void RaiseOnDockWindowHide(object sender, _IDockStudioEvents_DockWindowHideEvent e)
		{
			if (DockWindowHide != null) DockWindowHide(sender, e);
		}
        /// <summary>
        /// ClientResize carries no data of its own; handlers receive only EventArgs.
        /// </summary>
        public event EventHandler ClientResize;
		internal void RaiseOnClientResize(object sender, EventArgs e)
		{
			if (ClientResize != null) ClientResize(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowHidingEventHandler DocumentWindowHiding;
		internal void RaiseOnDocumentWindowHiding(object sender, _IDockStudioEvents_DocumentWindowHidingEvent e)
		{
			if (DocumentWindowHiding != null) DocumentWindowHiding(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowHideEventHandler DocumentWindowHide;
		internal void RaiseOnDocumentWindowHide(object sender, _IDockStudioEvents_DocumentWindowHideEvent e)
		{
			if (DocumentWindowHide != null) DocumentWindowHide(sender, e);
		}
        public event _IDockStudioEvents_DockWindowActivateEventHandler DockWindowActivate;
		internal void RaiseOnDockWindowActivate(object sender, _IDockStudioEvents_DockWindowActivateEvent e)
		{
			if (DockWindowActivate != null) DockWindowActivate(sender, e);
		}
        public event _IDockStudioEvents_DockWindowDeactivateEventHandler DockWindowDeactivate;
		internal void RaiseOnDockWindowDeactivate(object sender, _IDockStudioEvents_DockWindowDeactivateEvent e)
		{
			if (DockWindowDeactivate != null) DockWindowDeactivate(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowActivateEventHandler DocumentWindowActivate;
		internal void RaiseOnDocumentWindowActivate(object sender, _IDockStudioEvents_DocumentWindowActivateEvent e)
		{
			if (DocumentWindowActivate != null) DocumentWindowActivate(sender, e);
		}
        public event _IDockStudioEvents_DocumentWindowDeactivateEventHandler DocumentWindowDeactivate;
		internal void RaiseOnDocumentWindowDeactivate(object sender, _IDockStudioEvents_DocumentWindowDeactivateEvent e)
		{
			if (DocumentWindowDeactivate != null) DocumentWindowDeactivate(sender, e);
		}
        public event _IDockStudioEvents_CommandBarHidingEventHandler CommandBarHiding;
		internal void RaiseOnCommandBarHiding(object sender, _IDockStudioEvents_CommandBarHidingEvent e)
		{
			if (CommandBarHiding != null) CommandBarHiding(sender, e);
		}
        public event _IDockStudioEvents_CommandBarHideEventHandler CommandBarHide;
		internal void RaiseOnCommandBarHide(object sender, _IDockStudioEvents_CommandBarHideEvent e)
		{
			if (CommandBarHide != null) CommandBarHide(sender, e);
		}
        public event _IDockStudioEvents_CommandHighlightEventHandler CommandHighlight;
		internal void RaiseOnCommandHighlight(object sender, _IDockStudioEvents_CommandHighlightEvent e)
		{
			if (CommandHighlight != null) CommandHighlight(sender, e);
		}
        public event _IDockStudioEvents_CommandChangeEventHandler CommandChange;
		internal void RaiseOnCommandChange(object sender, _IDockStudioEvents_CommandChangeEvent e)
		{
			if (CommandChange != null) CommandChange(sender, e);
		}
        /// <summary>
        /// The three key events have distinct argument types and delegates, so a handler written
        /// for one cannot be attached to another.
        /// </summary>
        public event _IDockStudioEvents_CommandKeyDownEventHandler CommandKeyDown;
		internal void RaiseOnCommandKeyDown(object sender, _IDockStudioEvents_CommandKeyDownEvent e)
		{
			if (CommandKeyDown != null) CommandKeyDown(sender, e);
		}
        public event _IDockStudioEvents_CommandKeyPressEventHandler CommandKeyPress;
		internal void RaiseOnCommandKeyPress(object sender, _IDockStudioEvents_CommandKeyPressEvent e)
		{
			if (CommandKeyPress != null) CommandKeyPress(sender, e);
		}
        public event _IDockStudioEvents_CommandKeyUpEventHandler CommandKeyUp;
		internal void RaiseOnCommandKeyUp(object sender, _IDockStudioEvents_CommandKeyUpEvent e)
		{
			if (CommandKeyUp != null) CommandKeyUp(sender, e);
		}
        public event _IDockStudioEvents_CustomizeModeEnterEventHandler CustomizeModeEnter;
		internal void RaiseOnCustomizeModeEnter(object sender, _IDockStudioEvents_CustomizeModeEnterEvent e)
		{
			if (CustomizeModeEnter != null) CustomizeModeEnter(sender, e);
		}
        /// <summary>
        /// CustomizeModeExit uses EventHandler while CustomizeModeEnter has its own argument type,
        /// so only the entry event passes data.
        /// </summary>
        public event EventHandler CustomizeModeExit;
		internal void RaiseOnCustomizeModeExit(object sender, EventArgs e)
		{
			if (CustomizeModeExit != null) CustomizeModeExit(sender, e);
		}
        public event _IDockStudioEvents_CustomizeDragStartEventHandler CustomizeDragStart;
		internal void RaiseOnCustomizeDragStart(object sender, _IDockStudioEvents_CustomizeDragStartEvent e)
		{
			if (CustomizeDragStart != null) CustomizeDragStart(sender, e);
		}
        public event _IDockStudioEvents_CustomizeDragEventHandler CustomizeDrag;
		internal void RaiseOnCustomizeDrag(object sender, _IDockStudioEvents_CustomizeDragEvent e)
		{
			if (CustomizeDrag != null) CustomizeDrag(sender, e);
		}
        public event _IDockStudioEvents_CustomizeDragFinishEventHandler CustomizeDragFinish;
		internal void RaiseOnCustomizeDragFinish(object sender, _IDockStudioEvents_CustomizeDragFinishEvent e)
		{
			if (CustomizeDragFinish != null) CustomizeDragFinish(sender, e);
		}
        /// <summary>
        /// Unlike the other customize-drag events, CustomizeDragCancel carries only EventArgs.
        /// </summary>
        public event EventHandler CustomizeDragCancel;
		internal void RaiseOnCustomizeDragCancel(object sender, EventArgs e)
		{
			if (CustomizeDragCancel != null) CustomizeDragCancel(sender, e);
		}
        public event _IDockStudioEvents_CommandBarContextClickEventHandler CommandBarContextClick;
		internal void RaiseOnCommandBarContextClick(object sender, _IDockStudioEvents_CommandBarContextClickEvent e)
		{
			if (CommandBarContextClick != null) CommandBarContextClick(sender, e);
		}
        public event _IDockStudioEvents_CommandContextClickEventHandler CommandContextClick;
		internal void RaiseOnCommandContextClick(object sender, _IDockStudioEvents_CommandContextClickEvent e)
		{
			if (CommandContextClick != null) CommandContextClick(sender, e);
		}
        /// <summary>
        /// The CustomizeControl events for deletion, copying, moving and creation share no common
        /// argument type in this wrapper, so each needs its own handler.
        /// </summary>
        public event _IDockStudioEvents_CustomizeControlDeletedEventHandler CustomizeControlDeleted;
		internal void RaiseOnCustomizeControlDeleted(object sender, _IDockStudioEvents_CustomizeControlDeletedEvent e)
		{
			if (CustomizeControlDeleted != null) CustomizeControlDeleted(sender, e);
		}
        public event _IDockStudioEvents_CustomizeControlCopiedEventHandler CustomizeControlCopied;
		internal void RaiseOnCustomizeControlCopied(object sender, _IDockStudioEvents_CustomizeControlCopiedEvent e)
		{
			if (CustomizeControlCopied != null) CustomizeControlCopied(sender, e);
		}
        public event _IDockStudioEvents_CustomizeControlMovedEventHandler CustomizeControlMoved;
		internal void RaiseOnCustomizeControlMoved(object sender, _IDockStudioEvents_CustomizeControlMovedEvent e)
		{
			if (CustomizeControlMoved != null) CustomizeControlMoved(sender, e);
		}
        public event _IDockStudioEvents_CustomizeControlCreatedEventHandler CustomizeControlCreated;
		internal void RaiseOnCustomizeControlCreated(object sender, _IDockStudioEvents_CustomizeControlCreatedEvent e)
		{
			if (CustomizeControlCreated != null) CustomizeControlCreated(sender, e);
		}
        /// <summary>
        /// SystemCommandClick is a separate event from CommandClick, with its own delegate and
        /// argument type.
        /// </summary>
        public event _IDockStudioEvents_SystemCommandClickEventHandler SystemCommandClick;
		internal void RaiseOnSystemCommandClick(object sender, _IDockStudioEvents_SystemCommandClickEvent e)
		{
			if (SystemCommandClick != null) SystemCommandClick(sender, e);
		}
        public event _IDockStudioEvents_CommandBarShowingEventHandler CommandBarShowing;
		internal void RaiseOnCommandBarShowing(object sender, _IDockStudioEvents_CommandBarShowingEvent e)
		{
			if (CommandBarShowing != null) CommandBarShowing(sender, e);
		}
        /// <summary>
        /// Like every RaiseOn method, this one is internal: code outside this assembly can
        /// subscribe to the event but cannot raise it.
        /// </summary>
        public event _IDockStudioEvents_CommandBarShowEventHandler CommandBarShow;
		internal void RaiseOnCommandBarShow(object sender, _IDockStudioEvents_CommandBarShowEvent e)
		{
			if (CommandBarShow != null) CommandBarShow(sender, e);
		}

	}
}
