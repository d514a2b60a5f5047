/*
 * Bridges COM connection-point events to .NET delegates for four event sources: hot-key edit
 * changes, menu bar events, and commands-list and toolbar-list clicks. Each event provider wraps
 * an object that must implement IConnectionPointContainer. The first time a handler is added, the
 * provider looks up one connection point by interface GUID. Every added handler then gets its own
 * sink helper, registered with Advise and kept in a list with its cookie. Removing the last sink,
 * or disposing the provider, unadvises the sinks and releases the connection point; a later add
 * reconnects through the stored container.
 */
namespace QuataRel
{
    using System;
    
    internal sealed partial class _ICustomizeHotKeysEditEvents_EventProvider : _ICustomizeHotKeysEditEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Kept for the provider's whole life, because Init reads it again each time the connection
        /// has to be re-established after a teardown.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds the sink helpers in the order they were advised. It is null until the first add,
        /// and null again after the last remove or Dispose; remove_Change uses that null to skip
        /// all work.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null means not connected. add_Change tests this to decide whether Init must run first,
        /// and UnadviseAllSinks tests it to decide whether there is anything to tear down.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Connects lazily. It asks the container for the connection point of the outgoing
        /// interface named by the GUID below, then starts a fresh, empty sink list. Callers already
        /// hold the monitor on this.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // These sixteen bytes use the Guid(byte[]) layout and must equal the interface ID the
            // COM object exposes as a connection point. Any other value makes the lookup below
            // fail.
            System.Guid g = new System.Guid(new byte[] {
                        135,
                        13,
                        184,
                        39,
                        162,
                        74,
                        38,
                        75,
                        143,
                        217,
                        179,
                        221,
                        106,
                        65,
                        238,
                        226});
            // A failing HRESULT from FindConnectionPoint surfaces as an exception through COM
            // interop. In that case neither field below is assigned, so the provider stays
            // unconnected.
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// One new sink helper is created per call, even when the same delegate is added twice. Two
        /// adds of one handler therefore mean two COM callbacks per event and two removes to detach
        /// it.
        /// </summary>
        public void add_Change(_ICustomizeHotKeysEditEvents_ChangeEventHandler eh)
        {
            // Uses the same monitor as remove_Change and the lock in UnadviseAllSinks. Because of
            // that, the list and connection point never change under a concurrent add, remove or
            // Dispose.
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICustomizeHotKeysEditEvents_SinkHelper sinkHelper = new _ICustomizeHotKeysEditEvents_SinkHelper();
                int cookie = 0;
                // Advise hands the sink to the COM object and returns a cookie that identifies
                // this registration. The cookie is the only way to detach the sink later with
                // Unadvise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The delegate is assigned only after Advise returns. An event raised in between
                // reaches a sink whose delegate is still null, and that sink does nothing.
                sinkHelper.m_ChangeDelegate = eh;
                // The sink is listed only after Advise succeeded. If Advise throws, the list never
                // contains an unregistered sink, and the finally block still releases the monitor.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Detaches the first sink whose delegate equals eh, using delegate equality (same target
        /// and method). A handler that was never added, or a null handler, matches nothing and
        /// leaves all state as it was.
        /// </summary>
        public void remove_Change(_ICustomizeHotKeysEditEvents_ChangeEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // The list is null before any add and after the last sink was removed or the
                // provider was disposed. In those states there is nothing to unadvise.
                if ((m_aEventSinkHelpers != null))
                {
                    // This count is taken before RemoveAt and is not updated afterwards. The test
                    // further down therefore compares against the size the list had before this
                    // removal.
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICustomizeHotKeysEditEvents_SinkHelper sinkHelper = ((_ICustomizeHotKeysEditEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            // Sinks with a null delegate are skipped, so only sinks that carry a
                            // real handler can be matched.
                            if (((sinkHelper.m_ChangeDelegate != null) 
                                        && sinkHelper.m_ChangeDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                // Unadvise uses the cookie stored by add_Change. After it returns,
                                // the COM object stops calling this sink.
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // When count was at least 2, other sinks remain and the connection
                                // stays open. For example, with 3 sinks one is removed, 2 remain,
                                // and the loop just stops.
                                if ((1 < count))
                                {
                                    break;
                                }
                                // Reached only when the removed sink was the last one. The runtime
                                // callable wrapper for the connection point is released so the COM
                                // reference is dropped.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // Clearing both fields returns the provider to its unconnected
                                // state, so the next add_Change calls Init again.
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// No COM call is made here. The connection point is looked up only on the first add.
        /// </summary>
        public _ICustomizeHotKeysEditEvents_EventProvider(object container)
        {
            // A COM object that does not implement IConnectionPointContainer makes this cast throw
            // InvalidCastException, and no provider is constructed.
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Disconnects every remaining sink at once, unlike remove_Change, which removes one at a
        /// time. GC.SuppressFinalize tells the runtime not to run a finalizer for this object
        /// afterwards.
        /// </summary>
        public void Dispose()
        {
            UnadviseAllSinks();
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Tears down the whole connection in one step. Calling it again, or after the last handler
        /// was removed, finds a null connection point and does nothing.
        /// </summary>
        private void UnadviseAllSinks()
        {
            // lock(this) takes the same monitor that add_Change and remove_Change enter with
            // Monitor.Enter(this).
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // Every cookie still in the list is unadvised before the connection point is
                    // released, so the COM object keeps no reference to any sink.
                    foreach (_ICustomizeHotKeysEditEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    // After this, as after the last remove, an add reconnects through Init using
                    // the stored container.
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }
    
    /// <summary>
    /// ClassInterfaceType.None makes COM see only the implemented event interface, and FHidden
    /// hides the type in type-library browsers. An instance of this sink is what the COM object
    /// calls when a menu bar event fires.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandBarMenuBarEvents_SinkHelper : _ICommandBarMenuBarEvents
    {
        /// <summary>
        /// The provider sets exactly one of these eight delegates per sink, matching the add_
        /// method that created it; the other seven stay null. A sink therefore forwards only one
        /// kind of event.
        /// </summary>
        public _ICommandBarMenuBarEvents_HidingEventHandler m_HidingDelegate;
        public _ICommandBarMenuBarEvents_HideEventHandler m_HideDelegate;
        public _ICommandBarMenuBarEvents_ShowingEventHandler m_ShowingDelegate;
        public _ICommandBarMenuBarEvents_ShowEventHandler m_ShowDelegate;
        public _ICommandBarMenuBarEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandBarMenuBarEvents_DockEventHandler m_DockDelegate;
        public _ICommandBarMenuBarEvents_FloatEventHandler m_FloatDelegate;
        public _ICommandBarMenuBarEvents_DblClickEventHandler m_DblClickDelegate;
        /// <summary>
        /// Set by the provider to the cookie that Advise returned. The provider later reads it to
        /// Unadvise this sink.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Forwards the change type and the EnableDefault object unchanged. If this sink was
        /// created for another event, the delegate is null and the call does nothing.
        /// </summary>
        public void Hiding(VisibleStateChangedConstants TypeOfChange, EventBoolean EnableDefault)
        {
            if (m_HidingDelegate != null)
            {
                this.m_HidingDelegate(TypeOfChange, EnableDefault);
                return;
            }
        }

        /// <summary>
        /// Forwards TypeOfChange only when this sink was created by add_Hide. Otherwise the call is
        /// ignored.
        /// </summary>
        public void Hide(VisibleStateChangedConstants TypeOfChange)
        {
            if (m_HideDelegate != null)
            {
                this.m_HideDelegate(TypeOfChange);
                return;
            }
        }

        /// <summary>
        /// Same pattern as Hiding, but for the Showing event. Both arguments pass straight through
        /// to the handler.
        /// </summary>
        public void Showing(VisibleStateChangedConstants TypeOfChange, EventBoolean EnableDefault)
        {
            if (m_ShowingDelegate != null)
            {
                this.m_ShowingDelegate(TypeOfChange, EnableDefault);
                return;
            }
        }

        /// <summary>
        /// Invokes the Show handler with the change type. The call does nothing when no Show
        /// handler is set.
        /// </summary>
        public void Show(VisibleStateChangedConstants TypeOfChange)
        {
            if (m_ShowDelegate != null)
            {
                this.m_ShowDelegate(TypeOfChange);
                return;
            }
        }

        /// <summary>
        /// Passes the context type and EnableDefault to the ContextClick handler, if this sink has
        /// one.
        /// </summary>
        public void ContextClick(ContextTypeConstants ContextType, EventBoolean EnableDefault)
        {
            if (m_ContextClickDelegate != null)
            {
                this.m_ContextClickDelegate(ContextType, EnableDefault);
                return;
            }
        }

        /// <summary>
        /// The Dock callback has no arguments, so the handler receives none.
        /// </summary>
        public void Dock()
        {
            if (m_DockDelegate != null)
            {
                this.m_DockDelegate();
                return;
            }
        }

        /// <summary>
        /// Forwards Float the same way: an argument-less call, ignored when no handler is set.
        /// </summary>
        public void Float()
        {
            if (m_FloatDelegate != null)
            {
                this.m_FloatDelegate();
                return;
            }
        }

        /// <summary>
        /// Hands EnableDefault to the DblClick handler. The call does nothing when the delegate is
        /// null.
        /// </summary>
        public void DblClick(EventBoolean EnableDefault)
        {
            if (m_DblClickDelegate != null)
            {
                this.m_DblClickDelegate(EnableDefault);
                return;
            }
        }
        
        /// <summary>
        /// Internal, so only this assembly creates sinks; in the code shown, only the event
        /// provider does. It starts with cookie 0 and every delegate null.
        /// </summary>
        internal _ICommandBarMenuBarEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_HidingDelegate = null;
            m_HideDelegate = null;
            m_ShowingDelegate = null;
            m_ShowDelegate = null;
            m_ContextClickDelegate = null;
            m_DockDelegate = null;
            m_FloatDelegate = null;
            m_DblClickDelegate = null;
        }
    }

    internal sealed partial class _ICommandBarMenuBarEvents_EventProvider : _ICommandBarMenuBarEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Used by Init every time the provider connects, including after a full teardown.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One entry per add_ call across all eight event kinds. It is null while the provider is
        /// not connected.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// A single connection point serves all eight events, so every sink in the list is advised
        /// on it.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Finds the connection point for the menu bar's outgoing interface and starts an empty
        /// sink list. Callers already hold the monitor on this.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // Sixteen bytes in Guid(byte[]) layout. They must equal the outgoing interface ID that
            // the container exposes.
            System.Guid g = new System.Guid(new byte[] {
                        247,
                        82,
                        203,
                        233,
                        75,
                        143,
                        224,
                        70,
                        146,
                        15,
                        130,
                        106,
                        38,
                        249,
                        88,
                        15});
            // If the container has no such connection point, the resulting exception leaves both
            // fields unassigned.
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Each add, whatever the event kind, advises a separate sink. With one Hiding and one Show
        /// handler, there are two sinks and two cookies. The COM object calls every sink for each
        /// event, and each sink forwards only to the delegate it carries.
        /// </summary>
        public void add_Hiding(_ICommandBarMenuBarEvents_HidingEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICommandBarMenuBarEvents_SinkHelper sinkHelper = new _ICommandBarMenuBarEvents_SinkHelper();
                int cookie = 0;
                // The cookie returned here must be stored on the sink, or remove_Hiding could not
                // detach it later.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_HidingDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Compares only m_HidingDelegate. A delegate registered through add_Show is therefore
        /// never removed here, even if it is the same method.
        /// </summary>
        public void remove_Hiding(_ICommandBarMenuBarEvents_HidingEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICommandBarMenuBarEvents_SinkHelper sinkHelper = ((_ICommandBarMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_HidingDelegate != null) 
                                        && sinkHelper.m_HidingDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // count covers sinks of all event kinds. With one Hiding and one
                                // Dock sink, count is 2, so removing the Hiding sink keeps the
                                // connection alive for Dock.
                                if ((1 < count))
                                {
                                    break;
                                }
                                // Reached only when the list held a single sink, which has just
                                // been removed. The connection is then released.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence as add_Hiding, with the new sink carrying only m_HideDelegate.
        /// </summary>
        public void add_Hide(_ICommandBarMenuBarEvents_HideEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICommandBarMenuBarEvents_SinkHelper sinkHelper = new _ICommandBarMenuBarEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_HideDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first sink whose Hide delegate equals eh. Sinks of other kinds are skipped
        /// because their Hide delegate is null.
        /// </summary>
        public void remove_Hide(_ICommandBarMenuBarEvents_HideEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICommandBarMenuBarEvents_SinkHelper sinkHelper = ((_ICommandBarMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_HideDelegate != null) 
                                        && sinkHelper.m_HideDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // As with Hiding, the connection stays open while other sinks of
                                // any kind remain.
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Lazily connects if needed, then advises a sink that forwards only Showing.
        /// </summary>
        public void add_Showing(_ICommandBarMenuBarEvents_ShowingEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICommandBarMenuBarEvents_SinkHelper sinkHelper = new _ICommandBarMenuBarEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ShowingDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Finds and unadvises the first sink carrying an equal Showing delegate. The connection is
        /// released only if that sink was the last of all kinds.
        /// </summary>
        public void remove_Showing(_ICommandBarMenuBarEvents_ShowingEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICommandBarMenuBarEvents_SinkHelper sinkHelper = ((_ICommandBarMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ShowingDelegate != null) 
                                        && sinkHelper.m_ShowingDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Advises a new sink whose only non-null delegate is m_ShowDelegate.
        /// </summary>
        public void add_Show(_ICommandBarMenuBarEvents_ShowEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICommandBarMenuBarEvents_SinkHelper sinkHelper = new _ICommandBarMenuBarEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ShowDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one matching Show sink. A second add of the same handler needs a second remove.
        /// </summary>
        public void remove_Show(_ICommandBarMenuBarEvents_ShowEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICommandBarMenuBarEvents_SinkHelper sinkHelper = ((_ICommandBarMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ShowDelegate != null) 
                                        && sinkHelper.m_ShowDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a sink for ContextClick. Its callback receives the context type and the
        /// EnableDefault object.
        /// </summary>
        public void add_ContextClick(_ICommandBarMenuBarEvents_ContextClickEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICommandBarMenuBarEvents_SinkHelper sinkHelper = new _ICommandBarMenuBarEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ContextClickDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only on m_ContextClickDelegate; an unmatched handler leaves the list untouched.
        /// </summary>
        public void remove_ContextClick(_ICommandBarMenuBarEvents_ContextClickEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICommandBarMenuBarEvents_SinkHelper sinkHelper = ((_ICommandBarMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ContextClickDelegate != null) 
                                        && sinkHelper.m_ContextClickDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add sequence, with the sink carrying only m_DockDelegate.
        /// </summary>
        public void add_Dock(_ICommandBarMenuBarEvents_DockEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICommandBarMenuBarEvents_SinkHelper sinkHelper = new _ICommandBarMenuBarEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DockDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches the first equal Dock handler, releasing the connection if no sink of any kind
        /// remains.
        /// </summary>
        public void remove_Dock(_ICommandBarMenuBarEvents_DockEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICommandBarMenuBarEvents_SinkHelper sinkHelper = ((_ICommandBarMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DockDelegate != null) 
                                        && sinkHelper.m_DockDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Adds a Float sink under the shared monitor, connecting first if the provider is
        /// unconnected.
        /// </summary>
        public void add_Float(_ICommandBarMenuBarEvents_FloatEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICommandBarMenuBarEvents_SinkHelper sinkHelper = new _ICommandBarMenuBarEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_FloatDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first matching Float sink. Only the last remaining sink triggers the release
        /// of the connection point.
        /// </summary>
        public void remove_Float(_ICommandBarMenuBarEvents_FloatEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICommandBarMenuBarEvents_SinkHelper sinkHelper = ((_ICommandBarMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_FloatDelegate != null) 
                                        && sinkHelper.m_FloatDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Adds a DblClick sink. This is the only menu bar event whose handler receives
        /// EnableDefault alone.
        /// </summary>
        public void add_DblClick(_ICommandBarMenuBarEvents_DblClickEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICommandBarMenuBarEvents_SinkHelper sinkHelper = new _ICommandBarMenuBarEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DblClickDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only on m_DblClickDelegate and follows the same teardown rule as the other
        /// removes.
        /// </summary>
        public void remove_DblClick(_ICommandBarMenuBarEvents_DblClickEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICommandBarMenuBarEvents_SinkHelper sinkHelper = ((_ICommandBarMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DblClickDelegate != null) 
                                        && sinkHelper.m_DblClickDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Stores the container only. The cast throws if the object does not implement
        /// IConnectionPointContainer.
        /// </summary>
        public _ICommandBarMenuBarEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Unadvises every remaining sink of all eight kinds and releases the connection point.
        /// </summary>
        public void Dispose()
        {
            UnadviseAllSinks();
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Safe to repeat: once the connection point is null, the body is skipped.
        /// </summary>
        private void UnadviseAllSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // One Unadvise per listed sink, using the cookie that each add_ stored.
                    foreach (_ICommandBarMenuBarEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }
    
    /// <summary>
    /// Hidden COM sink exposing only the commands-list event interface, so the COM object can call
    /// Click on it.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ICustomizeCommandsListEvents_SinkHelper : _ICustomizeCommandsListEvents
    {
        /// <summary>
        /// Set by add_Click. It is null only in a sink created with a null handler.
        /// </summary>
        public _ICustomizeCommandsListEvents_ClickEventHandler m_ClickDelegate;
        public int m_dwCookie;
        
        /// <summary>
        /// Invokes the handler with no arguments, and does nothing when the delegate is null.
        /// </summary>
        public void Click()
        {
            if (m_ClickDelegate != null)
            {
                this.m_ClickDelegate();
                return;
            }
        }
        
        /// <summary>
        /// Created only by the commands-list provider, with cookie 0 and no handler.
        /// </summary>
        internal _ICustomizeCommandsListEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ClickDelegate = null;
        }
    }

    internal sealed partial class _ICustomizeCommandsListEvents_EventProvider : _ICustomizeCommandsListEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Read by Init each time the provider connects or reconnects.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Sinks in the order they were added. Null while not connected.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Resolves the commands-list event connection point by the GUID below and starts an empty
        /// sink list.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // Must equal the outgoing interface ID the container exposes for commands-list events.
            System.Guid g = new System.Guid(new byte[] {
                        81,
                        184,
                        119,
                        239,
                        200,
                        13,
                        5,
                        78,
                        177,
                        189,
                        230,
                        81,
                        8,
                        233,
                        82,
                        12});
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Each call advises one new sink and records its cookie, so the same handler added twice
        /// is called twice per Click.
        /// </summary>
        public void add_Click(_ICustomizeCommandsListEvents_ClickEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICustomizeCommandsListEvents_SinkHelper sinkHelper = new _ICustomizeCommandsListEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ClickDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first sink whose Click delegate equals eh. When it was the only sink, the
        /// connection point is released and the provider returns to its unconnected state.
        /// </summary>
        public void remove_Click(_ICustomizeCommandsListEvents_ClickEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICustomizeCommandsListEvents_SinkHelper sinkHelper = ((_ICustomizeCommandsListEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ClickDelegate != null) 
                                        && sinkHelper.m_ClickDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // count is the size before RemoveAt, so a value of 2 or more means
                                // at least one sink is still registered.
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Only casts and stores the container; no connection is made until the first add_Click.
        /// </summary>
        public _ICustomizeCommandsListEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Detaches every sink through UnadviseAllSinks, then suppresses finalization.
        /// </summary>
        public void Dispose()
        {
            UnadviseAllSinks();
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Runs under the same monitor as add_Click and remove_Click, and is a no-op when already
        /// disconnected.
        /// </summary>
        private void UnadviseAllSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    foreach (_ICustomizeCommandsListEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }
    
    /// <summary>
    /// Hidden COM sink for toolbar-list events. Its only callback is Click.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ICustomizeToolBarsListEvents_SinkHelper : _ICustomizeToolBarsListEvents
    {
        /// <summary>
        /// Set by add_Click, and the only delegate this sink carries.
        /// </summary>
        public _ICustomizeToolBarsListEvents_ClickEventHandler m_ClickDelegate;
        public int m_dwCookie;
        
        /// <summary>
        /// Argument-less callback, forwarded only when a handler is set.
        /// </summary>
        public void Click()
        {
            if (m_ClickDelegate != null)
            {
                this.m_ClickDelegate();
                return;
            }
        }
        
        /// <summary>
        /// Starts unregistered: cookie 0 and no handler until the provider fills them in after
        /// Advise.
        /// </summary>
        internal _ICustomizeToolBarsListEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ClickDelegate = null;
        }
    }
    
    internal sealed partial class _ICustomizeToolBarsListEvents_EventProvider : _ICustomizeToolBarsListEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Read by Init on every connect, so a provider disposed earlier can still reconnect.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Null before the first add and after teardown. remove_Click relies on that null to do
        /// nothing.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the toolbar-list event connection point and resets the sink list.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // Sixteen bytes in Guid(byte[]) layout naming the outgoing interface to connect to.
            System.Guid g = new System.Guid(new byte[] {
                        231,
                        203,
                        248,
                        95,
                        228,
                        15,
                        199,
                        77,
                        153,
                        215,
                        201,
                        230,
                        15,
                        249,
                        194,
                        35});
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Connects on first use, advises one sink per call and stores the returned cookie on it.
        /// </summary>
        public void add_Click(_ICustomizeToolBarsListEvents_ClickEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ICustomizeToolBarsListEvents_SinkHelper sinkHelper = new _ICustomizeToolBarsListEvents_SinkHelper();
                int cookie = 0;
                // Any exception from Advise propagates after the monitor is released, and the sink
                // is not listed.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ClickDelegate = eh;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Unadvises the first sink with an equal Click delegate. The connection point is released
        /// only when that sink was the last one.
        /// </summary>
        public void remove_Click(_ICustomizeToolBarsListEvents_ClickEventHandler eh)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if ((m_aEventSinkHelpers != null))
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count))
                    {
                        for (; (index < count); index = (index + 1))
                        {
                            _ICustomizeToolBarsListEvents_SinkHelper sinkHelper = ((_ICustomizeToolBarsListEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ClickDelegate != null) 
                                        && sinkHelper.m_ClickDelegate.Equals(eh)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // For example, with 1 sink count is 1, so the code falls through
                                // and releases the connection; with 2 sinks it only breaks.
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Casts the container and defers all COM calls until the first add_Click.
        /// </summary>
        public _ICustomizeToolBarsListEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Disconnects all toolbar-list sinks at once.
        /// </summary>
        public void Dispose()
        {
            UnadviseAllSinks();
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Unadvises each listed cookie, then releases and clears the connection point so a later
        /// add_Click reconnects through Init.
        /// </summary>
        private void UnadviseAllSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    foreach (_ICustomizeToolBarsListEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }
}
