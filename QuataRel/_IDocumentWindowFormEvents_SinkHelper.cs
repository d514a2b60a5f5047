/*
 * Receives the fifteen callbacks of _IDocumentWindowFormEvents from a COM source and forwards each
 * one to its matching public delegate field, or ignores it when that field is null. Whoever
 * advises a sink sets the delegates it needs and stores the Advise cookie in m_dwCookie so the
 * sink can later be unadvised.
 */
namespace QuataRel
{
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security.Permissions;

    /// <summary>
    /// With no class interface, COM sees the sink only as _IDocumentWindowFormEvents, and the type
    /// is flagged hidden in the type library.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    public sealed class _IDocumentWindowFormEvents_SinkHelper : _IDocumentWindowFormEvents
    {
        /// <summary>
        /// Each field backs one callback below. A null field turns that callback into a no-op, so a
        /// sink can listen to any subset of the events.
        /// </summary>
        public _IDocumentWindowFormEvents_HidingEventHandler m_HidingDelegate;
        public _IDocumentWindowFormEvents_HideEventHandler m_HideDelegate;
        public _IDocumentWindowFormEvents_ActivateEventHandler m_ActivateDelegate;
        public _IDocumentWindowFormEvents_DeactivateEventHandler m_DeactivateDelegate;
        public _IDocumentWindowFormEvents_ShowingEventHandler m_ShowingDelegate;
        public _IDocumentWindowFormEvents_ShowEventHandler m_ShowDelegate;
        public _IDocumentWindowFormEvents_ScrollVerticalEventHandler m_ScrollVerticalDelegate;
        public _IDocumentWindowFormEvents_ScrollHorizontalEventHandler m_ScrollHorizontalDelegate;
        public _IDocumentWindowFormEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _IDocumentWindowFormEvents_EnterFocusEventHandler m_EnterFocusDelegate;
        public _IDocumentWindowFormEvents_ExitFocusEventHandler m_ExitFocusDelegate;
        public _IDocumentWindowFormEvents_ResizeEventHandler m_ResizeDelegate;
        public _IDocumentWindowFormEvents_DblClickEventHandler m_DblClickDelegate;
        public _IDocumentWindowFormEvents_BeforeResizeEventHandler m_BeforeResizeDelegate;
        public _IDocumentWindowFormEvents_AfterResizeEventHandler m_AfterResizeDelegate;
        /// <summary>
        /// Connection cookie from Advise, kept so this exact sink can later be passed to Unadvise.
        /// It stays zero until set.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Passes the cancel object straight to the handler together with the new visibility state.
        /// The sink itself never reads or changes it.
        /// </summary>
        public void Hiding(VisibleStateChangedConstants state, EventBoolean cancel)
        {
            if (m_HidingDelegate != null) m_HidingDelegate(state, cancel);
        }

        public void Hide(VisibleStateChangedConstants state)
        {
            if (m_HideDelegate != null) m_HideDelegate(state);
        }

        public void Activate()
        {
            if (m_ActivateDelegate != null) m_ActivateDelegate();
        }

        public void Deactivate()
        {
            if (m_DeactivateDelegate != null) m_DeactivateDelegate();
        }

        /// <summary>
        /// Same forwarding as Hiding, for the showing transition.
        /// </summary>
        public void Showing(VisibleStateChangedConstants state, EventBoolean cancel)
        {
            if (m_ShowingDelegate != null) m_ShowingDelegate(state, cancel);
        }

        public void Show(VisibleStateChangedConstants state)
        {
            if (m_ShowDelegate != null) m_ShowDelegate(state);
        }

        public void ScrollVertical()
        {
            if (m_ScrollVerticalDelegate != null) m_ScrollVerticalDelegate();
        }

        public void ScrollHorizontal()
        {
            if (m_ScrollHorizontalDelegate != null) m_ScrollHorizontalDelegate();
        }

        /// <summary>
        /// Forwards hit test, context type and cancel to the handler unchanged and in the same
        /// order.
        /// </summary>
        public void ContextClick(DocumentWindowHitTestConstants hitTest, ContextTypeConstants contextType, EventBoolean cancel)
        {
            if (m_ContextClickDelegate != null) m_ContextClickDelegate(hitTest, contextType, cancel);
        }

        public void EnterFocus()
        {
            if (m_EnterFocusDelegate != null) m_EnterFocusDelegate();
        }

        public void ExitFocus()
        {
            if (m_ExitFocusDelegate != null) m_ExitFocusDelegate();
        }

        public void Resize()
        {
            if (m_ResizeDelegate != null) m_ResizeDelegate();
        }

        /// <summary>
        /// Forwards the hit test and cancel object unchanged, like ContextClick but without a
        /// context type.
        /// </summary>
        public void DblClick(DocumentWindowHitTestConstants hitTest, EventBoolean cancel)
        {
            if (m_DblClickDelegate != null) m_DblClickDelegate(hitTest, cancel);
        }

        public void BeforeResize()
        {
            if (m_BeforeResizeDelegate != null) m_BeforeResizeDelegate();
        }

        public void AfterResize()
        {
            if (m_AfterResizeDelegate != null) m_AfterResizeDelegate();
        }

        /// <summary>
        /// All fifteen delegates start null and the cookie zero, the same as the field defaults, so
        /// a new sink ignores every event until a delegate is assigned.
        /// </summary>
        internal _IDocumentWindowFormEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_HidingDelegate = null;
            m_HideDelegate = null;
            m_ActivateDelegate = null;
            m_DeactivateDelegate = null;
            m_ShowingDelegate = null;
            m_ShowDelegate = null;
            m_ScrollVerticalDelegate = null;
            m_ScrollHorizontalDelegate = null;
            m_ContextClickDelegate = null;
            m_EnterFocusDelegate = null;
            m_ExitFocusDelegate = null;
            m_ResizeDelegate = null;
            m_DblClickDelegate = null;
            m_BeforeResizeDelegate = null;
            m_AfterResizeDelegate = null;
        }
    }
}
