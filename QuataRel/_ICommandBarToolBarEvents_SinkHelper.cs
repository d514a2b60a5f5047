/*
 * Receives toolbar events through the _ICommandBarToolBarEvents interface and forwards each one to
 * a matching delegate field. Each event method checks its own field and, when it holds a delegate,
 * invokes it with the arguments unchanged. When the field is null, the event is dropped without
 * error. The fields are public, so outside code can assign or replace handlers at any time, and
 * the change applies from the next event. The constructor clears every field, so a new instance
 * forwards nothing until a handler is assigned.
 */
namespace QuataRel
{
    /// <summary>
    /// FHidden marks the type as hidden in the type library, and ClassInterfaceType.None stops a
    /// class interface from being generated, so COM sees only the implemented event interface.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICommandBarToolBarEvents_SinkHelper : _ICommandBarToolBarEvents
    {
        public _ICommandBarToolBarEvents_HidingEventHandler m_HidingDelegate;
        
        public _ICommandBarToolBarEvents_HideEventHandler m_HideDelegate;
        
        public _ICommandBarToolBarEvents_ShowingEventHandler m_ShowingDelegate;
        
        public _ICommandBarToolBarEvents_ShowEventHandler m_ShowDelegate;
        
        public _ICommandBarToolBarEvents_ContextClickEventHandler m_ContextClickDelegate;
        
        public _ICommandBarToolBarEvents_DockEventHandler m_DockDelegate;
        
        public _ICommandBarToolBarEvents_FloatEventHandler m_FloatDelegate;
        
        public _ICommandBarToolBarEvents_DblClickEventHandler m_DblClickDelegate;
        
        /// <summary>
        /// Public integer that outside code can store and read; the constructor starts it at 0, and
        /// none of the event methods read or change it.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// The reason and cancel arguments go straight to the handler as received; with no handler
        /// assigned, they are left untouched.
        /// </summary>
        public void Hiding(VisibleStateChangedConstants reason, EventBoolean cancel)
        {
            if ((this.m_HidingDelegate != null))
            {
                this.m_HidingDelegate(reason, cancel);
                return;
            }
        }
        
        public void Hide(VisibleStateChangedConstants reason)
        {
            if ((this.m_HideDelegate != null))
            {
                this.m_HideDelegate(reason);
                return;
            }
        }
        
        public void Showing(VisibleStateChangedConstants reason, EventBoolean cancel)
        {
            if ((this.m_ShowingDelegate != null))
            {
                this.m_ShowingDelegate(reason, cancel);
                return;
            }
        }
        
        public void Show(VisibleStateChangedConstants reason)
        {
            if ((this.m_ShowDelegate != null))
            {
                this.m_ShowDelegate(reason);
                return;
            }
        }
        
        public void ContextClick(ContextTypeConstants contextType, EventBoolean cancel)
        {
            if ((this.m_ContextClickDelegate != null))
            {
                this.m_ContextClickDelegate(contextType, cancel);
                return;
            }
        }
        
        public void Dock()
        {
            if ((this.m_DockDelegate != null))
            {
                this.m_DockDelegate();
                return;
            }
        }
        
        public void Float()
        {
            if ((this.m_FloatDelegate != null))
            {
                this.m_FloatDelegate();
                return;
            }
        }
        
        /// <summary>
        /// Like the other event methods, this one reads the field on each call, so a handler
        /// assigned after construction is picked up on the next double-click.
        /// </summary>
        public void DblClick(EventBoolean cancel)
        {
            if ((this.m_DblClickDelegate != null))
            {
                this.m_DblClickDelegate(cancel);
                return;
            }
        }
        
        /// <summary>
        /// Internal, so only code in this assembly can create the sink; every delegate starts null,
        /// meaning no event is forwarded until a field is set.
        /// </summary>
        internal _ICommandBarToolBarEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_HidingDelegate = null;
            this.m_HideDelegate = null;
            this.m_ShowingDelegate = null;
            this.m_ShowDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_DockDelegate = null;
            this.m_FloatDelegate = null;
            this.m_DblClickDelegate = null;
        }
    }
}
