/*
 * Connects handlers from managed code to COM events raised by a popup window form, using the
 * standard COM connection-point pattern. The event provider is built around an object that must be
 * a COM connection point container. On the first handler it adds, it looks up one connection
 * point. For each handler, it creates a fresh sink helper, advises that helper on the connection
 * point and records it in a list. The COM source then calls the helper's interface methods, and
 * each method forwards to the matching delegate if one is set. When a handler is removed, its
 * helper is unadvised. Once the list of helpers is empty, or on Dispose, the connection point is
 * released, and a later add looks it up again.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace QuataRel 
{
	#region _IPopupWindowFormEvents Sink Helper

	/// <summary>
	/// COM-visible sink that the event source calls through the _IPopupWindowFormEvents interface.
	/// ClassInterfaceType.None means no class interface is generated, so COM sees only the
	/// implemented event interface. Every advised helper receives every event, but the provider
	/// sets only one delegate field per helper. Calls for the other events find a null delegate and
	/// do nothing.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _IPopupWindowFormEvents_SinkHelper : _IPopupWindowFormEvents
	{
        /// <summary>
        /// One delegate slot per event. Within this document, each slot is filled only by the
        /// matching add_ method of the provider, which combines exactly one handler into a new
        /// helper.
        /// </summary>
        public _IPopupWindowFormEvents_HidingEventHandler m_HidingDelegate;
        public _IPopupWindowFormEvents_HideEventHandler m_HideDelegate;
        public _IPopupWindowFormEvents_ShowingEventHandler m_ShowingDelegate;
        public _IPopupWindowFormEvents_ShowEventHandler m_ShowDelegate;
        public _IPopupWindowFormEvents_ScrollVerticalEventHandler m_ScrollVerticalDelegate;
        public _IPopupWindowFormEvents_ScrollHorizontalEventHandler m_ScrollHorizontalDelegate;
        public _IPopupWindowFormEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _IPopupWindowFormEvents_ResizeEventHandler m_ResizeDelegate;
        public _IPopupWindowFormEvents_DblClickEventHandler m_DblClickDelegate;
        public _IPopupWindowFormEvents_BeforeResizeEventHandler m_BeforeResizeDelegate;
        public _IPopupWindowFormEvents_AfterResizeEventHandler m_AfterResizeDelegate;

        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise for this helper. The provider passes it back
        /// to Unadvise to detach exactly this sink. It stays 0 until the helper has been advised.
        /// </summary>
        public int m_dwCookie;

		#region _IPopupWindowFormEvents Member

		/// <summary>
		/// Forwards the COM call with its arguments passed as they are. When no Hiding handler is
		/// attached to this helper, the call returns without effect.
		/// </summary>
		public void Hiding(VisibleStateChangedConstants state, EventBoolean result)
		{
			if(m_HidingDelegate != null)
			{
				m_HidingDelegate(state, result);
				return ;
			}
		}

		public void Hide(VisibleStateChangedConstants state)
		{
			if(m_HideDelegate != null)
			{
				m_HideDelegate(state);
				return ;
			}
		}

		public void Showing(VisibleStateChangedConstants state, EventBoolean result)
		{
			if(m_ShowingDelegate != null)
			{
				m_ShowingDelegate(state, result);
				return ;
			}
		}

		public void Show(VisibleStateChangedConstants state)
		{
			if(m_ShowDelegate != null)
			{
				m_ShowDelegate(state);
				return ;
			}
		}

		/// <summary>
		/// Events without arguments follow the same forward-or-ignore rule as the events with
		/// arguments.
		/// </summary>
		public void ScrollVertical()
		{
			if(m_ScrollVerticalDelegate != null)
			{
				m_ScrollVerticalDelegate();
				return ;
			}
		}

		public void ScrollHorizontal()
		{
			if(m_ScrollHorizontalDelegate != null)
			{
				m_ScrollHorizontalDelegate();
				return ;
			}
		}

		/// <summary>
		/// The hit-test value, context type and result object reach the handler unchanged and in
		/// the same order as the COM call supplied them.
		/// </summary>
		public void ContextClick(PopupWindowHitTestConstants hitTest, ContextTypeConstants contextType, EventBoolean result)
		{
			if(m_ContextClickDelegate != null)
			{
				m_ContextClickDelegate(hitTest, contextType, result);
				return ;
			}
		}

		public void Resize()
		{
			if(m_ResizeDelegate != null)
			{
				m_ResizeDelegate();
				return ;
			}
		}

		public void DblClick(PopupWindowHitTestConstants hitTest, EventBoolean result)
		{
			if(m_DblClickDelegate != null)
			{
				m_DblClickDelegate(hitTest, result);
				return ;
			}
		}

		public void BeforeResize()
		{
			if(m_BeforeResizeDelegate != null)
			{
				m_BeforeResizeDelegate();
				return ;
			}
		}

		public void AfterResize()
		{
			if(m_AfterResizeDelegate != null)
			{
				m_AfterResizeDelegate();
				return ;
			}
		}

		#endregion

		/// <summary>
		/// Internal, so only code in this assembly creates helpers. Every delegate starts null and
		/// the cookie starts at 0 until the provider advises the helper.
		/// </summary>
		internal _IPopupWindowFormEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_HidingDelegate = null;
			m_HideDelegate = null;
			m_ShowingDelegate = null;
			m_ShowDelegate = null;
			m_ScrollVerticalDelegate = null;
			m_ScrollHorizontalDelegate = null;
			m_ContextClickDelegate = null;
			m_ResizeDelegate = null;
			m_DblClickDelegate = null;
			m_BeforeResizeDelegate = null;
			m_AfterResizeDelegate = null;
		}
	};

    #endregion

    #region _IPopupWindowFormEvents EventProvider

    internal sealed partial class _IPopupWindowFormEvents_EventProvider : _IPopupWindowFormEvents_Event, IDisposable
	{
		/// <summary>
		/// Set once by the constructor and never cleared, so Init can look up the connection point
		/// again after it has been released.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one sink helper per added handler, in the order they were added. It is null before
		/// the first add and after the last remove or Dispose.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means no connection is active. Each add_ method checks this field to decide whether
		/// Init must run first.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
		/// <summary>
		/// Asks the container for the connection point matching the event interface identifier
		/// below. It then starts an empty helper list, so a connection that was released and is now
		/// looked up again never sees stale helpers.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
			// The byte array is the interface identifier passed to FindConnectionPoint. It must
			// match the event interface that the COM source exposes, or no connection point is
			// found.
			Guid g = new Guid(new byte[]{0xd6, 0x72, 0x1c, 0xeb, 0x9f, 0x93, 0x5a, 0x45, 0x81, 0x91, 0x5d, 0x35, 0x91, 0xc6, 0x75, 0xac}); // "{EB1C72D6-939F-455A-8191-5D3591C675AC}"
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)pCP;
			m_aEventSinkHelpers = new ArrayList();
		}

		#region _IPopupWindowFormEvents Member

		/// <summary>
		/// Subscribes one Hiding handler. The steps are: take the lock, connect lazily, create a
		/// new helper, advise it to get a cookie, store the handler and record the helper. Every
		/// other add_ method repeats this sequence for its own delegate field.
		/// </summary>
		public void add_Hiding(_IPopupWindowFormEvents_HidingEventHandler h)
		{
			try
			{
                // Locks on the provider instance itself. All add_ and remove_ methods and
                // UnadviseAllSinks use this same monitor, so changes to the list and the
                // connection point never interleave.
                System.Threading.Monitor.Enter(this);
				
				// Lazy connection: no COM connection point is held until the first handler of any
				// event type is added.
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				// The helper is advised before it joins the list. If Advise throws, the helper is
				// never recorded and the finally block still releases the lock.
				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				// The field is null on a new helper, so combining h gives a delegate equal to h.
				// That equality is what remove_Hiding later matches against.
				pSinkHelper.m_HidingDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Detaches the first helper whose Hiding delegate equals h. If no helper matches, or no
		/// connection exists, nothing happens.
		/// </summary>
		public void remove_Hiding(_IPopupWindowFormEvents_HidingEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						// Delegate equality compares the target and the method. The same method on
						// a different object instance therefore does not match.
						if(pSinkHelper.m_HidingDelegate != null && pSinkHelper.m_HidingDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							// nCount was read before RemoveAt. For example, with one helper left,
							// nCount is 1 and the list is now empty, so the connection point is
							// released and both fields are reset. With three helpers, nCount is 3
							// and the connection stays open for the other two.
							if(nCount == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							// Leaving right after the removal keeps the loop from reading indexes
							// past the shortened list, whose length no longer matches nCount.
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
		/// Same sequence as add_Hiding, storing the handler in the Hide slot of its own helper.
		/// </summary>
		public void add_Hide(_IPopupWindowFormEvents_HideEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_HideDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Searches only the Hide slots, so a handler of another event type with the same target
		/// and method is never matched here.
		/// </summary>
		public void remove_Hide(_IPopupWindowFormEvents_HideEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_HideDelegate != null && pSinkHelper.m_HideDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Same sequence as add_Hiding for the Showing event.
		/// </summary>
		public void add_Showing(_IPopupWindowFormEvents_ShowingEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_ShowingDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same search-and-release rules as remove_Hiding, applied to the Showing slots.
		/// </summary>
		public void remove_Showing(_IPopupWindowFormEvents_ShowingEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_ShowingDelegate != null && pSinkHelper.m_ShowingDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Same sequence as add_Hiding for the Show event.
		/// </summary>
		public void add_Show(_IPopupWindowFormEvents_ShowEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_ShowDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same rules as remove_Hiding for the Show slots. Removing the last helper of any event
		/// type closes the shared connection.
		/// </summary>
		public void remove_Show(_IPopupWindowFormEvents_ShowEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_ShowDelegate != null && pSinkHelper.m_ShowDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Same sequence as add_Hiding for vertical scroll.
		/// </summary>
		public void add_ScrollVertical(_IPopupWindowFormEvents_ScrollVerticalEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_ScrollVerticalDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same rules as remove_Hiding, applied to the vertical-scroll slots.
		/// </summary>
		public void remove_ScrollVertical(_IPopupWindowFormEvents_ScrollVerticalEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_ScrollVerticalDelegate != null && pSinkHelper.m_ScrollVerticalDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Same sequence as add_Hiding for horizontal scroll.
		/// </summary>
		public void add_ScrollHorizontal(_IPopupWindowFormEvents_ScrollHorizontalEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_ScrollHorizontalDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same rules as remove_Hiding, applied to the horizontal-scroll slots.
		/// </summary>
		public void remove_ScrollHorizontal(_IPopupWindowFormEvents_ScrollHorizontalEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_ScrollHorizontalDelegate != null && pSinkHelper.m_ScrollHorizontalDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Adding the same handler twice advises two helpers with two cookies, so the handler then
		/// runs twice per ContextClick event.
		/// </summary>
		public void add_ContextClick(_IPopupWindowFormEvents_ContextClickEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_ContextClickDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// In that double-add case, the first call removes the earlier helper only. A second call
		/// is needed to detach the remaining one.
		/// </summary>
		public void remove_ContextClick(_IPopupWindowFormEvents_ContextClickEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_ContextClickDelegate != null && pSinkHelper.m_ContextClickDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Same sequence as add_Hiding for the Resize event.
		/// </summary>
		public void add_Resize(_IPopupWindowFormEvents_ResizeEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_ResizeDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Example: with Resize and Show handlers attached, the list holds 2 helpers. Removing
		/// Resize makes nCount 2, so the Show helper keeps the connection point alive.
		/// </summary>
		public void remove_Resize(_IPopupWindowFormEvents_ResizeEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_ResizeDelegate != null && pSinkHelper.m_ResizeDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Same sequence as add_Hiding for the double-click event.
		/// </summary>
		public void add_DblClick(_IPopupWindowFormEvents_DblClickEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_DblClickDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same rules as remove_Hiding, applied to the double-click slots.
		/// </summary>
		public void remove_DblClick(_IPopupWindowFormEvents_DblClickEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_DblClickDelegate != null && pSinkHelper.m_DblClickDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Same sequence as add_Hiding for the BeforeResize event.
		/// </summary>
		public void add_BeforeResize(_IPopupWindowFormEvents_BeforeResizeEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_BeforeResizeDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same rules as remove_Hiding, applied to the BeforeResize slots.
		/// </summary>
		public void remove_BeforeResize(_IPopupWindowFormEvents_BeforeResizeEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_BeforeResizeDelegate != null && pSinkHelper.m_BeforeResizeDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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
		/// Same sequence as add_Hiding for the AfterResize event.
		/// </summary>
		public void add_AfterResize(_IPopupWindowFormEvents_AfterResizeEventHandler h)
		{
			try
			{
                System.Threading.Monitor.Enter(this);
				
				if(m_ConnectionPoint == null)
				{
					Init();}
				

				_IPopupWindowFormEvents_SinkHelper pSinkHelper = new _IPopupWindowFormEvents_SinkHelper();
				int dwCookie = 0;

				m_ConnectionPoint.Advise(pSinkHelper, out dwCookie);
				pSinkHelper.m_dwCookie = dwCookie;
				pSinkHelper.m_AfterResizeDelegate += h;
				
				m_aEventSinkHelpers.Add(pSinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same rules as remove_Hiding, applied to the AfterResize slots.
		/// </summary>
		public void remove_AfterResize(_IPopupWindowFormEvents_AfterResizeEventHandler h)
		{
			try
			{
				System.Threading.Monitor.Enter(this);
				
				if(m_aEventSinkHelpers != null)
				{
					int nCount = m_aEventSinkHelpers.Count;
					for(int i = 0; i < nCount; i++)
					{
						_IPopupWindowFormEvents_SinkHelper  pSinkHelper = (_IPopupWindowFormEvents_SinkHelper) m_aEventSinkHelpers[i];
						if(pSinkHelper.m_AfterResizeDelegate != null && pSinkHelper.m_AfterResizeDelegate.Equals(h))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);

							if(nCount == 1)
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

		#endregion

		/// <summary>
		/// Only casts and stores the container; no COM call happens until a handler is added. A
		/// container that does not implement IConnectionPointContainer makes this cast throw
		/// InvalidCastException.
		/// </summary>
		public _IPopupWindowFormEvents_EventProvider(Object container)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
		}

		#region IDisposable Interface
		/// <summary>
		/// Detaches every sink at once. Because the container is kept, adding a handler after
		/// Dispose connects again through Init.
		/// </summary>
		public void Dispose()
		{
			UnadviseAllSinks();
            GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Uses the same monitor as the add_ and remove_ methods. The null check makes repeated
		/// calls, or a call before any handler was added, do nothing.
		/// </summary>
		private void UnadviseAllSinks()
		{
			lock (this)
			{
				if (m_ConnectionPoint != null)
				{
					// Each helper is unadvised with its own cookie before the connection point is
					// released, so the source drops every sink.
					foreach (_IPopupWindowFormEvents_SinkHelper sink in m_aEventSinkHelpers)
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				}
			}
		}
		#endregion
	};
	#endregion

	#region _ICommandEditEvents Sink Helper

	/// <summary>
	/// Sink for the command edit control's events, built on the same pattern as the popup window
	/// helper: each COM callback runs its delegate when one is set and otherwise does nothing.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _ICommandEditEvents_SinkHelper : _ICommandEditEvents
	{
        public _ICommandEditEvents_ClickEventHandler m_ClickDelegate;
        public _ICommandEditEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandEditEvents_ChangeEventHandler m_ChangeDelegate;
        public _ICommandEditEvents_KeyDownEventHandler m_KeyDownDelegate;
        public _ICommandEditEvents_KeyPressEventHandler m_KeyPressDelegate;
        public _ICommandEditEvents_KeyUpEventHandler m_KeyUpDelegate;
        public _ICommandEditEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandEditEvents_GotFocusEventHandler m_GotFocusDelegate;
        public _ICommandEditEvents_LostFocusEventHandler m_LostFocusDelegate;
        public _ICommandEditEvents_DblClickEventHandler m_DblClickDelegate;
        /// <summary>
        /// Holds the Advise cookie for this helper, which is 0 until it is advised.
        /// </summary>
        public int m_dwCookie;

		#region _ICommandEditEvents Member

		public void Click()
		{
			if(m_ClickDelegate != null)
			{
				m_ClickDelegate();
				return ;
			}
		}

		public void Highlight(CommandHighlightStateConstants state)
		{
			if(m_HighlightDelegate != null)
			{
				m_HighlightDelegate(state);
				return ;
			}
		}

		/// <summary>
		/// Passes the text and result objects straight to the handler. Without a Change handler,
		/// the COM call returns with both objects untouched.
		/// </summary>
		public void Change(EventString text, EventBoolean result)
		{
			if(m_ChangeDelegate != null)
			{
				m_ChangeDelegate(text, result);
				return ;
			}
		}

		/// <summary>
		/// The key code and shift state reach the handler in the same order as in the COM call.
		/// KeyUp below follows the same order.
		/// </summary>
		public void KeyDown(EventInteger keyCode, EventInteger shift)
		{
			if(m_KeyDownDelegate != null)
			{
				m_KeyDownDelegate(keyCode, shift);
				return ;
			}
		}

		public void KeyPress(EventInteger keyAscii)
		{
			if(m_KeyPressDelegate != null)
			{
				m_KeyPressDelegate(keyAscii);
				return ;
			}
		}

		public void KeyUp(EventInteger keyCode, EventInteger shift)
		{
			if(m_KeyUpDelegate != null)
			{
				m_KeyUpDelegate(keyCode, shift);
				return ;
			}
		}

		public void ContextClick(ContextTypeConstants contextType, EventBoolean result)
		{
			if(m_ContextClickDelegate != null)
			{
				m_ContextClickDelegate(contextType, result);
				return ;
			}
		}

		/// <summary>
		/// Focus events pass along the control that gained or lost focus, taken from the COM call.
		/// </summary>
		public void GotFocus(CommandBarControl control)
		{
			if(m_GotFocusDelegate != null)
			{
				m_GotFocusDelegate(control);
				return ;
			}
		}

		public void LostFocus(CommandBarControl control)
		{
			if(m_LostFocusDelegate != null)
			{
				m_LostFocusDelegate(control);
				return ;
			}
		}

		public void DblClick(EventBoolean result)
		{
			if(m_DblClickDelegate != null)
			{
				m_DblClickDelegate(result);
				return ;
			}
		}

		#endregion

		/// <summary>
		/// Every delegate starts null and the cookie starts at 0, so an unadvised helper ignores
		/// all events.
		/// </summary>
		internal _ICommandEditEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_ClickDelegate = null;
			m_HighlightDelegate = null;
			m_ChangeDelegate = null;
			m_KeyDownDelegate = null;
			m_KeyPressDelegate = null;
			m_KeyUpDelegate = null;
			m_ContextClickDelegate = null;
			m_GotFocusDelegate = null;
			m_LostFocusDelegate = null;
			m_DblClickDelegate = null;
		}
	}
	#endregion
}
