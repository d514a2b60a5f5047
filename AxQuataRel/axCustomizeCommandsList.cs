/*
 * Hosts a COM control, found by its class ID, as a Windows Forms control that lists commands, with
 * a display style, a category to show, a settable selected command, a refresh call and a click
 * event. Once AxHost creates the COM object, AttachInterfaces casts it into ocx. Each property and
 * method forwards to ocx and throws InvalidActiveXStateException while it is null. CreateSink then
 * connects a multicaster as the event sink, so a COM Click reaches RaiseOnClickEvent and the
 * ClickEvent subscribers; DetachSink cuts that link. Font is the only property that falls back to
 * the base control instead of throwing when ocx is missing.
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
    [AxHost.ClsidAttribute("{dc0aba98-8aaa-4765-b0b7-1c93146a3e0c}")]
    [DesignTimeVisible(true)]
    public class AxCustomizeCommandsList : AxHost
    {
        
        /// <summary>
        /// Set by AttachInterfaces; null before the COM object is created or if the cast fails, and
        /// in that state every forwarding member except Font throws.
        /// </summary>
        private QuataRel.ICustomizeCommandsList ocx;
        
        private AxCustomizeCommandsListEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Connection from CreateSink, disconnected in DetachSink.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Subscribers of ClickEvent; null while there are none.
        /// </summary>
        private System.EventHandler clickEvent;
        
        public AxCustomizeCommandsList() : 
                base("dc0aba98-8aaa-4765-b0b7-1c93146a3e0c")
        {
            // Routes the about box shown by AxHost to About.
            this.SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(this.About));
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-512)]
        [ComAliasName("stdole.IFontDisp")]
        [Browsable(true)]
        public override System.Drawing.Font Font
        {
            get
            {
                // Falls back to the base font until the COM object is attached and its properties
                // are valid.
                if (((ocx != null) 
                            && this.PropsValid()))
                {
                    return AxHost.GetFontFromIFont(this.ocx.Font);
                }
                return base.Font;
            }
            set
            {
                // Stored on the base first so the font survives until the COM object exists; it is
                // applied to the COM control only when ocx is set.
                base.Font = value;
                if ((ocx != null))
                {
                    this.ocx.Font = ((stdole.IFontDisp)(AxHost.GetIFontFromFont(value)));
                }
            }
        }
        
        /// <summary>
        /// Unlike the other COM properties here, this one stays browsable in the property grid, but
        /// it is not written into designer code.
        /// </summary>
        [DispId(3)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.CustomizeCommandsListStyleConstants Style
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Style", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Style;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Style", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Style = value;
            }
        }
        
        /// <summary>
        /// Not browsable or serialized; assign it at run time once ocx is attached.
        /// </summary>
        [DispId(1)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.Category Category
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Category", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Category;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Category", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Category = value;
            }
        }
        
        /// <summary>
        /// Has a setter here, so code can both read and change the selected command.
        /// </summary>
        [DispId(2)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.Command SelectedItem
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("SelectedItem", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SelectedItem;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("SelectedItem", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.SelectedItem = value;
            }
        }
        
        public event System.EventHandler ClickEvent
        {
            // The synchronized accessors lock on the instance, so concurrent subscriptions are not
            // lost.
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
        /// ocx must already be set by AttachInterfaces; any failure is swallowed, which leaves the
        /// control without click events.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxCustomizeCommandsListEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(QuataRel._ICustomizeCommandsListEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// If no connection was made, cookie is null and the resulting exception is caught.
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
        /// A failed cast is swallowed, so ocx stays null and errors appear only when a member is
        /// used later.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((QuataRel.ICustomizeCommandsList)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Invoked from the multicaster; it does nothing when there are no subscribers.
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
    /// Receives calls through the COM event interface and passes them to the wrapper it was created
    /// with.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxCustomizeCommandsListEventMulticaster : QuataRel._ICustomizeCommandsListEvents
    {
        
        private AxCustomizeCommandsList parent;
        
        public AxCustomizeCommandsListEventMulticaster(AxCustomizeCommandsList parent)
        {
            this.parent = parent;
        }
        
        /// <summary>
        /// Turns a COM click into a .NET event, with the wrapper as sender.
        /// </summary>
        public virtual void Click()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnClickEvent(this.parent, e);
        }
    }
}
