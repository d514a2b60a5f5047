/*
 * Connects managed handlers to a COM object's command popup events through the standard
 * connection-point protocol. The event provider wraps an object that must implement
 * IConnectionPointContainer. On the first add_ call it looks up the connection point for one fixed
 * interface ID and creates the sink list. Every add_ call builds a fresh sink helper that holds
 * just that one delegate, advises it and keeps the returned cookie. The matching remove_ call
 * finds the first sink whose delegate equals the handler, unadvises it, and tears the connection
 * point down when the last sink goes. Add, remove and Dispose all lock on the provider instance
 * itself.
 */
namespace QuataRel
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security.Permissions;

    /// <summary>
    /// With no class interface, COM callers reach the sink only through _ICommandPopupEvents, and
    /// the type is flagged hidden in the type library.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandPopupEvents_SinkHelper : _ICommandPopupEvents
    {
        /// <summary>
        /// One delegate slot per event. The provider's add_ methods fill exactly one slot in each
        /// sink they create, so in those sinks the other five stay null and those events are
        /// ignored.
        /// </summary>
        public _ICommandPopupEvents_ClickEventHandler m_ClickDelegate;
        public _ICommandPopupEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandPopupEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandPopupEvents_ShowPopupEventHandler m_ShowPopupDelegate;
        public _ICommandPopupEvents_HidePopupEventHandler m_HidePopupDelegate;
        public _ICommandPopupEvents_DblClickEventHandler m_DblClickDelegate;
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise for this sink. The remove_ methods and
        /// UnadviseAllSinks pass it back to Unadvise to disconnect exactly this sink.
        /// </summary>
        public int m_dwCookie;

        public void Click()
        {
            // The COM source calls this when the event fires. If this sink holds no handler for
            // it, which is normal since each sink carries one handler, the call just returns.
            if (m_ClickDelegate != null) m_ClickDelegate();
        }

        public void Highlight(CommandHighlightStateConstants highlightState)
        {
            if (m_HighlightDelegate != null) m_HighlightDelegate(highlightState);
        }

        public void ContextClick(ContextTypeConstants contextType, EventBoolean cancel)
        {
            if (m_ContextClickDelegate != null) m_ContextClickDelegate(contextType, cancel);
        }

        public void ShowPopup()
        {
            if (m_ShowPopupDelegate != null) m_ShowPopupDelegate();
        }

        public void HidePopup()
        {
            if (m_HidePopupDelegate != null) m_HidePopupDelegate();
        }

        public void DblClick(EventBoolean cancel)
        {
            if (m_DblClickDelegate != null) m_DblClickDelegate(cancel);
        }

        /// <summary>
        /// Internal, so sinks are created inside this assembly, for example by the provider's add_
        /// methods. The explicit null and zero assignments restate the field defaults, so a new
        /// sink ignores every event until a delegate is set.
        /// </summary>
        internal _ICommandPopupEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ClickDelegate = null;
            m_HighlightDelegate = null;
            m_ContextClickDelegate = null;
            m_ShowPopupDelegate = null;
            m_HidePopupDelegate = null;
            m_DblClickDelegate = null;
        }
    }

    internal sealed partial class _ICommandPopupEvents_EventProvider : _ICommandPopupEvents_Event, IDisposable
    {
        /// <summary>
        /// Source object given to the constructor. Init queries it to locate the connection point.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Sinks currently advised, in the order they were added. It is null before the first add_
        /// and becomes null again after the last remove_ or after UnadviseAllSinks.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected. The add_ methods test it to decide whether Init must run
        /// first, and it is released and cleared together with the sink list.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
		
        /// <summary>
        /// Looks up the connection point for the interface ID below and starts an empty sink list.
        /// The add_ methods call it while holding the provider lock. If FindConnectionPoint throws,
        /// the exception leaves the add_ call with m_ConnectionPoint still null, so the next add_
        /// tries again.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmpConnectionPoint = null;
            // IID of the outgoing event interface whose connection point is requested from the
            // container.
            Guid tmpIID = new Guid(0xea3b2f54, 0x1469, 0x4956, 0x99,
                0x7f, 0xdf, 0xf4, 0x13, 0x3f, 0x9d, 0x21);
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = (IConnectionPoint)tmpConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }


		
        /// <summary>
        /// Each call creates a separate sink and a separate Advise connection, even for a handler
        /// already added. Adding the same handler twice therefore runs it twice per event and needs
        /// two remove_Click calls.
        /// </summary>
        public void add_Click(_ICommandPopupEvents_ClickEventHandler h)
        {
            // Locks on the provider instance, the same monitor used by the remove_ methods and
            // UnadviseAllSinks, so lazy Init and list updates cannot interleave. Monitor.Exit in
            // finally releases it even if Init or Advise throws.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupEvents_SinkHelper tmpSinkHelper = new _ICommandPopupEvents_SinkHelper();
                int cookie;
                // If Advise throws, the sink never reaches the list, and the finally block still
                // releases the lock.
                m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
                tmpSinkHelper.m_dwCookie = cookie;
                tmpSinkHelper.m_ClickDelegate = h;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

		
        /// <summary>
        /// Searches the sinks in add order and disconnects only the first one whose Click delegate
        /// equals h. Delegate equality compares target and method, so a different delegate instance
        /// for the same method still matches. Nothing happens if no sink matches or nothing was
        /// ever added.
        /// </summary>
        public void remove_Click(_ICommandPopupEvents_ClickEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    // Count is read before removal, so cnt == 1 below means the list held one sink
                    // and is now empty. The break right after RemoveAt keeps the loop from
                    // indexing past the shortened list.
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < cnt; i++)
                    {
                        _ICommandPopupEvents_SinkHelper tmpSinkHelper =
                            (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_ClickDelegate != null)
                            && (tmpSinkHelper.m_ClickDelegate.Equals(h) == true))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            // Disconnects this sink from the COM source using the cookie saved
                            // when it was added.
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // Example: with sinks A and B, removing A sees cnt 2 and keeps the
                            // connection. A later removal of B sees cnt 1, releases the connection
                            // point and nulls both fields, so the next add_ runs Init again.
                            if (cnt == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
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
        /// Same pattern as add_Click, with the handler stored in the Highlight slot of a new sink.
        /// </summary>
        public void add_Highlight(_ICommandPopupEvents_HighlightEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupEvents_SinkHelper tmpSinkHelper = new _ICommandPopupEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
                tmpSinkHelper.m_dwCookie = cookie;
                tmpSinkHelper.m_HighlightDelegate = h;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

		
        /// <summary>
        /// Same search as remove_Click, matching on the Highlight slot.
        /// </summary>
        public void remove_Highlight(_ICommandPopupEvents_HighlightEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < cnt; i++)
                    {
                        _ICommandPopupEvents_SinkHelper tmpSinkHelper =
                            (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[i];
                        // Only sinks created by add_Highlight have a non-null Highlight slot, so
                        // sinks for other events are skipped.
                        if ((tmpSinkHelper.m_HighlightDelegate != null)
                            && (tmpSinkHelper.m_HighlightDelegate.Equals(h) == true))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (cnt == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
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
        /// Same pattern as add_Click, for ContextClick handlers.
        /// </summary>
        public void add_ContextClick(_ICommandPopupEvents_ContextClickEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupEvents_SinkHelper tmpSinkHelper = new _ICommandPopupEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
                tmpSinkHelper.m_dwCookie = cookie;
                tmpSinkHelper.m_ContextClickDelegate = h;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

		
        /// <summary>
        /// Same search as remove_Click, matching on the ContextClick slot.
        /// </summary>
        public void remove_ContextClick(_ICommandPopupEvents_ContextClickEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < cnt; i++)
                    {
                        _ICommandPopupEvents_SinkHelper tmpSinkHelper =
                            (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_ContextClickDelegate != null)
                            && (tmpSinkHelper.m_ContextClickDelegate.Equals(h) == true))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (cnt == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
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
        /// Same pattern as add_Click, for ShowPopup handlers.
        /// </summary>
        public void add_ShowPopup(_ICommandPopupEvents_ShowPopupEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupEvents_SinkHelper tmpSinkHelper = new _ICommandPopupEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
                tmpSinkHelper.m_dwCookie = cookie;
                tmpSinkHelper.m_ShowPopupDelegate = h;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

		
        /// <summary>
        /// Same search as remove_Click, matching on the ShowPopup slot.
        /// </summary>
        public void remove_ShowPopup(_ICommandPopupEvents_ShowPopupEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < cnt; i++)
                    {
                        _ICommandPopupEvents_SinkHelper tmpSinkHelper =
                            (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_ShowPopupDelegate != null)
                            && (tmpSinkHelper.m_ShowPopupDelegate.Equals(h) == true))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (cnt == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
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
        /// Same pattern as add_Click, for HidePopup handlers.
        /// </summary>
        public void add_HidePopup(_ICommandPopupEvents_HidePopupEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupEvents_SinkHelper tmpSinkHelper = new _ICommandPopupEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
                tmpSinkHelper.m_dwCookie = cookie;
                tmpSinkHelper.m_HidePopupDelegate = h;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

		
        /// <summary>
        /// Same search as remove_Click, matching on the HidePopup slot.
        /// </summary>
        public void remove_HidePopup(_ICommandPopupEvents_HidePopupEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < cnt; i++)
                    {
                        _ICommandPopupEvents_SinkHelper tmpSinkHelper =
                            (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_HidePopupDelegate != null)
                            && (tmpSinkHelper.m_HidePopupDelegate.Equals(h) == true))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (cnt == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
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
        /// Same pattern as add_Click, for DblClick handlers.
        /// </summary>
        public void add_DblClick(_ICommandPopupEvents_DblClickEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupEvents_SinkHelper tmpSinkHelper = new _ICommandPopupEvents_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
                tmpSinkHelper.m_dwCookie = cookie;
                tmpSinkHelper.m_DblClickDelegate = h;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

		
        /// <summary>
        /// Same search as remove_Click, matching on the DblClick slot.
        /// </summary>
        public void remove_DblClick(_ICommandPopupEvents_DblClickEventHandler h)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < cnt; i++)
                    {
                        _ICommandPopupEvents_SinkHelper tmpSinkHelper =
                            (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_DblClickDelegate != null)
                            && (tmpSinkHelper.m_DblClickDelegate.Equals(h) == true))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (cnt == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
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
        /// Only stores the container, and no COM call is made until the first add_. The cast throws
        /// InvalidCastException if pContainer does not implement IConnectionPointContainer. A null
        /// container passes here and fails later in Init.
        /// </summary>
        public _ICommandPopupEvents_EventProvider(object pContainer)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer) pContainer;
        }

        /// <summary>
        /// Dispose unadvises every sink and releases the connection point.
        /// </summary>
        public void Dispose()
        {
            // A second call finds the connection point already null and does nothing.
            // GC.SuppressFinalize tells the runtime not to run a finalizer for this object.
            UnadviseAllSinks();
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Takes the same lock on this as the add_ and remove_ methods. It unadvises every listed
        /// sink with its cookie, then releases the connection point and clears both fields. When
        /// nothing is connected it does nothing.
        /// </summary>
        private void UnadviseAllSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // The list is non-null here because Init sets it together with
                    // m_ConnectionPoint, and every teardown path clears both.
                    foreach (_ICommandPopupEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }

    }
}
