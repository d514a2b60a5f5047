/*
 * Receives custom popup command events through _ICommandCustomPopupEvents and passes each to the
 * delegate stored in its matching public field. A null field makes that event a silent no-op.
 * Assigning a field takes effect on the next call, because the field is read on each event. A
 * field holding a combined delegate invokes every handler in it, in order.
 */
namespace QuataRel
{
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandCustomPopupEvents_SinkHelper : _ICommandCustomPopupEvents
    {
        public _ICommandCustomPopupEvents_ClickEventHandler m_ClickDelegate;
        
        public _ICommandCustomPopupEvents_ContextClickEventHandler m_ContextClickDelegate;
        
        public _ICommandCustomPopupEvents_ShowPopupEventHandler m_ShowPopupDelegate;
        
        public _ICommandCustomPopupEvents_HighlightEventHandler m_HighlightDelegate;
        
        public _ICommandCustomPopupEvents_HidePopupEventHandler m_HidePopupDelegate;
        
        public _ICommandCustomPopupEvents_DblClickEventHandler m_DblClickDelegate;
        
        /// <summary>
        /// Starts at 0 from the constructor; none of the event methods read or change it, so its
        /// value is whatever outside code stores.
        /// </summary>
        public int m_dwCookie;
        
        public void Click()
        {
            if ((this.m_ClickDelegate != null))
            {
                this.m_ClickDelegate();
                return;
            }
        }
        
        /// <summary>
        /// contextType and cancel are forwarded unchanged to the handler, if one is assigned.
        /// </summary>
        public void ContextClick(ContextTypeConstants contextType, EventBoolean cancel)
        {
            if ((this.m_ContextClickDelegate != null))
            {
                this.m_ContextClickDelegate(contextType, cancel);
                return;
            }
        }
        
        public void ShowPopup()
        {
            if ((this.m_ShowPopupDelegate != null))
            {
                this.m_ShowPopupDelegate();
                return;
            }
        }
        
        /// <summary>
        /// The highlight state is passed through as received; this class does not filter or check
        /// it.
        /// </summary>
        public void Highlight(CommandHighlightStateConstants state)
        {
            if ((this.m_HighlightDelegate != null))
            {
                this.m_HighlightDelegate(state);
                return;
            }
        }
        
        public void HidePopup()
        {
            if ((this.m_HidePopupDelegate != null))
            {
                this.m_HidePopupDelegate();
                return;
            }
        }
        
        public void DblClick(EventBoolean cancel)
        {
            if ((this.m_DblClickDelegate != null))
            {
                this.m_DblClickDelegate(cancel);
                return;
            }
        }
        
        /// <summary>
        /// Only code in this assembly can construct the sink; all six delegate fields start null,
        /// so every event is ignored until a handler is assigned.
        /// </summary>
        internal _ICommandCustomPopupEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ClickDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_ShowPopupDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_HidePopupDelegate = null;
            this.m_DblClickDelegate = null;
        }
    }
}
