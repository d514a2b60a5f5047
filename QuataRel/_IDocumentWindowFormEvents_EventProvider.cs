/*
 * Connects .NET-style add/remove event subscription to a COM connection point for the
 * _IDocumentWindowFormEvents source. Each add_ method finds the connection point on first use,
 * creates a new sink helper and registers it with Advise. It then stores the returned cookie and
 * the handler on that helper and keeps it in a shared list. Each remove_ method removes the first
 * helper whose delegate for that event equals the handler and unregisters it by cookie. When that
 * helper was the last one, the connection point is released. Dispose unregisters whatever remains,
 * and every one of these methods locks the provider instance.
 */
namespace QuataRel
{
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;
    using System;

    internal sealed partial class _IDocumentWindowFormEvents_EventProvider : _IDocumentWindowFormEvents_Event, IDisposable
    {
        /// <summary>
        /// Source object given to the constructor. It is kept for the provider's whole lifetime, so
        /// Init can look up the connection point again after a full teardown.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add_ call of any event, in registration order. It
        /// is null until the first add and again after the last remove or Dispose, and it is set
        /// and cleared together with m_ConnectionPoint.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Connection point in use. Null doubles as the not-yet-connected flag that every add_
        /// method tests before calling Init.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called only from the add_ methods, under the lock and while m_ConnectionPoint is null.
        /// At that point the list is also null, so it never replaces a list that still holds
        /// registered sinks.
        /// </summary>
        private void Init()
        {
            IConnectionPoint poConnectionPoint = null;
            // Interface ID of the outgoing event interface, built from a fixed 16-byte array.
            // FindConnectionPoint uses it to choose which of the container's connection points to
            // return.
            Guid riid = new Guid(new byte[] { 0x97, 0x34, 0x1a, 0x54, 0x94, 0xbb, 0xe8, 0x45, 0x97, 90, 0x17, 0x16, 0xc7, 0xe0, 0xc5, 9 });
            // If this lookup throws, the exception leaves Init and the calling add_ method while
            // its finally still releases the lock. m_ConnectionPoint stays null, so the next add_
            // tries Init again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out poConnectionPoint);
            this.m_ConnectionPoint = (IConnectionPoint) poConnectionPoint;
            // A fresh list starts with each new connection. Cookies issued by an earlier, already
            // released connection point are therefore never unadvised against the new one.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Subscribes a Hiding handler. Every call, even with the same delegate, creates its own
        /// sink and Advise registration, so adding one delegate twice yields two helpers with two
        /// cookies.
        /// </summary>
        public void add_Hiding(_IDocumentWindowFormEvents_HidingEventHandler handler)
        {
            // Locks on the provider instance, the same object that every add_, remove_ and
            // UnadviseAllSinks method locks. Changes to the list and the connection point
            // therefore happen one at a time.
            Monitor.Enter(this);
            try
            {
                // This is the first subscription, or the first since the last sink was removed or
                // Dispose ran, so the connection is made now.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // A new helper is made for this subscription, and only its Hiding delegate field
                // is assigned below.
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise hands the helper to the source as a sink and returns a cookie for this
                // registration. If it throws, the helper is never added to the list, so nothing
                // has to be undone.
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                // The cookie is kept on the helper because remove_Hiding and UnadviseAllSinks pass
                // it to Unadvise later.
                rhs.m_dwCookie = pdwCookie;
                rhs.m_HidingDelegate = handler;
                // Helpers reach the list only after Advise succeeds, so every entry holds a cookie
                // issued by the current connection point.
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                // Runs on every path, including a throwing Init or Advise, so a failed
                // subscription never leaves the provider locked.
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Unsubscribes one Hiding handler. It scans helpers in list order and removes the first
        /// whose Hiding delegate equals the handler. A handler that was never added, or a null
        /// handler, matches nothing, and the call then changes nothing.
        /// </summary>
        public void remove_Hiding(_IDocumentWindowFormEvents_HidingEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // Null means nothing is subscribed, either before the first add or after a full
                // teardown, so there is nothing to remove.
                if (this.m_aEventSinkHelpers != null)
                {
                    // num is the count before any removal. It bounds the loop and, after a match,
                    // shows whether the removed helper was the only one left.
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        // Helpers whose Hiding field is null are skipped. Delegate.Equals compares
                        // target and method, so a freshly created delegate for the same method on
                        // the same object still matches.
                        if ((helper.m_HidingDelegate != null) && helper.m_HidingDelegate.Equals(handler))
                        {
                            // The helper leaves the list before Unadvise runs. If Unadvise throws,
                            // the helper is already untracked, and UnadviseAllSinks will not try
                            // its cookie again.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise with the stored cookie ends this sink's registration with
                            // the source.
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // For example, with three helpers num is 3 and the connection stays
                            // after the removal. With one helper num is 1, the list is now empty,
                            // and the connection point is released.
                            if (num == 1)
                            {
                                // ReleaseComObject drops the runtime's reference to the connection
                                // point's COM wrapper. Both fields are then cleared together, so
                                // the next add_ runs Init again.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only one helper is removed per call. RemoveAt has shifted the later
                            // items down, so num is stale, and on the last-sink path the list is
                            // null. Continuing would index past the end or dereference null.
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a Hide handler with the same lazy connect, Advise and store steps as
        /// add_Hiding. The handler goes into the helper's Hide delegate field.
        /// </summary>
        public void add_Hide(_IDocumentWindowFormEvents_HideEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                // Only the Hide field is assigned, which is what lets remove_Hide later find this
                // helper by its Hide delegate.
                rhs.m_HideDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first Hide handler equal to the argument. The list mixes helpers of every
        /// event, so num counts all of them, and the connection survives while any event on this
        /// provider still has a subscriber.
        /// </summary>
        public void remove_Hide(_IDocumentWindowFormEvents_HideEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HideDelegate != null) && helper.m_HideDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an Activate handler. Repeated adds stack up as separate registrations rather
        /// than replacing each other.
        /// </summary>
        public void add_Activate(_IDocumentWindowFormEvents_ActivateEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_ActivateDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Activate subscription. A delegate added twice needs two calls, each removing
        /// one helper and unadvising its cookie.
        /// </summary>
        public void remove_Activate(_IDocumentWindowFormEvents_ActivateEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ActivateDelegate != null) && helper.m_ActivateDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a Deactivate handler. After Dispose, this reconnects through Init, because
        /// the container reference from the constructor is never cleared.
        /// </summary>
        public void add_Deactivate(_IDocumentWindowFormEvents_DeactivateEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_DeactivateDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Deactivate subscription. Helpers whose Deactivate field is null are passed
        /// over, whichever add_ method created them.
        /// </summary>
        public void remove_Deactivate(_IDocumentWindowFormEvents_DeactivateEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DeactivateDelegate != null) && helper.m_DeactivateDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a Showing handler. The lock covers the null test, Init and the list update
        /// together, so two threads adding at once cannot both run Init.
        /// </summary>
        public void add_Showing(_IDocumentWindowFormEvents_ShowingEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_ShowingDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Showing subscription. After a full teardown the list is null, and the call
        /// returns without touching the connection point.
        /// </summary>
        public void remove_Showing(_IDocumentWindowFormEvents_ShowingEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ShowingDelegate != null) && helper.m_ShowingDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a Show handler following the add_Hiding sequence, with the handler stored in
        /// the helper's Show delegate field.
        /// </summary>
        public void add_Show(_IDocumentWindowFormEvents_ShowEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_ShowDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Show subscription. If removing it empties the list, the connection point is
        /// released here rather than waiting for Dispose.
        /// </summary>
        public void remove_Show(_IDocumentWindowFormEvents_ShowEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ShowDelegate != null) && helper.m_ShowDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a ScrollVertical handler. The whole step runs under the instance lock, so it
        /// is ordered against any concurrent remove_ or Dispose call.
        /// </summary>
        public void add_ScrollVertical(_IDocumentWindowFormEvents_ScrollVerticalEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_ScrollVerticalDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one ScrollVertical subscription by delegate equality, unadvising its cookie and
        /// releasing the connection point if it was the last helper of any event.
        /// </summary>
        public void remove_ScrollVertical(_IDocumentWindowFormEvents_ScrollVerticalEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ScrollVerticalDelegate != null) && helper.m_ScrollVerticalDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a ScrollHorizontal handler through its own sink and cookie, sharing the one
        /// connection point used by every other event here.
        /// </summary>
        public void add_ScrollHorizontal(_IDocumentWindowFormEvents_ScrollHorizontalEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_ScrollHorizontalDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one ScrollHorizontal subscription. If no helper matches, the list and the
        /// connection point are left untouched.
        /// </summary>
        public void remove_ScrollHorizontal(_IDocumentWindowFormEvents_ScrollHorizontalEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ScrollHorizontalDelegate != null) && helper.m_ScrollHorizontalDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a ContextClick handler, stored alone on a fresh helper.
        /// </summary>
        public void add_ContextClick(_IDocumentWindowFormEvents_ContextClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_ContextClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one ContextClick subscription. The scan stops at the first match, so earlier
        /// duplicates are removed before later ones.
        /// </summary>
        public void remove_ContextClick(_IDocumentWindowFormEvents_ContextClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ContextClickDelegate != null) && helper.m_ContextClickDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an EnterFocus handler. The cookie is recorded before the helper enters the
        /// list, so any later removal has it available.
        /// </summary>
        public void add_EnterFocus(_IDocumentWindowFormEvents_EnterFocusEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_EnterFocusDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one EnterFocus subscription using the same count, match, unadvise and last-sink
        /// release steps as remove_Hiding.
        /// </summary>
        public void remove_EnterFocus(_IDocumentWindowFormEvents_EnterFocusEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_EnterFocusDelegate != null) && helper.m_EnterFocusDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an ExitFocus handler with its own Advise registration.
        /// </summary>
        public void add_ExitFocus(_IDocumentWindowFormEvents_ExitFocusEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_ExitFocusDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one ExitFocus subscription. A second call for the same delegate does nothing
        /// unless the delegate was added more than once.
        /// </summary>
        public void remove_ExitFocus(_IDocumentWindowFormEvents_ExitFocusEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ExitFocusDelegate != null) && helper.m_ExitFocusDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a Resize handler. Init runs only if no connection point is currently held.
        /// </summary>
        public void add_Resize(_IDocumentWindowFormEvents_ResizeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_ResizeDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Resize subscription, comparing only each helper's Resize field.
        /// </summary>
        public void remove_Resize(_IDocumentWindowFormEvents_ResizeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ResizeDelegate != null) && helper.m_ResizeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a DblClick handler on a new sink registered by Advise.
        /// </summary>
        public void add_DblClick(_IDocumentWindowFormEvents_DblClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_DblClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one DblClick subscription. Because num is the count before removal, a value of 1
        /// means the list has just become empty.
        /// </summary>
        public void remove_DblClick(_IDocumentWindowFormEvents_DblClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DblClickDelegate != null) && helper.m_DblClickDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes a BeforeResize handler. Like every add_ method, it holds the lock across
        /// Advise.
        /// </summary>
        public void add_BeforeResize(_IDocumentWindowFormEvents_BeforeResizeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_BeforeResizeDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one BeforeResize subscription and releases the connection when no helper of any
        /// event remains.
        /// </summary>
        public void remove_BeforeResize(_IDocumentWindowFormEvents_BeforeResizeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_BeforeResizeDelegate != null) && helper.m_BeforeResizeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Subscribes an AfterResize handler, the last event handled here. It follows the same
        /// sequence as the others.
        /// </summary>
        public void add_AfterResize(_IDocumentWindowFormEvents_AfterResizeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IDocumentWindowFormEvents_SinkHelper rhs = new _IDocumentWindowFormEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(rhs, out pdwCookie);
                rhs.m_dwCookie = pdwCookie;
                rhs.m_AfterResizeDelegate = handler;
                this.m_aEventSinkHelpers.Add(rhs);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one AfterResize subscription by the shared removal steps.
        /// </summary>
        public void remove_AfterResize(_IDocumentWindowFormEvents_AfterResizeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_AfterResizeDelegate != null) && helper.m_AfterResizeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (num == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Keeps the source as an IConnectionPointContainer. The cast throws InvalidCastException
        /// if the object does not implement that interface, and no connection point is looked up
        /// until the first add_ call.
        /// </summary>
        public _IDocumentWindowFormEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) container;
        }

        /// <summary>
        /// Unregisters every remaining sink and releases the connection point. A second call finds
        /// m_ConnectionPoint null and does nothing.
        /// </summary>
        public void Dispose()
        {
            this.UnadviseAllSinks();
            // Tells the runtime not to run a finalizer for this object, since teardown has just
            // happened.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Unadvises each helper by its cookie in list order, then releases the connection point
        /// and clears both fields. This leaves the provider as it was before its first add_.
        /// </summary>
        private void UnadviseAllSinks()
        {
            Monitor.Enter(this);
            try
            {
                // Null means nothing is registered, for example because no add_ has succeeded yet
                // or the last sink or an earlier Dispose already tore the connection down.
                if (this.m_ConnectionPoint != null)
                {
                    // Nothing is removed inside this loop, so indexing up to the original count
                    // stays in range.
                    int num = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < num; i++)
                    {
                        _IDocumentWindowFormEvents_SinkHelper helper = (_IDocumentWindowFormEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        // If one Unadvise throws, the loop stops, and the release and clearing
                        // below are skipped. The finally still frees the lock.
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    // The release happens only after every cookie has been unadvised, because
                    // Unadvise needs the connection point.
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    // Clearing the list along with the connection point keeps the two fields null
                    // together, which the add_ and remove_ methods rely on.
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
    }
}
