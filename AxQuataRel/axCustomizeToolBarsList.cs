/*
 * Presents a COM control, created from a fixed class ID, as a Windows Forms control that exposes a
 * CommandBars collection, the selected CommandBar, Refresh and a click event. AxHost creates the
 * object, and AttachInterfaces keeps its interface in ocx. The public properties and methods
 * forward to ocx and throw InvalidActiveXStateException while it is null. Font is the only
 * property that falls back to the base control instead. CreateSink subscribes a multicaster to the
 * COM event interface, so each Click call raises ClickEvent through RaiseOnClickEvent, and
 * DetachSink ends the subscription.
 */
namespace AxQuataRel
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    
    
    [DefaultEvent("ClickEvent")]
    [AxHost.ClsidAttribute("{6afa89bb-9fef-42eb-bcf2-7e7c140c46a6}")]
    [DesignTimeVisible(true)]
    public class AxCustomizeToolBarsList : AxHost
    {
        
        /// <summary>
        /// Null until the cast in AttachInterfaces succeeds.
        /// </summary>
        private QuataRel.ICustomizeToolBarsList ocx;
        
        private AxCustomizeToolBarsListEventMulticaster eventMulticaster;
        
        /// <summary>
        /// DetachSink needs this to end the event connection made in CreateSink.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Invocation list for ClickEvent; null while it is empty.
        /// </summary>
        private System.EventHandler clickEvent;
        
        public AxCustomizeToolBarsList() : 
                base("6afa89bb-9fef-42eb-bcf2-7e7c140c46a6")
        {
            // About-box requests from AxHost run About.
            this.SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(this.About));
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-512)]
        [Browsable(true)]
        [ComAliasName("stdole.IFontDisp")]
        public override System.Drawing.Font Font
        {
            get
            {
                // The base font is returned until the COM object exists and its properties are
                // valid.
                if (((ocx != null) 
                            && this.PropsValid()))
                {
                    return AxHost.GetFontFromIFont(this.ocx.Font);
                }
                return base.Font;
            }
            set
            {
                // Stored on the base first; it reaches the COM control only once ocx is set.
                base.Font = value;
                if ((ocx != null))
                {
                    this.ocx.Font = ((stdole.IFontDisp)(AxHost.GetIFontFromFont(value)));
                }
            }
        }
        
        /// <summary>
        /// Runtime-only: not browsable and not serialized by the designer.
        /// </summary>
        [DispId(1)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.CommandBars CommandBars
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CommandBars", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.CommandBars;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CommandBars", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.CommandBars = value;
            }
        }
        
        /// <summary>
        /// Read-only; the selection is held by the COM control.
        /// </summary>
        [DispId(2)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.CommandBar SelectedItem
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("SelectedItem", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelectedItem;
            }
        }
        
        public event System.EventHandler ClickEvent
        {
            // The accessors lock on the instance; removing the last handler resets clickEvent to
            // null.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.clickEvent = ((System.EventHandler)(System.Delegate.Combine(this.clickEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.clickEvent = ((System.EventHandler)(System.Delegate.Remove(this.clickEvent, value)));
            }
        }
        
        public virtual void Refresh()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Refresh", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Refresh();
        }
        
        public virtual void About()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("About", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.About();
        }
        
        /// <summary>
        /// Depends on ocx being attached first; any error is swallowed, so events simply never
        /// arrive.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxCustomizeToolBarsListEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(QuataRel._ICustomizeToolBarsListEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// A null cookie from a failed CreateSink throws here and is caught.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// A failed cast is swallowed, and ocx stays null.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((QuataRel.ICustomizeToolBarsList)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Entry point for the multicaster; it does nothing when there are no subscribers.
        /// </summary>
        internal void RaiseOnClickEvent(object sender, System.EventArgs e)
        {
            if ((this.clickEvent != null))
            {
                this.clickEvent(sender, e);
            }
        }
    }
    
    /// <summary>
    /// Receives COM event calls and passes them to the wrapper given to its constructor.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxCustomizeToolBarsListEventMulticaster : QuataRel._ICustomizeToolBarsListEvents
    {
        
        private AxCustomizeToolBarsList parent;
        
        public AxCustomizeToolBarsListEventMulticaster(AxCustomizeToolBarsList parent)
        {
            this.parent = parent;
        }
        
        /// <summary>
        /// Forwards a COM click with the wrapper as sender and empty arguments.
        /// </summary>
        public virtual void Click()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnClickEvent(this.parent, e);
        }
    }
}
