#pragma warning disable 1591

namespace AxQuataRel
{


    /// <summary>
    /// Support class for the AxHost.CreateWrapperOCX() method.  Do not
    /// modify the contents of this class with the code editor.
    /// </summary>
    [System.ComponentModel.DefaultEventAttribute("Change")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{b001d8ea-1a81-42f6-98f6-21c38349fddf}")]
    public class AxCustomizeImageEdit : System.Windows.Forms.AxHost
    {
        
        /// <summary>
        /// Set only by AttachInterfaces and null until then, or for good if the cast there fails.
        /// Every member below tests it first and throws InvalidActiveXStateException, naming the
        /// member and whether a get, a set or a method call was attempted.
        /// </summary>
        private QuataRel.ICustomizeImageEdit ocx;
        /// <summary>
        /// Holds the sink object that COM calls back into, so it stays referenced for as long as
        /// the wrapper holds this field.
        /// </summary>
        private AxCustomizeImageEditEventMulticaster eventMulticaster;
        /// <summary>
        /// Created in CreateSink and used by DetachSink to disconnect. It stays null if CreateSink
        /// threw before the assignment.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// The CLSID string passed to the base class is the same one given in ClsidAttribute, and
        /// AxHost uses it to create the COM object.
        /// </summary>
        public AxCustomizeImageEdit() : 
                base("b001d8ea-1a81-42f6-98f6-21c38349fddf")
        {
            // Registers About as the AxHost about-box handler, so the host's about-box action
            // forwards to the control's own About.
            SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(About));
        }
        
        /// <summary>
        /// Browsable(false) hides the property from the property grid, and Hidden keeps the
        /// designer from writing it into generated initialization code. DispId 2 binds it to the
        /// COM member with that dispatch id.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(2)]
        public virtual System.Drawing.Image Picture
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Picture", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // The COM side holds an IPictureDisp, and AxHost converts it into a
                // System.Drawing.Image on every read.
                return ((System.Drawing.Image)(System.Windows.Forms.AxHost.GetPictureFromIPicture(this.ocx.Picture)));
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Picture", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The assigned Image is converted into a new IPictureDisp before it is handed to
                // the control.
                this.ocx.Picture = ((stdole.IPictureDisp)(System.Windows.Forms.AxHost.GetIPictureFromPicture(value)));
            }
        }
        
        /// <summary>
        /// Works the same way as Picture, including both conversions, but targets dispatch id 3.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(3)]
        public virtual System.Drawing.Image Mask
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Mask", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ((System.Drawing.Image)(System.Windows.Forms.AxHost.GetPictureFromIPicture(this.ocx.Mask)));
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Mask", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Mask = ((stdole.IPictureDisp)(System.Windows.Forms.AxHost.GetIPictureFromPicture(value)));
            }
        }
        
        /// <summary>
        /// ComAliasName records that the COM property is a System.UInt32 OLE color, which is why
        /// both accessors convert the value.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(4)]
        public virtual System.Drawing.Color Color
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Color", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Turns the OLE color value from the control into a System.Drawing.Color.
                return System.Windows.Forms.AxHost.GetColorFromOleColor(this.ocx.Color);
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Color", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Turns the Color back into the unsigned OLE representation the control stores.
                this.ocx.Color = System.Windows.Forms.AxHost.GetOleColorFromColor(value);
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(5)]
        public virtual bool ShowGrid
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowGrid", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowGrid;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowGrid", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowGrid = value;
            }
        }
        
        /// <summary>
        /// Like the other three Can properties below (dispatch ids 12 to 14), this one has only a
        /// getter, so the value can be read but never assigned from .NET.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(11)]
        public virtual bool CanShiftLeft
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanShiftLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanShiftLeft;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(12)]
        public virtual bool CanShiftUp
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanShiftUp", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanShiftUp;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(13)]
        public virtual bool CanShiftRight
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanShiftRight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanShiftRight;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(14)]
        public virtual bool CanShiftDown
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanShiftDown", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CanShiftDown;
            }
        }
        
        /// <summary>
        /// Read-only and hidden from the property grid; the value comes straight from the control
        /// on each read.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(15)]
        public virtual bool Changed
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Changed", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Changed;
            }
        }
        
        /// <summary>
        /// The COM object is passed through with no conversion, unlike Picture and Mask.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(1)]
        public virtual QuataRel.CommandBarControl Control
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Control", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Control;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Control", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Control = value;
            }
        }
        
        /// <summary>
        /// Raised only through RaiseOnChange, which the multicaster calls when the COM control
        /// fires its Change callback. DefaultEventAttribute names it as the designer's default
        /// event.
        /// </summary>
        public event System.EventHandler Change;
        
        /// <summary>
        /// Declared virtual rather than override, so this hides the base Control.Refresh. A call
        /// made through a Control-typed reference reaches the base method, not this forwarding one.
        /// </summary>
        public virtual void Refresh()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Refresh", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Refresh();
        }
        
        public virtual void Clear()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Clear();
        }
        
        public virtual void ShiftLeft()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShiftLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShiftLeft();
        }
        
        public virtual void ShiftUp()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShiftUp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShiftUp();
        }
        
        public virtual void ShiftRight()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShiftRight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShiftRight();
        }
        
        public virtual void ShiftDown()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShiftDown", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShiftDown();
        }
        
        public virtual void ApplyChanges()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ApplyChanges", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ApplyChanges();
        }
        
        public virtual void DiscardChanges()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DiscardChanges", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DiscardChanges();
        }
        
        /// <summary>
        /// Also reached through the delegate registered in the constructor.
        /// </summary>
        public virtual void About()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("About", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.About();
        }
        
        /// <summary>
        /// AxHost invokes this to connect events. It relies on ocx having been set by
        /// AttachInterfaces, because ocx is the connection source.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxCustomizeImageEditEventMulticaster(this);
                // The cookie subscribes the multicaster to _ICustomizeImageEditEvents on the
                // control. Any exception is swallowed, so a failed connection leaves the control
                // working but Change is never raised.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(QuataRel._ICustomizeImageEditEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Mirrors CreateSink when AxHost tears down events.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                // If CreateSink failed, cookie is null and this throws. The empty catch absorbs
                // that along with any disconnect error.
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Called by AxHost once the COM object exists. Every forwarding member depends on the ocx
        /// it sets.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // If the object does not support the interface, the cast throws, the catch leaves
                // ocx null, and later calls fail with InvalidActiveXStateException.
                this.ocx = ((QuataRel.ICustomizeImageEdit)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Does nothing when no handler is attached; otherwise all handlers run in subscription
        /// order with the given sender and arguments.
        /// </summary>
        internal void RaiseOnChange(object sender, System.EventArgs e)
        {
            if (Change != null)
            {
                Change(sender, e);
            }
        }
    }
    
    /// <summary>
    /// ClassInterfaceType.None stops COM from seeing a generated class interface, so the control
    /// only sees the _ICustomizeImageEditEvents methods this class implements.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxCustomizeImageEditEventMulticaster : QuataRel._ICustomizeImageEditEvents
    {
        
        /// <summary>
        /// Back-reference used to reach RaiseOnChange and to serve as the event sender.
        /// </summary>
        private AxCustomizeImageEdit parent;
        
        public AxCustomizeImageEditEventMulticaster(AxCustomizeImageEdit parent)
        {
            this.parent = parent;
        }
        
        /// <summary>
        /// Invoked by the COM control through the connection point set up in CreateSink.
        /// </summary>
        public virtual void Change()
        {
            System.EventArgs e = new System.EventArgs();
            // Passes the parent as sender, so Change handlers receive the AxCustomizeImageEdit
            // wrapper, not this sink, along with a new EventArgs on each call.
            this.parent.RaiseOnChange(this.parent, e);
        }
    }
}
