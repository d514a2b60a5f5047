/*
 * Bridges COM connection-point events to .NET delegates. Each sink helper implements an outgoing
 * event interface and forwards every incoming call to the matching delegate field, if that field
 * is set. Each event provider wraps an object cast to IConnectionPointContainer. On the first
 * handler it looks up one connection point, then advises a fresh sink helper per handler and keeps
 * those helpers in a list. Removing a handler unadvises its sink by cookie; removing the last one
 * or calling Dispose releases the connection point. A later add starts the lookup again, and all
 * list and connection-point changes happen under a lock on the provider.
 */
namespace QuataRel
{
    /// <summary>
    /// ClassInterface None keeps COM from seeing a class interface, so callers reach this sink only
    /// through the event interface it implements; FHidden marks the type hidden in the type
    /// library.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandBarPopupMenuBarEvents_SinkHelper : global::QuataRel._ICommandBarPopupMenuBarEvents
    {
        /// <summary>
        /// Called by the event source through the connection point and forwards Context and
        /// EventRetValue unchanged to the stored handler.
        /// </summary>
        public void ContextClick(global::QuataRel.ContextTypeConstants Context, global::QuataRel.EventBoolean EventRetValue)
        {
            // The delegate is assigned only after Advise returns, so a call that arrives in that
            // gap, or on a sink whose delegate was never set, is dropped instead of throwing.
            if (this.m_ContextClickDelegate != null)
            {
                this.m_ContextClickDelegate(Context, EventRetValue);
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly, such as the event provider, creates sinks; each
        /// one starts with no handler and a zero cookie until Advise fills it in.
        /// </summary>
        internal _ICommandBarPopupMenuBarEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ContextClickDelegate = null;
        }

        /// <summary>
        /// The handler for this single subscription; the provider's remove accessor compares it
        /// with Equals to find the sink to unadvise.
        /// </summary>
        public _ICommandBarPopupMenuBarEvents_ContextClickEventHandler m_ContextClickDelegate;

        /// <summary>
        /// The cookie returned by IConnectionPoint.Advise for this sink, later passed to Unadvise
        /// to disconnect exactly this sink.
        /// </summary>
        public int m_dwCookie;
    }
    /// <summary>
    /// Receives the full set of dock-window events; each method forwards to its own delegate field
    /// and does nothing when that field is null, so one instance can serve a single handler while
    /// ignoring the rest.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IDockWindowFormEvents_SinkHelper : global::QuataRel._IDockWindowFormEvents
    {
        /// <summary>
        /// Forwards the visible-state value and the shared EventRetValue object, so the handler
        /// receives the same object the source passed in.
        /// </summary>
        public void Hiding(global::QuataRel.VisibleStateChangedConstants VisibleState, global::QuataRel.EventBoolean EventRetValue)
        {
            if (this.m_HidingDelegate != null)
            {
                this.m_HidingDelegate(VisibleState, EventRetValue);
            }
        }

        /// <summary>
        /// Unlike Hiding, this call carries no EventRetValue, so the handler only receives the new
        /// visible state.
        /// </summary>
        public void Hide(global::QuataRel.VisibleStateChangedConstants VisibleState)
        {
            if (this.m_HideDelegate != null)
            {
                this.m_HideDelegate(VisibleState);
            }
        }

        /// <summary>
        /// Parameterless events such as this one simply invoke the delegate when it is present.
        /// </summary>
        public void Activate()
        {
            if (this.m_ActivateDelegate != null)
            {
                this.m_ActivateDelegate();
            }
        }

        public void Deactivate()
        {
            if (this.m_DeactivateDelegate != null)
            {
                this.m_DeactivateDelegate();
            }
        }

        public void Showing(global::QuataRel.VisibleStateChangedConstants VisibleState, global::QuataRel.EventBoolean EventRetValue)
        {
            if (this.m_ShowingDelegate != null)
            {
                this.m_ShowingDelegate(VisibleState, EventRetValue);
            }
        }

        public void Show(global::QuataRel.VisibleStateChangedConstants VisibleState)
        {
            if (this.m_ShowDelegate != null)
            {
                this.m_ShowDelegate(VisibleState);
            }
        }

        public void ScrollVertical()
        {
            if (this.m_ScrollVerticalDelegate != null)
            {
                this.m_ScrollVerticalDelegate();
            }
        }

        public void ScrollHorizontal()
        {
            if (this.m_ScrollHorizontalDelegate != null)
            {
                this.m_ScrollHorizontalDelegate();
            }
        }

        /// <summary>
        /// Passes three arguments through in the same order the source supplied them: hit-test
        /// area, context type, then the EventRetValue object.
        /// </summary>
        public void ContextClick(global::QuataRel.DockWindowHitTestConstants WindowHitTest, global::QuataRel.ContextTypeConstants Context, global::QuataRel.EventBoolean EventRetValue)
        {
            if (this.m_ContextClickDelegate != null)
            {
                this.m_ContextClickDelegate(WindowHitTest, Context, EventRetValue);
            }
        }

        public void EnterFocus()
        {
            if (this.m_EnterFocusDelegate != null)
            {
                this.m_EnterFocusDelegate();
            }
        }

        public void ExitFocus()
        {
            if (this.m_ExitFocusDelegate != null)
            {
                this.m_ExitFocusDelegate();
            }
        }

        public void Resize()
        {
            if (this.m_ResizeDelegate != null)
            {
                this.m_ResizeDelegate();
            }
        }

        public void Dock()
        {
            if (this.m_DockDelegate != null)
            {
                this.m_DockDelegate();
            }
        }

        public void Float()
        {
            if (this.m_FloatDelegate != null)
            {
                this.m_FloatDelegate();
            }
        }

        public void Collapse()
        {
            if (this.m_CollapseDelegate != null)
            {
                this.m_CollapseDelegate();
            }
        }

        public void Expand()
        {
            if (this.m_ExpandDelegate != null)
            {
                this.m_ExpandDelegate();
            }
        }

        /// <summary>
        /// Forwards the hit-test area with the EventRetValue object; no context type is passed
        /// here, unlike ContextClick.
        /// </summary>
        public void DblClick(global::QuataRel.DockWindowHitTestConstants WindowHitTest, global::QuataRel.EventBoolean EventRetValue)
        {
            if (this.m_DblClickDelegate != null)
            {
                this.m_DblClickDelegate(WindowHitTest, EventRetValue);
            }
        }

        /// <summary>
        /// BeforeResize and AfterResize are separate calls from Resize, each with its own delegate
        /// field, so a handler added for one is not run for the others.
        /// </summary>
        public void BeforeResize()
        {
            if (this.m_BeforeResizeDelegate != null)
            {
                this.m_BeforeResizeDelegate();
            }
        }

        public void AfterResize()
        {
            if (this.m_AfterResizeDelegate != null)
            {
                this.m_AfterResizeDelegate();
            }
        }

        /// <summary>
        /// All nineteen delegate fields start null, so until a handler is stored in one of them
        /// every incoming event is a no-op.
        /// </summary>
        internal _IDockWindowFormEvents_SinkHelper()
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
            m_DockDelegate = null;
            m_FloatDelegate = null;
            m_CollapseDelegate = null;
            m_ExpandDelegate = null;
            m_DblClickDelegate = null;
            m_BeforeResizeDelegate = null;
            m_AfterResizeDelegate = null;
        }

        /// <summary>
        /// One delegate field per event method; these fields are public, so the owning code assigns
        /// the handler directly after advising the sink.
        /// </summary>
        public _IDockWindowFormEvents_HidingEventHandler m_HidingDelegate;

        public _IDockWindowFormEvents_HideEventHandler m_HideDelegate;

        public _IDockWindowFormEvents_ActivateEventHandler m_ActivateDelegate;

        public _IDockWindowFormEvents_DeactivateEventHandler m_DeactivateDelegate;

        public _IDockWindowFormEvents_ShowingEventHandler m_ShowingDelegate;

        public _IDockWindowFormEvents_ShowEventHandler m_ShowDelegate;

        public _IDockWindowFormEvents_ScrollVerticalEventHandler m_ScrollVerticalDelegate;

        public _IDockWindowFormEvents_ScrollHorizontalEventHandler m_ScrollHorizontalDelegate;

        public _IDockWindowFormEvents_ContextClickEventHandler m_ContextClickDelegate;

        public _IDockWindowFormEvents_EnterFocusEventHandler m_EnterFocusDelegate;

        public _IDockWindowFormEvents_ExitFocusEventHandler m_ExitFocusDelegate;

        public _IDockWindowFormEvents_ResizeEventHandler m_ResizeDelegate;

        public _IDockWindowFormEvents_DockEventHandler m_DockDelegate;

        public _IDockWindowFormEvents_FloatEventHandler m_FloatDelegate;

        public _IDockWindowFormEvents_CollapseEventHandler m_CollapseDelegate;

        public _IDockWindowFormEvents_ExpandEventHandler m_ExpandDelegate;

        public _IDockWindowFormEvents_DblClickEventHandler m_DblClickDelegate;

        public _IDockWindowFormEvents_BeforeResizeEventHandler m_BeforeResizeDelegate;

        public _IDockWindowFormEvents_AfterResizeEventHandler m_AfterResizeDelegate;

        /// <summary>
        /// Holds the Advise cookie needed to unadvise this sink; zero until Advise sets it.
        /// </summary>
        public int m_dwCookie;
    }
    internal sealed partial class _ICommandBarPopupMenuBarEvents_EventProvider : global::QuataRel._ICommandBarPopupMenuBarEvents_Event, global::System.IDisposable
    {
        /// <summary>
        /// Looks up the connection point on first use and creates an empty sink list; the add
        /// accessors call it whenever m_ConnectionPoint is null, including after a release.
        /// </summary>
        private void Init()
        {
            global::System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = null;
            // The interface identifier of the outgoing event interface is built from this fixed
            // 16-byte array and passed by reference to FindConnectionPoint.
            global::System.Guid tmpIID = new global::System.Guid(new byte[] { 60, 198, 47, 181, 54, 133, 53, 66, 184, 10, 3, 184, 13, 68, 53, 23 });
            // Asks the wrapped container for the connection point of that interface; every later
            // Advise and Unadvise goes through the result.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = (global::System.Runtime.InteropServices.ComTypes.IConnectionPoint)tmpConnectionPoint;
            // A new list replaces any earlier one, which matters after the previous connection
            // point was released and the list set to null.
            m_aEventSinkHelpers = new global::System.Collections.ArrayList();
        }

        /// <summary>
        /// Each add creates its own sink, so subscribing the same handler twice gives two sinks,
        /// two cookies and two calls per event.
        /// </summary>
        public event _ICommandBarPopupMenuBarEvents_ContextClickEventHandler ContextClick
        {
            add
            {
                // Locks on the provider itself so that adds, removes and Dispose on one provider
                // never interleave while the list and connection point change.
                lock (this)
                {
                    // A null connection point means nothing is subscribed yet or everything was
                    // released, so the lookup is done again here.
                    if (m_ConnectionPoint == null)
                        Init();
                    _ICommandBarPopupMenuBarEvents_SinkHelper eventSinkHelper = new _ICommandBarPopupMenuBarEvents_SinkHelper();
                    // Advise writes the cookie straight into the sink's public field through the
                    // out argument, so the sink carries its own cookie for later removal.
                    m_ConnectionPoint.Advise(eventSinkHelper, out eventSinkHelper.m_dwCookie);
                    eventSinkHelper.m_ContextClickDelegate = value;
                    // The list keeps the sink reachable from .NET and lets remove and Dispose find
                    // its cookie.
                    m_aEventSinkHelpers.Add(eventSinkHelper);
                }
            }
            // Removes only the first sink whose handler equals value; if no sink matches, nothing
            // changes.
            remove
            {
                lock (this)
                {
                    // A null list means no sinks are advised, so removing then does nothing.
                    if (m_aEventSinkHelpers != null)
                    {
                        // The count is read before any removal; it controls both the loop bound
                        // and the release test below.
                        int cnt = m_aEventSinkHelpers.Count;
                        for (int index = 0; index < cnt; index++)
                        {
                            _ICommandBarPopupMenuBarEvents_SinkHelper eventSinkHelper = 
                                (_ICommandBarPopupMenuBarEvents_SinkHelper)m_aEventSinkHelpers[index];
                            // Delegate Equals compares target and method, so a new delegate built
                            // from the same method on the same object still matches the stored
                            // one.
                            if (eventSinkHelper.m_ContextClickDelegate != null &&
                                    eventSinkHelper.m_ContextClickDelegate.Equals(value))
                            {
                                // The sink leaves the list first, then its cookie is unadvised so
                                // the source stops calling it.
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                                // cnt is the size before removal, so cnt <= 1 means the list is
                                // now empty; for example, with two handlers cnt is 2 and the
                                // connection point stays, while removing the last one takes cnt 1
                                // and releases it.
                                if (cnt <= 1)
                                {
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                // Stops after the first match, which also keeps the loop from
                                // reading past the shortened list.
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Only stores the container; no connection point is looked up until the first handler is
        /// added. A container that does not implement IConnectionPointContainer makes this cast
        /// throw InvalidCastException.
        /// </summary>
        public _ICommandBarPopupMenuBarEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Unadvises every sink and releases the connection point.
            UnadviseAllSinks();
            // Tells the garbage collector not to run a finalizer for this object, since the sinks
            // have already been unadvised.
            global::System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Does nothing when the connection point is already null, so calling Dispose twice, or on
        /// a provider that never had a handler, is harmless.
        /// </summary>
        private void UnadviseAllSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // Every sink still in the list is unadvised by its own cookie before the
                    // shared connection point is released.
                    foreach (_ICommandBarPopupMenuBarEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    // Releases this wrapper's reference to the COM connection point once no sinks
                    // remain advised.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    // Clearing both fields returns the provider to its starting state, so a later
                    // add runs Init again.
                    m_aEventSinkHelpers = null;
                }
            }
        }

        /// <summary>
        /// Set only in the constructor and used by Init each time a connection point has to be
        /// found.
        /// </summary>
        private global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Null until the first add and again after the last remove or Dispose; add, remove and
        /// Dispose all test it.
        /// </summary>
        private global::System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Holds one sink per added handler, in subscription order; it is null whenever the
        /// connection point is null.
        /// </summary>
        private global::System.Collections.ArrayList m_aEventSinkHelpers;
    }
    internal sealed partial class _ICommandSplitCustomPopupEvents_EventProvider : global::QuataRel._ICommandSplitCustomPopupEvents_Event, global::System.IDisposable
    {
        /// <summary>
        /// Works the same way as the other provider's Init, but uses a different interface
        /// identifier, so it binds to the split-popup event interface.
        /// </summary>
        private void Init()
        {
            global::System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = null;
            // Fixed 16-byte interface identifier for the split-popup events, used only in the
            // lookup below.
            global::System.Guid tmpIID = new global::System.Guid(new byte[] { 85, 131, 191, 81, 18, 175, 186, 65, 164, 83, 244, 151, 136, 239, 146, 77 });
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = (global::System.Runtime.InteropServices.ComTypes.IConnectionPoint)tmpConnectionPoint;
            m_aEventSinkHelpers = new global::System.Collections.ArrayList();
        }

        /// <summary>
        /// All six events on this provider share one connection point and one sink list; each add
        /// advises a separate sink that has only one delegate field set.
        /// </summary>
        public event _ICommandSplitCustomPopupEvents_ClickEventHandler Click
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null)
                        Init();
                    _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                    // Once advised, a sink receives every split-popup event from the source but
                    // forwards only the kind whose delegate field was set.
                    m_ConnectionPoint.Advise(eventSinkHelper, out eventSinkHelper.m_dwCookie);
                    // Only m_ClickDelegate is set, so this sink ignores ContextClick, ShowPopup
                    // and the other events that reach it.
                    eventSinkHelper.m_ClickDelegate = value;
                    m_aEventSinkHelpers.Add(eventSinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        // Counted across all event kinds, so removing the last Click handler keeps
                        // the connection point while any handler of another kind remains.
                        int cnt = m_aEventSinkHelpers.Count;
                        for (int index = 0; index < cnt; index++)
                        {
                            _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = 
                                (_ICommandSplitCustomPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
                            // Sinks created for other events have a null m_ClickDelegate and are
                            // skipped by this test.
                            if (eventSinkHelper.m_ClickDelegate != null &&
                                    eventSinkHelper.m_ClickDelegate.Equals(value))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                                // Releases only when this sink was the last one of any kind in the
                                // list.
                                if (cnt <= 1)
                                {
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same add and remove flow as Click, keyed on m_ContextClickDelegate instead.
        /// </summary>
        public event _ICommandSplitCustomPopupEvents_ContextClickEventHandler ContextClick
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null)
                        Init();
                    _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                    m_ConnectionPoint.Advise(eventSinkHelper, out eventSinkHelper.m_dwCookie);
                    // Assigned after Advise, so a ContextClick arriving in between hits a null
                    // delegate and is dropped by the sink.
                    eventSinkHelper.m_ContextClickDelegate = value;
                    m_aEventSinkHelpers.Add(eventSinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    // A null list here can also follow Dispose, in which case removing a handler
                    // does nothing.
                    if (m_aEventSinkHelpers != null)
                    {
                        int cnt = m_aEventSinkHelpers.Count;
                        for (int index = 0; index < cnt; index++)
                        {
                            _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = 
                                (_ICommandSplitCustomPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
                            if (eventSinkHelper.m_ContextClickDelegate != null &&
                                    eventSinkHelper.m_ContextClickDelegate.Equals(value))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                                if (cnt <= 1)
                                {
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// ShowPopup handlers are kept in their own sinks, like every other event on this provider.
        /// </summary>
        public event _ICommandSplitCustomPopupEvents_ShowPopupEventHandler ShowPopup
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null)
                        Init();
                    _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                    m_ConnectionPoint.Advise(eventSinkHelper, out eventSinkHelper.m_dwCookie);
                    // This sink forwards only ShowPopup; every other event reaching it finds a
                    // null delegate.
                    eventSinkHelper.m_ShowPopupDelegate = value;
                    m_aEventSinkHelpers.Add(eventSinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int cnt = m_aEventSinkHelpers.Count;
                        for (int index = 0; index < cnt; index++)
                        {
                            _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = 
                                (_ICommandSplitCustomPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
                            if (eventSinkHelper.m_ShowPopupDelegate != null &&
                                    eventSinkHelper.m_ShowPopupDelegate.Equals(value))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                                // For example, with one ShowPopup sink and one Click sink, cnt is
                                // 2 and removing ShowPopup keeps the connection point for Click.
                                if (cnt <= 1)
                                {
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Highlight follows the same per-handler sink pattern; adding it twice advises two sinks.
        /// </summary>
        public event _ICommandSplitCustomPopupEvents_HighlightEventHandler Highlight
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null)
                        Init();
                    _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                    m_ConnectionPoint.Advise(eventSinkHelper, out eventSinkHelper.m_dwCookie);
                    eventSinkHelper.m_HighlightDelegate = value;
                    m_aEventSinkHelpers.Add(eventSinkHelper);
                }
            }
            // Removing one of two identical Highlight handlers unadvises only the earlier sink in
            // the list, because the loop breaks on the first match.
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int cnt = m_aEventSinkHelpers.Count;
                        for (int index = 0; index < cnt; index++)
                        {
                            _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = 
                                (_ICommandSplitCustomPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
                            if (eventSinkHelper.m_HighlightDelegate != null &&
                                    eventSinkHelper.m_HighlightDelegate.Equals(value))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                                if (cnt <= 1)
                                {
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// HidePopup adds and removes through the shared list and lock, exactly like ShowPopup.
        /// </summary>
        public event _ICommandSplitCustomPopupEvents_HidePopupEventHandler HidePopup
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null)
                        Init();
                    _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                    m_ConnectionPoint.Advise(eventSinkHelper, out eventSinkHelper.m_dwCookie);
                    eventSinkHelper.m_HidePopupDelegate = value;
                    m_aEventSinkHelpers.Add(eventSinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int cnt = m_aEventSinkHelpers.Count;
                        for (int index = 0; index < cnt; index++)
                        {
                            _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = 
                                (_ICommandSplitCustomPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
                            if (eventSinkHelper.m_HidePopupDelegate != null &&
                                    eventSinkHelper.m_HidePopupDelegate.Equals(value))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                                // Reaching this branch empties the list, and the next add of any
                                // event on this provider runs Init again.
                                if (cnt <= 1)
                                {
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// DblClick is the last event on this provider and uses the same sink kind, keyed on
        /// m_DblClickDelegate.
        /// </summary>
        public event _ICommandSplitCustomPopupEvents_DblClickEventHandler DblClick
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null)
                        Init();
                    _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                    m_ConnectionPoint.Advise(eventSinkHelper, out eventSinkHelper.m_dwCookie);
                    eventSinkHelper.m_DblClickDelegate = value;
                    m_aEventSinkHelpers.Add(eventSinkHelper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int cnt = m_aEventSinkHelpers.Count;
                        for (int index = 0; index < cnt; index++)
                        {
                            _ICommandSplitCustomPopupEvents_SinkHelper eventSinkHelper = 
                                (_ICommandSplitCustomPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
                            if (eventSinkHelper.m_DblClickDelegate != null &&
                                    eventSinkHelper.m_DblClickDelegate.Equals(value))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                                // With a single DblClick sink left, cnt is 1, so the connection
                                // point is released and both fields are cleared.
                                if (cnt <= 1)
                                {
                                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Only stores the container cast to IConnectionPointContainer; a wrong type throws here,
        /// not at the first add.
        /// </summary>
        public _ICommandSplitCustomPopupEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// Same pattern as the other provider: every sink is unadvised and the connection point released.
        /// </summary>
        public void Dispose()
        {
            UnadviseAllSinks();
            // Skips finalization for this object, just as the other provider does.
            global::System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Runs under the same lock as add and remove, so no sink can be advised while the list is
        /// being cleared.
        /// </summary>
        private void UnadviseAllSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // Sinks of every event kind are unadvised here, because all of them share this
                    // one list.
                    foreach (_ICommandSplitCustomPopupEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    // After this, both remove and UnadviseAllSinks find null fields and do nothing
                    // until a new add calls Init.
                    m_aEventSinkHelpers = null;
                }
            }
        }

        /// <summary>
        /// The wrapped source object; it stays referenced for the provider's lifetime so Init can
        /// run again after a release.
        /// </summary>
        private global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private global::System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        private global::System.Collections.ArrayList m_aEventSinkHelpers;
    }
}
