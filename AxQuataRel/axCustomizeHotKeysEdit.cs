/*
 * Hosts, in Windows Forms, a COM control that holds a key code with modifier keys. It exposes an
 * AllowUnmodifiedKeys flag, the current key code, modifiers and text, an Assign method and a
 * Change event. AttachInterfaces stores the COM interface in ocx after AxHost creates the object.
 * Each member forwards to ocx and throws InvalidActiveXStateException while ocx is null, except
 * Font, which falls back to the base control. Key code and modifiers are read-only here and can be
 * set only through Assign, which takes both together. CreateSink connects a multicaster so the COM
 * Change notification reaches RaiseOnChange and the Change subscribers; DetachSink disconnects it.
 */
namespace AxQuataRel
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    
    
    [DefaultEvent("Change")]
    [AxHost.ClsidAttribute("{3975bffe-de28-42da-9e0b-94ebbc48f395}")]
    [DesignTimeVisible(true)]
    public class AxCustomizeHotKeysEdit : AxHost
    {
        
        /// <summary>
        /// Null until AttachInterfaces casts the COM object, and it stays null if that cast fails.
        /// </summary>
        private QuataRel.ICustomizeHotKeysEdit ocx;
        
        private AxCustomizeHotKeysEditEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Connection created in CreateSink and released in DetachSink.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Change subscribers; null when there are none.
        /// </summary>
        private System.EventHandler changeEvent;
        
        public AxCustomizeHotKeysEdit() : 
                base("3975bffe-de28-42da-9e0b-94ebbc48f395")
        {
            // AxHost's about box calls About, which throws if ocx is not attached.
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
                // Uses the COM font only when ocx exists and PropsValid reports valid properties;
                // otherwise it returns the base font.
                if (((ocx != null) 
                            && this.PropsValid()))
                {
                    return AxHost.GetFontFromIFont(this.ocx.Font);
                }
                return base.Font;
            }
            set
            {
                // Kept on the base control first so the value is not lost before the COM object
                // exists.
                base.Font = value;
                if ((ocx != null))
                {
                    this.ocx.Font = ((stdole.IFontDisp)(AxHost.GetIFontFromFont(value)));
                }
            }
        }
        
        /// <summary>
        /// Hidden from designer serialization, so it is not written as a property assignment in
        /// designer code.
        /// </summary>
        [DispId(1)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AllowUnmodifiedKeys
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("AllowUnmodifiedKeys", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.AllowUnmodifiedKeys;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("AllowUnmodifiedKeys", AxHost.ActiveXInvokeKind.PropertySet);
                }
                ocx.AllowUnmodifiedKeys = value;
            }
        }
        
        /// <summary>
        /// Read-only; it pairs with KeyModifiers, and Assign is used to change both.
        /// </summary>
        [DispId(2)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.HotKeyCodeConstants KeyCode
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("KeyCode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.KeyCode;
            }
        }
        
        [DispId(3)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual QuataRel.HotKeyModifierConstants KeyModifiers
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("KeyModifiers", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.KeyModifiers;
            }
        }
        
        /// <summary>
        /// Named CtlText because Control already has a Text property; it reads the COM control's
        /// Text and cannot be set here.
        /// </summary>
        [DispId(4)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string CtlText
        {
            get
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CtlText", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.Text;
            }
        }
        
        /// <summary>
        /// The add and remove accessors are synchronized on the instance.
        /// </summary>
        public event System.EventHandler Change
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.changeEvent = ((System.EventHandler)(System.Delegate.Combine(this.changeEvent, value)));
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.changeEvent = ((System.EventHandler)(System.Delegate.Remove(this.changeEvent, value)));
            }
        }
        
        /// <summary>
        /// Takes the modifiers first and then the key code, and passes both straight to the COM
        /// control.
        /// </summary>
        public virtual void Assign(QuataRel.HotKeyModifierConstants keyModifiers, QuataRel.HotKeyCodeConstants keyCode)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Assign", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Assign(keyModifiers, keyCode);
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
        /// Needs ocx from AttachInterfaces; a failure is swallowed, and then no Change
        /// notifications arrive.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxCustomizeHotKeysEditEventMulticaster(this);
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(QuataRel._ICustomizeHotKeysEditEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Exceptions are swallowed, including the one from a null cookie when CreateSink failed.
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
        /// Cast failures are swallowed, which leaves ocx null.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((QuataRel.ICustomizeHotKeysEdit)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Called by the multicaster; it is skipped when nobody has subscribed.
        /// </summary>
        internal void RaiseOnChange(object sender, System.EventArgs e)
        {
            if ((this.changeEvent != null))
            {
                this.changeEvent(sender, e);
            }
        }
    }
    
    /// <summary>
    /// COM event sink for one wrapper; it exposes only the event interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxCustomizeHotKeysEditEventMulticaster : QuataRel._ICustomizeHotKeysEditEvents
    {
        
        private AxCustomizeHotKeysEdit parent;
        
        public AxCustomizeHotKeysEditEventMulticaster(AxCustomizeHotKeysEdit parent)
        {
            this.parent = parent;
        }
        
        /// <summary>
        /// Called by the COM control when it reports a change; forwards the call with the wrapper
        /// as sender.
        /// </summary>
        public virtual void Change()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnChange(this.parent, e);
        }
    }
}
