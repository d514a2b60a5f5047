/*
 * Subscribes .NET delegates to COM connection-point events through a container object that is cast
 * to IConnectionPointContainer at construction. The first add for any event looks up one
 * connection point by interface ID. Each handler added then gets its own
 * _IDockWindowFormEvents_SinkHelper, which is advised on that connection point, and the returned
 * cookie is kept on the helper. All nineteen event kinds share that connection point and one
 * helper list. Removing the last helper, or disposing, unadvises the cookies, releases the
 * connection point and clears both fields, so the next add starts the lookup again.
 */
namespace QuataRel {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    internal sealed partial class _IDockWindowFormEvents_EventProvider : _IDockWindowFormEvents_Event, IDisposable {
        /// <summary>
        /// Set once by the constructor and never cleared. Init asks it for the connection point
        /// each time the provider goes from no subscriptions to one.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one helper per successful add, across every event kind, in the order they were
        /// added. It is null exactly when m_ConnectionPoint is null, because Init sets both and
        /// every release path clears both.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until the first add, and null again after the last remove or after
        /// UnadviseAllSinks. The add methods use this null test to decide whether Init must run.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Runs only when m_ConnectionPoint is null, from inside an add method's lock. Both fields
        /// are assigned only after FindConnectionPoint returns, so an exception from the lookup
        /// leaves the provider with no subscriptions, and the next add tries the lookup again.
        /// </summary>
        private void Init() {
            IConnectionPoint pICP = null;
            // The outgoing interface ID that the container uses to pick the connection point. The
            // sixteen bytes are passed to the Guid byte-array constructor exactly as written.
            Guid IID__IDockWindowFormEvents = new Guid(new byte[] { 4, 110, 0x33, 0xf5, 0x53, 0xe5, 0x48, 0x43, 0x92, 0xe0, 130, 170, 0x45, 3, 0x37, 140 });
            // The GUID is passed by ref and the connection point comes back through the out
            // parameter.
            m_ConnectionPointContainer.FindConnectionPoint(ref IID__IDockWindowFormEvents, out pICP);
            m_ConnectionPoint = (IConnectionPoint) pICP;
            // Any earlier list has already been set to null by a release path, so the list always
            // starts empty when a new connection point is obtained.
            m_aEventSinkHelpers = new ArrayList();
        }
        /// <summary>
        /// Each call advises a new sink, even for a delegate already added. Adding the same handler
        /// twice gives two cookies and two list entries, and remove_Hiding must then be called
        /// twice to drop both.
        /// </summary>
        public void add_Hiding(_IDockWindowFormEvents_HidingEventHandler value) {
            // Locking on the provider makes the null test, Init and the list update one step. Two
            // threads making their first add at the same moment therefore cannot both run Init and
            // replace each other's list.
            lock (this) {
                // Only the first add after construction or after a full release reaches Init.
                // Later adds for any event reuse the existing connection point.
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                // Advise runs before the helper is stored. If Advise throws, the list is unchanged
                // and no cookie is recorded, although Init may already have run.
                this.m_ConnectionPoint.Advise(helper, out cookie);
                // The cookie is the only key Unadvise accepts, so it must be stored before the
                // helper can be found by a remove or by UnadviseAllSinks.
                helper.m_dwCookie = cookie;
                // Only this one delegate field is set on the new helper, which lets each remove
                // method find helpers for its own event by testing its own field.
                helper.m_HidingDelegate = value;
                // The list position tracks the order of adds, and the remove scans walk it from
                // the front.
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Drops at most one subscription: the first helper, in list order, whose Hiding delegate
        /// equals value. Example: with helpers [Hiding A, Show B, Hiding A], removing A takes out
        /// index 0 only and leaves the second A advised.
        /// </summary>
        public void remove_Hiding(_IDockWindowFormEvents_HidingEventHandler value) {
            lock (this) {
                // A null list means nothing is subscribed, either because nothing was ever added
                // or because the last helper was removed. The call then does nothing.
                if (this.m_aEventSinkHelpers != null) {
                    // The count is read before any removal. The loop breaks right after RemoveAt,
                    // so this stale upper bound is never used on the shortened list.
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        // The null test skips helpers created for other events, whose Hiding field
                        // was not set by their add method. Delegate Equals matches on the same
                        // method and target, so a newly built delegate for the same handler still
                        // finds the entry.
                        if ((item.m_HidingDelegate != null) && item.m_HidingDelegate.Equals(value)) {
                            // The helper leaves the list before Unadvise runs, so if Unadvise
                            // throws, the list no longer holds that helper.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            // Because helpers was counted before RemoveAt, a value of 1 means the
                            // list is now empty. Example: with Hiding and Show subscribed, the
                            // count is 2 and removing Show keeps the connection point; a later
                            // remove of Hiding sees 1 and releases it.
                            if (helpers == 1) {
                                // ReleaseComObject lowers the runtime callable wrapper's reference
                                // count. The field is then set to null so the next add goes back
                                // through Init.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stopping after the first match keeps duplicate registrations intact
                            // and stops the stale count from indexing past the list.
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Shares the connection point and list with every other event. If Hiding is already
        /// subscribed, this add skips Init and the list grows from one helper to two.
        /// </summary>
        public void add_Hide(_IDockWindowFormEvents_HideEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Only m_HideDelegate is set on this helper, so remove_Hide recognises it and the
                // other remove methods pass over it.
                helper.m_HideDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Scans the shared list for the first helper whose Hide delegate equals value and
        /// unadvises it. Helpers for other events have no Hide delegate, fail the null test and are
        /// skipped.
        /// </summary>
        public void remove_Hide(_IDockWindowFormEvents_HideEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_HideDelegate != null) && item.m_HideDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            // The decision to release counts helpers of every event, not only Hide
                            // helpers. Removing the last Hide handler keeps the connection point
                            // while any other event still has a helper.
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// A handler added twice for Activate is advised twice, so the connection point holds two
        /// connections for it, each with its own cookie.
        /// </summary>
        public void add_Activate(_IDockWindowFormEvents_ActivateEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ActivateDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Each call removes one matching Activate helper. Two identical adds therefore need two
        /// removes before neither is advised.
        /// </summary>
        public void remove_Activate(_IDockWindowFormEvents_ActivateEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_ActivateDelegate != null) && item.m_ActivateDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            // When this was the only helper of any kind, the provider returns to
                            // its constructed state: the container is kept and both other fields
                            // are null.
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Follows the same lazy-init, advise, record-cookie, store order as the other add methods,
        /// and stores the delegate in m_DeactivateDelegate.
        /// </summary>
        public void add_Deactivate(_IDockWindowFormEvents_DeactivateEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_DeactivateDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Uses the same first-match scan as the other remove methods, with the Deactivate field as
        /// the key.
        /// </summary>
        public void remove_Deactivate(_IDockWindowFormEvents_DeactivateEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    // index rises only when an entry does not match, and the loop ends on the
                    // first match, so each entry is visited at most once. Example: with 4 helpers
                    // and the match at index 3, indexes 0 to 2 are checked and passed over.
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_DeactivateDelegate != null) && item.m_DeactivateDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// The Showing handler has its own connection and cookie, separate from any Show handler,
        /// even when both delegates point to the same method.
        /// </summary>
        public void add_Showing(_IDockWindowFormEvents_ShowingEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ShowingDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// If no helper holds an equal Showing delegate, the loop runs to the end and changes
        /// nothing, and the connection point stays advised for the other helpers.
        /// </summary>
        public void remove_Showing(_IDockWindowFormEvents_ShowingEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_ShowingDelegate != null) && item.m_ShowingDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Adds a Show subscription under the same lock and lazy Init as the other events.
        /// </summary>
        public void add_Show(_IDockWindowFormEvents_ShowEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ShowDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Called before any add, or after everything was removed, this finds a null list and
        /// returns without touching the connection point.
        /// </summary>
        public void remove_Show(_IDockWindowFormEvents_ShowEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        // The match uses the first helper whose Show delegate is equal. A Show
                        // handler that is still in the list after this call must have come from a
                        // separate add.
                        if ((item.m_ShowDelegate != null) && item.m_ShowDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Records the delegate passed in, so a later remove must pass a delegate equal to it.
        /// </summary>
        public void add_ScrollVertical(_IDockWindowFormEvents_ScrollVerticalEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ScrollVerticalDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Delegate Equals compares the method and target, so a delegate built again from the same
        /// instance method matches the stored one. A delegate on a different instance of the same
        /// class does not match.
        /// </summary>
        public void remove_ScrollVertical(_IDockWindowFormEvents_ScrollVerticalEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_ScrollVerticalDelegate != null) && item.m_ScrollVerticalDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Each add appends to the end of the list. Example: Hide, Dock, then ScrollHorizontal
        /// gives indexes 0, 1 and 2.
        /// </summary>
        public void add_ScrollHorizontal(_IDockWindowFormEvents_ScrollHorizontalEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ScrollHorizontalDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Continuing the example, removing the ScrollHorizontal handler matches at index 2 and
        /// RemoveAt leaves Hide and Dock at indexes 0 and 1. The count was 3, so no release
        /// happens.
        /// </summary>
        public void remove_ScrollHorizontal(_IDockWindowFormEvents_ScrollHorizontalEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_ScrollHorizontalDelegate != null) && item.m_ScrollHorizontalDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Advise comes before the list update, so if Advise fails for this ContextClick handler,
        /// the earlier helpers and their cookies are unaffected.
        /// </summary>
        public void add_ContextClick(_IDockWindowFormEvents_ContextClickEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ContextClickDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes the first ContextClick helper equal to value and unadvises it by the cookie that
        /// add_ContextClick stored.
        /// </summary>
        public void remove_ContextClick(_IDockWindowFormEvents_ContextClickEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_ContextClickDelegate != null) && item.m_ContextClickDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Stores the cookie and then the EnterFocus delegate on a new helper that no other code
        /// path has seen yet.
        /// </summary>
        public void add_EnterFocus(_IDockWindowFormEvents_EnterFocusEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_EnterFocusDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Unadvise is given the cookie saved when this helper was advised, which identifies the
        /// connection this handler added.
        /// </summary>
        public void remove_EnterFocus(_IDockWindowFormEvents_EnterFocusEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_EnterFocusDelegate != null) && item.m_EnterFocusDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Adds an ExitFocus subscription with its own helper and cookie.
        /// </summary>
        public void add_ExitFocus(_IDockWindowFormEvents_ExitFocusEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ExitFocusDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Skips every helper whose ExitFocus field is null, which covers all helpers added for
        /// other events.
        /// </summary>
        public void remove_ExitFocus(_IDockWindowFormEvents_ExitFocusEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_ExitFocusDelegate != null) && item.m_ExitFocusDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Passing null still advises a helper and stores it, with a null Resize delegate.
        /// </summary>
        public void add_Resize(_IDockWindowFormEvents_ResizeEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ResizeDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// A null value never matches, because of the null test on the stored delegate. A helper
        /// added with a null Resize delegate is therefore unadvised only by UnadviseAllSinks, or
        /// released with the connection point.
        /// </summary>
        public void remove_Resize(_IDockWindowFormEvents_ResizeEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_ResizeDelegate != null) && item.m_ResizeDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Registers the delegate as passed in. A combined (multicast) delegate is stored as one
        /// value on one helper.
        /// </summary>
        public void add_Dock(_IDockWindowFormEvents_DockEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_DockDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Delegate Equals on a combined delegate compares the whole invocation list. To remove a
        /// combined Dock handler, pass an equal combined delegate; passing one of its parts does
        /// not match.
        /// </summary>
        public void remove_Dock(_IDockWindowFormEvents_DockEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_DockDelegate != null) && item.m_DockDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// If the last subscription was removed earlier, m_ConnectionPoint is null here. Init then
        /// asks the container again and a new list is created.
        /// </summary>
        public void add_Float(_IDockWindowFormEvents_FloatEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FloatDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one Float helper. Cookies from before a full release are never reused, because
        /// that release set the whole list to null.
        /// </summary>
        public void remove_Float(_IDockWindowFormEvents_FloatEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_FloatDelegate != null) && item.m_FloatDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Subscriptions are not limited per event: five Collapse adds give five helpers, five
        /// Advise calls and five cookies.
        /// </summary>
        public void add_Collapse(_IDockWindowFormEvents_CollapseEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_CollapseDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// In the five-add example, the first four removes each see a count above 1. Only the fifth
        /// sees 1 and releases the connection point, assuming no other event has helpers.
        /// </summary>
        public void remove_Collapse(_IDockWindowFormEvents_CollapseEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_CollapseDelegate != null) && item.m_CollapseDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Uses the same connection point as every other event, so an Expand handler keeps it alive
        /// for all of them.
        /// </summary>
        public void add_Expand(_IDockWindowFormEvents_ExpandEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ExpandDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Example: with three Expand helpers and one DblClick helper, removing all three Expand
        /// handlers sees counts of 4, 3 and 2, so the connection point stays for DblClick.
        /// </summary>
        public void remove_Expand(_IDockWindowFormEvents_ExpandEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_ExpandDelegate != null) && item.m_ExpandDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Gives the DblClick handler its own helper, so one event's handler can be removed without
        /// affecting the others.
        /// </summary>
        public void add_DblClick(_IDockWindowFormEvents_DblClickEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_DblClickDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Finishing the Expand example, this remove sees a count of 1 for the remaining DblClick
        /// helper, unadvises it and releases the connection point.
        /// </summary>
        public void remove_DblClick(_IDockWindowFormEvents_DblClickEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_DblClickDelegate != null) && item.m_DblClickDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// BeforeResize and AfterResize handlers are advised separately, even when the same caller
        /// subscribes both.
        /// </summary>
        public void add_BeforeResize(_IDockWindowFormEvents_BeforeResizeEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_BeforeResizeDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Only helpers whose BeforeResize field is set are considered. An AfterResize helper for
        /// the same method is left in place.
        /// </summary>
        public void remove_BeforeResize(_IDockWindowFormEvents_BeforeResizeEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_BeforeResizeDelegate != null) && item.m_BeforeResizeDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Subscribes an AfterResize handler. This also works after Dispose, because Dispose only
        /// clears the connection point and this method then runs Init again.
        /// </summary>
        public void add_AfterResize(_IDockWindowFormEvents_AfterResizeEventHandler value) {
            lock (this) {
                if (m_ConnectionPoint == null) {
                    this.Init();
                }
                _IDockWindowFormEvents_SinkHelper helper = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_AfterResizeDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Matches the first AfterResize helper equal to value and releases the connection point if
        /// that helper was the last entry in the list.
        /// </summary>
        public void remove_AfterResize(_IDockWindowFormEvents_AfterResizeEventHandler value) {
            lock (this) {
                if (this.m_aEventSinkHelpers != null) {
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if ((item.m_AfterResizeDelegate != null) && item.m_AfterResizeDelegate.Equals(value)) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                            if (helpers == 1) {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        index++;
                    }
                }
            }
        }
        /// <summary>
        /// Casting to IConnectionPointContainer throws InvalidCastException here for an object that
        /// does not implement it. A null container passes the cast and fails later, with
        /// NullReferenceException, on the first Init.
        /// </summary>
        public _IDockWindowFormEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) container;
        }
        /// <summary>
        /// Works whether or not any handlers were added, because UnadviseAllSinks returns at once
        /// when no connection point is held. A second call does nothing for the same reason.
        /// </summary>
        public void Dispose() {
            // The cleanup runs through UnadviseAllSinks on this path.
            this.UnadviseAllSinks();
            // Suppressing finalization stops the runtime from calling the finalizer once
            // Dispose has already done the cleanup.
            GC.SuppressFinalize(this);
        }
        /// <summary>
        /// Ends every subscription in one step under the same lock as add and remove, whatever its
        /// event kind or duplicate count.
        /// </summary>
        private void UnadviseAllSinks() {
            lock (this) {
                // Testing the connection point is enough, because it is non-null exactly when the
                // list is non-null.
                if (this.m_ConnectionPoint != null) {
                    // Helpers are unadvised where they stand instead of being removed one by one,
                    // since the whole list is dropped afterwards.
                    int helpers = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < helpers) {
                        _IDockWindowFormEvents_SinkHelper item = (_IDockWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        // Each helper's own cookie is used, so a handler added twice has both of
                        // its connections ended.
                        this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                        index++;
                    }
                    // After this step the provider is back to its constructed state, and a later
                    // add subscribes again through Init.
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
        }
    }
}
