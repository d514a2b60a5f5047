/*
 * Exposes six COM events (Click, ContextClick, ShowPopup, Highlight, HidePopup and DblClick) as
 * .NET add/remove pairs over one connection point. The constructor only stores the container. The
 * first add calls Init to find the connection point, and every add then advises a new sink, keeps
 * its cookie and handler, and appends it to the list. Each remove finds the earliest sink whose
 * delegate for that event equals the handler and unadvises it. Removing the only remaining sink
 * releases the connection point, and Dispose unadvises whatever is left. All of this state is read
 * and changed under a lock on the instance.
 */
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

    namespace QuataRel
    {
        
        
        /// <summary>
        /// Maps .NET add/remove of event handlers onto one COM connection point. Each added handler
        /// gets its own sink and cookie, and the connection point is looked up lazily and released
        /// when the last sink is removed.
        /// </summary>
        internal sealed class _ICommandCustomPopupEvents_EventProvider : _ICommandCustomPopupEvents_Event, System.IDisposable
        {
            
            /// <summary>
            /// Set only by the constructor and read by every call to Init, so a connection point
            /// released after the last remove can be found again through it on a later add.
            /// </summary>
            private IConnectionPointContainer m_ConnectionPointContainer;
            
            /// <summary>
            /// Holds one sink per attached handler. It is null before the first add and after the
            /// last remove, together with m_ConnectionPoint.
            /// </summary>
            private System.Collections.ArrayList m_aEventSinkHelpers;
            
            /// <summary>
            /// Assigned together with the list in Init and cleared together with it on teardown,
            /// which is why adds test this field and removes test the list.
            /// </summary>
            private IConnectionPoint m_ConnectionPoint;
            
            /// <summary>
            /// Looks up the connection point for the event interface by its identifier and starts
            /// an empty sink list. If FindConnectionPoint throws, both fields stay unset and the
            /// next add tries again.
            /// </summary>
            private void Init()
            {
                IConnectionPoint pCP = null;
                // The event interface's identifier, built from its 16 bytes in the layout the Guid
                // byte-array constructor expects; FindConnectionPoint takes it by ref because
                // IConnectionPointContainer declares it that way.
                System.Guid tmp_guid = new System.Guid(new byte[] { 
                        0x34, 0x7e, 0x8a, 0x7e, 0x61, 0xe3, 0x72, 0x48, 0x8a, 0xdd, 
                        0xb1, 0xe7, 0x9a, 0x7f, 0x41, 0x1a});
                // Throws if the container does not offer this interface, and the add that called
                // Init then fails without advising anything.
                m_ConnectionPointContainer.FindConnectionPoint(ref tmp_guid, out pCP);
                // The cast goes to the same type as the out value, so pCP is stored as returned.
                this.m_ConnectionPoint = ((IConnectionPoint)(pCP));
                this.m_aEventSinkHelpers = new System.Collections.ArrayList();
                return;
            }
            
            /// <summary>
            /// Attaches a Click handler by giving it a sink of its own, so the same handler added
            /// twice is advised twice and gets two cookies.
            /// </summary>
            public void add_Click(_ICommandCustomPopupEvents_ClickEventHandler handler)
            {
                // Locking on the instance serializes all adds, removes and UnadviseAllSinks on one
                // provider, so Init and the teardown that nulls both fields cannot interleave.
                lock (this)
                {
                    // Null both initially and after the last handler is removed, so adding after a
                    // full removal reconnects.
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    // One sink per handler, not one shared sink, so each handler can be unadvised
                    // on its own by its cookie.
                    _ICommandCustomPopupEvents_SinkHelper wrapper_obj = new _ICommandCustomPopupEvents_SinkHelper();
                    int tmp_int;
                    // Advise runs before the delegate is stored and before the sink is added to
                    // the list, so if it throws nothing is recorded and nothing needs undoing.
                    this.m_ConnectionPoint.Advise(wrapper_obj, out tmp_int);
                    // The cookie is the connection point's handle for this advise; remove and
                    // UnadviseAllSinks pass it back to Unadvise to detach exactly this sink.
                    wrapper_obj.m_dwCookie = tmp_int;
                    // Only the Click field is set here, and remove_Click matches sinks on this
                    // same field.
                    wrapper_obj.m_ClickDelegate = handler;
                    // Appending keeps sinks in the order they were added, which sets which
                    // duplicate a remove detaches first.
                    this.m_aEventSinkHelpers.Add(wrapper_obj);
                    return;
                }
            }
            
            /// <summary>
            /// Removes only the first sink whose Click delegate equals the handler, so a handler
            /// added twice must be removed twice.
            /// </summary>
            public void remove_Click(_ICommandCustomPopupEvents_ClickEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int i;
                        int m_aEventSinkHelpers_Count;
                        _ICommandCustomPopupEvents_SinkHelper wrapper_obj;
                        // Count is read before the loop; this is safe only because the loop always
                        // breaks right after RemoveAt and never reads a shifted index.
                        m_aEventSinkHelpers_Count = this.m_aEventSinkHelpers.Count;
                        i = 0;
                        // The scan starts at index 0, so when a handler was added several times,
                        // the earliest-added matching sink is removed.
                        for (; i < m_aEventSinkHelpers_Count; i = (i + 1))
                        {
                            // The cast holds because only the add methods put items into this
                            // list, and each adds a sink helper.
                            wrapper_obj = ((_ICommandCustomPopupEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            // A double negation of Equals, meaning the stored delegate equals the
                            // handler. Sinks created for other events have a null Click delegate
                            // and are skipped.
                            if (((wrapper_obj.m_ClickDelegate != null) 
                                        && ((wrapper_obj.m_ClickDelegate.Equals(handler) != true) 
                                        == false)))
                            {
                                // The sink leaves the list before Unadvise, so the list no longer
                                // holds it even if Unadvise throws.
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                // Detaches the sink with the cookie stored when it was advised;
                                // the connection point stops sending events to that sink.
                                this.m_ConnectionPoint.Unadvise(wrapper_obj.m_dwCookie);
                                // If other sinks remain, the connection point stays in use.
                                // Example: with a count of 3, the loop breaks and 2 sinks stay
                                // advised.
                                if ((m_aEventSinkHelpers_Count > 1))
                                {
                                    break;
                                }
                                // That was the last sink, so the COM reference is released and
                                // both fields are reset. The next add then calls Init again.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                    return;
                }
            }
            
            /// <summary>
            /// Attaches a ContextClick handler; the flow is the same as add_Click, including lazy
            /// Init and one sink and cookie per call.
            /// </summary>
            public void add_ContextClick(_ICommandCustomPopupEvents_ContextClickEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    // A fresh sink for this handler, matched later by remove_ContextClick on its
                    // ContextClick field.
                    _ICommandCustomPopupEvents_SinkHelper wrapper_obj = new _ICommandCustomPopupEvents_SinkHelper();
                    int tmp_int;
                    this.m_ConnectionPoint.Advise(wrapper_obj, out tmp_int);
                    wrapper_obj.m_dwCookie = tmp_int;
                    // Only the ContextClick field is set, and remove_ContextClick compares against
                    // it.
                    wrapper_obj.m_ContextClickDelegate = handler;
                    this.m_aEventSinkHelpers.Add(wrapper_obj);
                    return;
                }
            }
            
            /// <summary>
            /// Same matching and teardown as remove_Click, applied to the ContextClick delegate of
            /// each sink.
            /// </summary>
            public void remove_ContextClick(_ICommandCustomPopupEvents_ContextClickEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int i;
                        int m_aEventSinkHelpers_Count;
                        _ICommandCustomPopupEvents_SinkHelper wrapper_obj;
                        // Captured before any removal, so it still counts the sink about to be
                        // removed when the teardown check runs.
                        m_aEventSinkHelpers_Count = this.m_aEventSinkHelpers.Count;
                        i = 0;
                        for (; i < m_aEventSinkHelpers_Count; i = (i + 1))
                        {
                            wrapper_obj = ((_ICommandCustomPopupEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            // Delegate equality means the same target and method. Example: adding
                            // a handler then removing an equal one with the same target and method
                            // matches even if the delegate instance differs.
                            if (((wrapper_obj.m_ContextClickDelegate != null) 
                                        && ((wrapper_obj.m_ContextClickDelegate.Equals(handler) != true) 
                                        == false)))
                            {
                                // Removing at i shifts later entries left, but the loop breaks
                                // right after, so no index is skipped.
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(wrapper_obj.m_dwCookie);
                                // Because the count was captured before RemoveAt, a value above 1
                                // means at least one sink is still advised. Example: with a count
                                // of 1, the branch is skipped and the connection point is
                                // released.
                                if ((m_aEventSinkHelpers_Count > 1))
                                {
                                    break;
                                }
                                // The connection point is let go only when no sink remains advised
                                // on it.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                    return;
                }
            }
            
            /// <summary>
            /// Attaches a ShowPopup handler with the same lazy Init and per-handler sink as
            /// add_Click.
            /// </summary>
            public void add_ShowPopup(_ICommandCustomPopupEvents_ShowPopupEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ICommandCustomPopupEvents_SinkHelper wrapper_obj = new _ICommandCustomPopupEvents_SinkHelper();
                    int tmp_int;
                    this.m_ConnectionPoint.Advise(wrapper_obj, out tmp_int);
                    wrapper_obj.m_dwCookie = tmp_int;
                    // Only the ShowPopup field is set; remove_ShowPopup compares against it.
                    wrapper_obj.m_ShowPopupDelegate = handler;
                    this.m_aEventSinkHelpers.Add(wrapper_obj);
                    return;
                }
            }
            
            /// <summary>
            /// Same matching and teardown as remove_Click, applied to ShowPopup.
            /// </summary>
            public void remove_ShowPopup(_ICommandCustomPopupEvents_ShowPopupEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int i;
                        int m_aEventSinkHelpers_Count;
                        _ICommandCustomPopupEvents_SinkHelper wrapper_obj;
                        // Captured before the loop, so the teardown check below compares the count
                        // from before RemoveAt.
                        m_aEventSinkHelpers_Count = this.m_aEventSinkHelpers.Count;
                        i = 0;
                        for (; i < m_aEventSinkHelpers_Count; i = (i + 1))
                        {
                            wrapper_obj = ((_ICommandCustomPopupEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            if (((wrapper_obj.m_ShowPopupDelegate != null) 
                                        && ((wrapper_obj.m_ShowPopupDelegate.Equals(handler) != true) 
                                        == false)))
                            {
                                // Removing from the list comes before Unadvise, as in
                                // remove_Click.
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(wrapper_obj.m_dwCookie);
                                // Example: with a count of 2 and a match, one sink stays advised
                                // and the connection point is kept.
                                if ((m_aEventSinkHelpers_Count > 1))
                                {
                                    break;
                                }
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                    return;
                }
            }
            
            /// <summary>
            /// Attaches a Highlight handler; the sink, cookie and lazy Init work as in add_Click.
            /// </summary>
            public void add_Highlight(_ICommandCustomPopupEvents_HighlightEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ICommandCustomPopupEvents_SinkHelper wrapper_obj = new _ICommandCustomPopupEvents_SinkHelper();
                    int tmp_int;
                    this.m_ConnectionPoint.Advise(wrapper_obj, out tmp_int);
                    wrapper_obj.m_dwCookie = tmp_int;
                    // Only the Highlight field is set, and remove_Highlight matches on it.
                    wrapper_obj.m_HighlightDelegate = handler;
                    this.m_aEventSinkHelpers.Add(wrapper_obj);
                    return;
                }
            }
            
            /// <summary>
            /// Same matching and teardown as remove_Click, applied to Highlight.
            /// </summary>
            public void remove_Highlight(_ICommandCustomPopupEvents_HighlightEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int i;
                        int m_aEventSinkHelpers_Count;
                        _ICommandCustomPopupEvents_SinkHelper wrapper_obj;
                        // Captured before the loop; a handler that was never added leaves the loop
                        // without a match and nothing changes.
                        m_aEventSinkHelpers_Count = this.m_aEventSinkHelpers.Count;
                        i = 0;
                        for (; i < m_aEventSinkHelpers_Count; i = (i + 1))
                        {
                            wrapper_obj = ((_ICommandCustomPopupEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            if (((wrapper_obj.m_HighlightDelegate != null) 
                                        && ((wrapper_obj.m_HighlightDelegate.Equals(handler) != true) 
                                        == false)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(wrapper_obj.m_dwCookie);
                                if ((m_aEventSinkHelpers_Count > 1))
                                {
                                    break;
                                }
                                // Reached only when this was the single sink, so after this the
                                // provider is back in its state before the first add.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                    return;
                }
            }
            
            /// <summary>
            /// Attaches a HidePopup handler following the same steps as add_Click.
            /// </summary>
            public void add_HidePopup(_ICommandCustomPopupEvents_HidePopupEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ICommandCustomPopupEvents_SinkHelper wrapper_obj = new _ICommandCustomPopupEvents_SinkHelper();
                    int tmp_int;
                    this.m_ConnectionPoint.Advise(wrapper_obj, out tmp_int);
                    wrapper_obj.m_dwCookie = tmp_int;
                    // Only the HidePopup field is set; remove_HidePopup compares against it.
                    wrapper_obj.m_HidePopupDelegate = handler;
                    this.m_aEventSinkHelpers.Add(wrapper_obj);
                    return;
                }
            }
            
            /// <summary>
            /// Same matching and teardown as remove_Click, applied to HidePopup.
            /// </summary>
            public void remove_HidePopup(_ICommandCustomPopupEvents_HidePopupEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int i;
                        int m_aEventSinkHelpers_Count;
                        _ICommandCustomPopupEvents_SinkHelper wrapper_obj;
                        // Captured before the loop; with the list null, as before the first add or
                        // after teardown, this block is skipped and remove does nothing.
                        m_aEventSinkHelpers_Count = this.m_aEventSinkHelpers.Count;
                        i = 0;
                        for (; i < m_aEventSinkHelpers_Count; i = (i + 1))
                        {
                            wrapper_obj = ((_ICommandCustomPopupEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            if (((wrapper_obj.m_HidePopupDelegate != null) 
                                        && ((wrapper_obj.m_HidePopupDelegate.Equals(handler) != true) 
                                        == false)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(wrapper_obj.m_dwCookie);
                                if ((m_aEventSinkHelpers_Count > 1))
                                {
                                    break;
                                }
                                // Reached only for the final sink; the next add of any event runs
                                // Init again.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                    return;
                }
            }
            
            /// <summary>
            /// Attaches a DblClick handler following the same steps as add_Click.
            /// </summary>
            public void add_DblClick(_ICommandCustomPopupEvents_DblClickEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ICommandCustomPopupEvents_SinkHelper wrapper_obj = new _ICommandCustomPopupEvents_SinkHelper();
                    int tmp_int;
                    this.m_ConnectionPoint.Advise(wrapper_obj, out tmp_int);
                    wrapper_obj.m_dwCookie = tmp_int;
                    // Only the DblClick field is set, and remove_DblClick matches on it.
                    wrapper_obj.m_DblClickDelegate = handler;
                    this.m_aEventSinkHelpers.Add(wrapper_obj);
                    return;
                }
            }
            
            /// <summary>
            /// Same matching and teardown as remove_Click, applied to DblClick.
            /// </summary>
            public void remove_DblClick(_ICommandCustomPopupEvents_DblClickEventHandler handler)
            {
                lock (this)
                {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int i;
                        int m_aEventSinkHelpers_Count;
                        _ICommandCustomPopupEvents_SinkHelper wrapper_obj;
                        // Captured before the loop; the search stops at the first match, so later
                        // duplicates stay advised.
                        m_aEventSinkHelpers_Count = this.m_aEventSinkHelpers.Count;
                        i = 0;
                        for (; i < m_aEventSinkHelpers_Count; i = (i + 1))
                        {
                            wrapper_obj = ((_ICommandCustomPopupEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            if (((wrapper_obj.m_DblClickDelegate != null) 
                                        && ((wrapper_obj.m_DblClickDelegate.Equals(handler) != true) 
                                        == false)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(wrapper_obj.m_dwCookie);
                                if ((m_aEventSinkHelpers_Count > 1))
                                {
                                    break;
                                }
                                // Reached only for the final sink, leaving both fields null as
                                // before the first add.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                    }
                    return;
                }
            }
            
            /// <summary>
            /// The container must implement IConnectionPointContainer or this cast throws
            /// InvalidCastException. No connection is made here; that waits for the first add.
            /// </summary>
            public _ICommandCustomPopupEvents_EventProvider(object container)
            {
                // The container is kept and queried each time Init runs, possibly several times
                // over the provider's life.
                this.m_ConnectionPointContainer = ((IConnectionPointContainer)(container));
                return;
            }
            
            /// <summary>
            /// Ends the provider's event connections in one step, whatever handlers are still
            /// attached.
            /// </summary>
            public void Dispose()
            {
                // Unadvises every sink and releases the connection point.
                UnadviseAllSinks();
                // The teardown has already run here, so the runtime is told to skip finalizing
                // this instance.
                System.GC.SuppressFinalize(this);
                return;
            }

            /// <summary>
            /// Detaches every advised sink and releases the connection point, leaving both fields
            /// null as before the first add.
            /// </summary>
            private void UnadviseAllSinks()
            {
                // Takes the same lock as the add and remove methods, so it cannot run in the
                // middle of one of them.
                lock (this)
                {
                    // A provider with no handlers attached, or one already disposed, has a null
                    // connection point, so a repeated Dispose finds nothing to do.
                    if (m_ConnectionPoint != null)
                    {
                        // The list is not changed inside this loop, so enumerating it while
                        // unadvising is fine; each sink is detached by its own cookie.
                        foreach (_ICommandCustomPopupEvents_SinkHelper sink in m_aEventSinkHelpers)
                            m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        // Released after every sink has been unadvised, so no advise is left on
                        // this connection point.
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        // Clearing the list along with the connection point keeps the two fields
                        // in step, so a later add runs Init and starts a fresh list.
                        m_aEventSinkHelpers = null;
                    }
                }
            }
        }
    }
