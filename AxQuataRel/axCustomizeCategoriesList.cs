/*
 * Wraps a COM control with a fixed class ID as a Windows Forms control that exposes a category
 * collection, the selected category, a refresh call and a click event. AxHost creates the COM
 * object and then calls AttachInterfaces, which stores its interface in ocx. Each wrapper member
 * forwards to ocx and throws InvalidActiveXStateException while it is null, except Font, which
 * falls back to the base control. CreateSink then registers a multicaster as the COM event sink,
 * so each COM Click call travels through it to RaiseOnClickEvent and out to the ClickEvent
 * handlers; DetachSink removes that sink again.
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
    [AxHost.ClsidAttribute("{ffe9b76e-00f9-4501-8dc8-cffc13a49d9a}")]
    [DesignTimeVisible(true)]
    public class AxCustomizeCategoriesList : AxHost
    {
        
        /// <summary>
        /// Typed interface of the hosted COM object; it is null until AttachInterfaces succeeds and
        /// stays null if the cast there fails.
        /// </summary>
        private QuataRel.ICustomizeCategoriesList ocx;
        
        private AxCustomizeCategoriesListEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Connection made in CreateSink; DetachSink needs it to stop COM events from reaching the
        /// multicaster.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Handler chain behind ClickEvent; null when no handler is attached.
        /// </summary>
        private System.EventHandler clickEvent;
        
        public AxCustomizeCategoriesList() : 
                base("ffe9b76e-00f9-4501-8dc8-cffc13a49d9a")
        {
            // Lets AxHost's about-box request run About, which needs ocx to be attached.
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
                // Before the COM object exists, or while its properties are not valid, the font
                // kept by the base control is returned instead.
                if (((ocx != null) 
                            && this.PropsValid()))
                {
                    return AxHost.GetFontFromIFont(this.ocx.Font);
                }
                return base.Font;
            }
            set
            {
                // The base font is stored first so the value is kept even when no COM object is
                // attached yet; it is pushed to the COM control only once ocx exists.
                base.Font = value;
                if ((ocx != null))
                {
                    this.ocx.Font = ((stdole.IFontDisp)(AxHost.GetIFontFromFont(value)));
                }
            }
        }
        
        /// <summary>
        /// Hidden from the property grid and from designer serialization, so it can only be set in
        /// code at run time after the control is created.
        /// </summary>
        [DispId(1)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.Categories Categories
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Categories", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Categories;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Categories", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.Categories = value;
            }
        }
        
        /// <summary>
        /// Read-only; the selection comes from the COM control.
        /// </summary>
        [DispId(2)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.Category SelectedItem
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
            // Synchronized locks on this instance, so concurrent add and remove calls cannot lose
            // a handler; removing the last handler leaves clickEvent null.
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
        /// Relies on ocx from AttachInterfaces; if ocx is null or the connection fails, the
        /// exception is swallowed and no click events arrive.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxCustomizeCategoriesListEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(QuataRel._ICustomizeCategoriesListEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// If CreateSink failed, cookie is null, and the resulting exception is swallowed here as
        /// well.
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
        /// A failed cast leaves ocx null, so later member calls throw InvalidActiveXStateException
        /// rather than failing here.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((QuataRel.ICustomizeCategoriesList)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Called by the multicaster; does nothing when no handler is attached.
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
    /// Sink object handed to the COM connection point; ClassInterfaceType.None exposes only the
    /// event interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxCustomizeCategoriesListEventMulticaster : QuataRel._ICustomizeCategoriesListEvents
    {
        
        private AxCustomizeCategoriesList parent;
        
        public AxCustomizeCategoriesListEventMulticaster(AxCustomizeCategoriesList parent)
        {
            this.parent = parent;
        }
        
        /// <summary>
        /// Invoked by the COM control; forwards the call with the wrapper as sender and empty event
        /// arguments.
        /// </summary>
        public virtual void Click()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnClickEvent(this.parent, e);
        }
    }
}
