/*
 * Connects a COM popup menu event source to .NET delegates through a connection point. The
 * provider keeps the container passed to its constructor, finds the connection point on the first
 * subscription, and advises one new sink helper per added handler, recording each helper with its
 * cookie in a list. Removing a handler unadvises the first helper holding an equal delegate for
 * that event. Removing the last helper releases the connection point, so the next subscription
 * looks it up again. Subscriptions, removals and Dispose all lock on the provider instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Collections;


namespace QuataRel
{
	/// <summary>
	/// Sink handed to Advise for popup menu events. Each interface method calls its delegate field
	/// only when that field is set, and the provider fills exactly one field per sink, so one sink
	/// serves one handler.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _ICommandPopupMenuEvents_SinkHelper : _ICommandPopupMenuEvents
  {
		/// <summary>
		/// Delegate slots compared by the remove_ methods, each of which looks only at the slot for
		/// its own event.
		/// </summary>
		public _ICommandPopupMenuEvents_ClickEventHandler m_ClickDelegate;
		public _ICommandPopupMenuEvents_HighlightEventHandler m_HighlightDelegate;
		public _ICommandPopupMenuEvents_ContextClickEventHandler m_ContextClickDelegate;
		public _ICommandPopupMenuEvents_ShowPopupEventHandler m_ShowPopupDelegate;
		public _ICommandPopupMenuEvents_HidePopupEventHandler m_HidePopupDelegate;
		public _ICommandPopupMenuEvents_DblClickEventHandler m_DblClickDelegate;

		/// <summary>
		/// Cookie from Advise, used later for Unadvise; it is zero until the provider stores it.
		/// </summary>
		public int m_dwCookie;



		public void Click()
		{
			if ((m_ClickDelegate != null))
				m_ClickDelegate();
		}

		/// <summary>
		/// State reaches the handler unchanged; without a Highlight handler the call is ignored.
		/// </summary>
		public void Highlight(CommandHighlightStateConstants State)
		{
			if ((m_HighlightDelegate != null))
				m_HighlightDelegate(State);
		}

		/// <summary>
		/// ContextType and ShowPopupDefault go to the handler as received.
		/// </summary>
		public void ContextClick(ContextTypeConstants ContextType, EventBoolean ShowPopupDefault)
		{
			if ((m_ContextClickDelegate != null))
				m_ContextClickDelegate(ContextType, ShowPopupDefault);
		}

		public void ShowPopup()
		{
			if ((m_ShowPopupDelegate != null))
				m_ShowPopupDelegate();
		}

		public void HidePopup()
		{
			if ((m_HidePopupDelegate != null))
				m_HidePopupDelegate();
		}

		public void DblClick(EventBoolean ShowPopupDefault)
		{
			if ((m_DblClickDelegate != null))
				m_DblClickDelegate(ShowPopupDefault);
		}


		/// <summary>
		/// Internal, so sinks are created within this assembly, as the add_ methods do. All fields
		/// start at their defaults.
		/// </summary>
		internal _ICommandPopupMenuEvents_SinkHelper()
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

	internal sealed partial class _ICommandPopupMenuEvents_EventProvider : _ICommandPopupMenuEvents_Event, IDisposable
	{
		/// <summary>
		/// Stored by the constructor and read only by Init.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;


		/// <summary>
		/// Advised sinks in subscription order. It is null until the first add and after the last
		/// remove or Dispose.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// A null value tells add_ methods to run Init before advising.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Requests the connection point for the interface identified by tmpIID and starts an empty
		/// sink list. It runs only from add_ methods under the provider's monitor.
		/// </summary>
		private void Init()
		{
			IConnectionPoint tmpConnectionPoint = null;
			Guid tmpIID = new Guid(0x8AD2E63A, 0x7A05, 0x41D9, 0x96, 0xF5, 0x04, 0xAE, 0xCC, 0x05, 0xB9, 0x3E);
			m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
			m_ConnectionPoint = (IConnectionPoint) tmpConnectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Advises a new sink holding handler in its Click slot. Example: adding Click A and then
		/// Highlight B leaves two sinks with two cookies, and one Advise per handler. Adding A
		/// twice gives two sinks, so A runs twice per click.
		/// </summary>
		public void add_Click(_ICommandPopupMenuEvents_ClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandPopupMenuEvents_SinkHelper wrapper = new _ICommandPopupMenuEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				// The slot is filled after Advise returns, so an event raised before this line
				// meets a null delegate and is skipped.
				wrapper.m_ClickDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Finds the first sink whose Click delegate equals handler by delegate equality of target
		/// and method. That sink is removed and unadvised; a handler with no matching sink leaves
		/// everything unchanged.
		/// </summary>
		public void remove_Click(_ICommandPopupMenuEvents_ClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_aEventSinkHelpers != null))
				{
					// Read before removal, so a value of 1 below means the list is now empty.
					int count = m_aEventSinkHelpers.Count;
					int i = 0;
					if (0 < count)
					{
						do
						{
							_ICommandPopupMenuEvents_SinkHelper helper = (_ICommandPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_ClickDelegate != null) && (helper.m_ClickDelegate.Equals(handler))))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(helper.m_dwCookie);
								// The only sink was removed, so the connection point is released
								// and both fields reset, making the next add_ call run Init again.
								// Example: removing B from [B] enters this branch; removing A from
								// [A, B] does not.
								if ((count == 1))
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								// Stopping here removes at most one sink and avoids indices
								// shifted by RemoveAt.
								break;
							}

							i = (i + 1);
						} while ((i < count));
					}
				}

			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Same steps as add_Click for the Highlight slot.
		/// </summary>
		public void add_Highlight(_ICommandPopupMenuEvents_HighlightEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandPopupMenuEvents_SinkHelper wrapper = new _ICommandPopupMenuEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_HighlightDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Matches only sinks with a non-null, equal Highlight delegate.
		/// </summary>
		public void remove_Highlight(_ICommandPopupMenuEvents_HighlightEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_aEventSinkHelpers != null))
				{
					int count = m_aEventSinkHelpers.Count;
					int i = 0;
					if (0 < count)
					{
						do
						{
							_ICommandPopupMenuEvents_SinkHelper helper = (_ICommandPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_HighlightDelegate != null) && (helper.m_HighlightDelegate.Equals(handler))))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(helper.m_dwCookie);
								if ((count == 1))
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}

							i = (i + 1);
						} while ((i < count));
					}
				}

			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Subscribes a ContextClick handler through its own sink and cookie.
		/// </summary>
		public void add_ContextClick(_ICommandPopupMenuEvents_ContextClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandPopupMenuEvents_SinkHelper wrapper = new _ICommandPopupMenuEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_ContextClickDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Removes the first sink with an equal ContextClick delegate.
		/// </summary>
		public void remove_ContextClick(_ICommandPopupMenuEvents_ContextClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_aEventSinkHelpers != null))
				{
					int count = m_aEventSinkHelpers.Count;
					int i = 0;
					if (0 < count)
					{
						do
						{
							_ICommandPopupMenuEvents_SinkHelper helper = (_ICommandPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_ContextClickDelegate != null) && (helper.m_ContextClickDelegate.Equals(handler))))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(helper.m_dwCookie);
								if ((count == 1))
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}

							i = (i + 1);
						} while ((i < count));
					}
				}

			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Subscribes a ShowPopup handler through its own sink and cookie.
		/// </summary>
		public void add_ShowPopup(_ICommandPopupMenuEvents_ShowPopupEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandPopupMenuEvents_SinkHelper wrapper = new _ICommandPopupMenuEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_ShowPopupDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Removes the first sink with an equal ShowPopup delegate.
		/// </summary>
		public void remove_ShowPopup(_ICommandPopupMenuEvents_ShowPopupEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_aEventSinkHelpers != null))
				{
					int count = m_aEventSinkHelpers.Count;
					int i = 0;
					if (0 < count)
					{
						do
						{
							_ICommandPopupMenuEvents_SinkHelper helper = (_ICommandPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_ShowPopupDelegate != null) && (helper.m_ShowPopupDelegate.Equals(handler))))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(helper.m_dwCookie);
								if ((count == 1))
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}

							i = (i + 1);
						} while ((i < count));
					}
				}

			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Subscribes a HidePopup handler through its own sink and cookie.
		/// </summary>
		public void add_HidePopup(_ICommandPopupMenuEvents_HidePopupEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandPopupMenuEvents_SinkHelper wrapper = new _ICommandPopupMenuEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_HidePopupDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Removes the first sink with an equal HidePopup delegate.
		/// </summary>
		public void remove_HidePopup(_ICommandPopupMenuEvents_HidePopupEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_aEventSinkHelpers != null))
				{
					int count = m_aEventSinkHelpers.Count;
					int i = 0;
					if (0 < count)
					{
						do
						{
							_ICommandPopupMenuEvents_SinkHelper helper = (_ICommandPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_HidePopupDelegate != null) && (helper.m_HidePopupDelegate.Equals(handler))))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(helper.m_dwCookie);
								if ((count == 1))
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}

							i = (i + 1);
						} while ((i < count));
					}
				}

			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Subscribes a DblClick handler through its own sink and cookie.
		/// </summary>
		public void add_DblClick(_ICommandPopupMenuEvents_DblClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandPopupMenuEvents_SinkHelper wrapper = new _ICommandPopupMenuEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_DblClickDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Removes the first sink with an equal DblClick delegate, releasing the connection point
		/// when it was the last sink.
		/// </summary>
		public void remove_DblClick(_ICommandPopupMenuEvents_DblClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_aEventSinkHelpers != null))
				{
					int count = m_aEventSinkHelpers.Count;
					int i = 0;
					if (0 < count)
					{
						do
						{
							_ICommandPopupMenuEvents_SinkHelper helper = (_ICommandPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_DblClickDelegate != null) && (helper.m_DblClickDelegate.Equals(handler))))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(helper.m_dwCookie);
								if ((count == 1))
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}

							i = (i + 1);
						} while ((i < count));
					}
				}

			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// The cast fails with InvalidCastException when container lacks IConnectionPointContainer.
		/// No COM call is made until the first add_ call.
		/// </summary>
		public _ICommandPopupMenuEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer) container;


		}

    /// <summary>
    /// Unadvises every sink and releases the connection point.
    /// </summary>
    public void Dispose()
    {
      // Calling again finds no connection point and has no effect.
      UnadviseAllSinks();
      GC.SuppressFinalize(this);
		}

		/// <summary>
		/// lock(this) shares the monitor used by the add_ and remove_ methods, so disposal cannot
		/// interleave with them. All cookies are unadvised before the connection point is released,
		/// and the null check makes this a no-op when no sinks remain.
		/// </summary>
		private void UnadviseAllSinks()
		{
			lock (this)
			{
				if (m_ConnectionPoint != null)
				{
					foreach (_ICommandPopupMenuEvents_SinkHelper sink in m_aEventSinkHelpers)
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				}
			}
		}
	}
}
