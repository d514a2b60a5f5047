/*
 * Bridges a COM connection point that raises tool bar events to .NET delegates. The provider is
 * built over a connection point container. On the first subscription it looks up the connection
 * point and starts a list of sinks. Each add_ call advises a new sink helper that carries just
 * that one delegate, and records its cookie. Each remove_ call unadvises the first sink holding an
 * equal delegate for the same event, and when that sink was the last one, it releases the
 * connection point so a later add starts over. Every add, remove and Dispose holds the monitor on
 * the provider instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Collections;

namespace QuataRel
{
	/// <summary>
	/// Sink object passed to Advise. The connection point calls its interface methods, and each
	/// method forwards to its delegate field only when that field is set. The provider creates one
	/// sink per subscribed handler and fills a single delegate field, so calls for every other
	/// event fall through the null checks.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _ICommandBarToolBarEvents_SinkHelper : _ICommandBarToolBarEvents
	{
		/// <summary>
		/// Target for Hiding callbacks. remove_ methods find a sink by comparing the field that
		/// belongs to their own event, so a handler stored here is never matched by remove_Hide.
		/// </summary>
		public _ICommandBarToolBarEvents_HidingEventHandler m_HidingDelegate;
		public _ICommandBarToolBarEvents_HideEventHandler m_HideDelegate;
		public _ICommandBarToolBarEvents_ShowingEventHandler m_ShowingDelegate;
		public _ICommandBarToolBarEvents_ShowEventHandler m_ShowDelegate;
		public _ICommandBarToolBarEvents_ContextClickEventHandler m_ContextClickDelegate;
		public _ICommandBarToolBarEvents_DockEventHandler m_DockDelegate;
		public _ICommandBarToolBarEvents_FloatEventHandler m_FloatDelegate;
		public _ICommandBarToolBarEvents_DblClickEventHandler m_DblClickDelegate;

		/// <summary>
		/// Cookie returned by Advise for this sink, kept so it can later be passed to Unadvise on
		/// removal or disposal. It stays zero until the provider stores the real value.
		/// </summary>
		public int m_dwCookie;



		/// <summary>
		/// Cancel is passed to the handler exactly as received. With no Hiding handler on this
		/// sink, the call returns without effect.
		/// </summary>
		public void Hiding(CommandShowingConstants Cancel)
		{
			if ((m_HidingDelegate != null))
				m_HidingDelegate(Cancel);
		}

		public void Hide()
		{
			if ((m_HideDelegate != null))
				m_HideDelegate();
		}

		public void Showing(CommandShowingConstants Cancel)
		{
			if ((m_ShowingDelegate != null))
				m_ShowingDelegate(Cancel);
		}

		public void Show()
		{
			if ((m_ShowDelegate != null))
				m_ShowDelegate();
		}

		/// <summary>
		/// Both arguments go to the handler unchanged; the sink does not inspect them.
		/// </summary>
		public void ContextClick(ContextTypeConstants ContextType, EventBoolean ShowPopupDefault)
		{
			if ((m_ContextClickDelegate != null))
				m_ContextClickDelegate(ContextType, ShowPopupDefault);
		}

		public void Dock()
		{
			if ((m_DockDelegate != null))
				m_DockDelegate();
		}

		public void Float()
		{
			if ((m_FloatDelegate != null))
				m_FloatDelegate();
		}

		public void DblClick(EventBoolean ShowPopupDefault)
		{
			if ((m_DblClickDelegate != null))
				m_DblClickDelegate(ShowPopupDefault);
		}


		/// <summary>
		/// The constructor is internal, so only this assembly creates sinks, as the add_ methods
		/// do. Every field is reset explicitly to its default.
		/// </summary>
		internal _ICommandBarToolBarEvents_SinkHelper()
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

	internal sealed partial class _ICommandBarToolBarEvents_EventProvider : _ICommandBarToolBarEvents_Event, IDisposable
	{
		/// <summary>
		/// Container given to the constructor. Only Init uses it, to look up the connection point.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;


		/// <summary>
		/// Sinks currently advised, in subscription order. It is null before the first add and
		/// again after the last remove or Dispose, which is why remove_ methods test it first.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// Null means the connection point has not been looked up yet or was already released. add_
		/// methods test it to decide whether Init must run.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Connects lazily by asking the container for the connection point of the interface named
		/// by tmpIID and starting an empty sink list. It is called only from add_ methods, while
		/// they hold the provider's monitor.
		/// </summary>
		private void Init()
		{
			IConnectionPoint tmpConnectionPoint = null;
			Guid tmpIID = new Guid(0xFDB4BBD1, 0xDEC1, 0x474E, 0x84, 0x6E, 0x6C, 0x50, 0xCF, 0x76, 0xBF, 0xF8);
			m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
			m_ConnectionPoint = (IConnectionPoint) tmpConnectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Subscribes one Hiding handler by advising a new sink. Adding the same handler twice
		/// advises two sinks with two cookies, so it runs twice per event until it has been removed
		/// twice. If Advise throws, the sink never reaches the list, and the finally block still
		/// releases the monitor.
		/// </summary>
		public void add_Hiding(_ICommandBarToolBarEvents_HidingEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandBarToolBarEvents_SinkHelper wrapper = new _ICommandBarToolBarEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				// The delegate is stored only after Advise returns, so a callback arriving in
				// between finds a null field and is skipped by the sink.
				wrapper.m_HidingDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Unsubscribes the first sink whose Hiding delegate equals handler. Delegate.Equals
		/// compares target and method, so a newly built delegate for the same method and instance
		/// still matches. A handler never added, or added for another event, finds no match and
		/// nothing changes. Example: with sinks [Hiding A, Hide B], remove_Hiding(A) removes index
		/// 0 and unadvises its cookie; count was 2, so the connection point stays for B.
		/// </summary>
		public void remove_Hiding(_ICommandBarToolBarEvents_HidingEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_aEventSinkHelpers != null))
				{
					// Count is read before removal, so count == 1 below means the list has just
					// become empty.
					int count = m_aEventSinkHelpers.Count;
					int i = 0;
					if (0 < count)
					{
						do
						{
							_ICommandBarToolBarEvents_SinkHelper helper = (_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_HidingDelegate != null) && (helper.m_HidingDelegate.Equals(handler))))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(helper.m_dwCookie);
								// The last sink is gone, so the connection point is released and
								// both fields are nulled, making the next add_ call run Init
								// again. Example: removing B from [B] finds count 1 and enters
								// this branch.
								if ((count == 1))
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								// Leaving right after RemoveAt keeps the loop from walking shifted
								// indices and removes at most one sink per call.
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
		/// Same steps as add_Hiding, storing the handler in the Hide slot of a new sink.
		/// </summary>
		public void add_Hide(_ICommandBarToolBarEvents_HideEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandBarToolBarEvents_SinkHelper wrapper = new _ICommandBarToolBarEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_HideDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Mirrors remove_Hiding but matches only sinks whose Hide delegate is set and equal to
		/// handler.
		/// </summary>
		public void remove_Hide(_ICommandBarToolBarEvents_HideEventHandler handler)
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
							_ICommandBarToolBarEvents_SinkHelper helper = (_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_HideDelegate != null) && (helper.m_HideDelegate.Equals(handler))))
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
		/// Subscribes a Showing handler through its own sink and cookie.
		/// </summary>
		public void add_Showing(_ICommandBarToolBarEvents_ShowingEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandBarToolBarEvents_SinkHelper wrapper = new _ICommandBarToolBarEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_ShowingDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Removes the first sink with an equal Showing delegate, releasing the connection point if
		/// it was the only sink.
		/// </summary>
		public void remove_Showing(_ICommandBarToolBarEvents_ShowingEventHandler handler)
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
							_ICommandBarToolBarEvents_SinkHelper helper = (_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_ShowingDelegate != null) && (helper.m_ShowingDelegate.Equals(handler))))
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
		/// Subscribes a Show handler through its own sink and cookie.
		/// </summary>
		public void add_Show(_ICommandBarToolBarEvents_ShowEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandBarToolBarEvents_SinkHelper wrapper = new _ICommandBarToolBarEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_ShowDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Removes the first sink with an equal Show delegate, following the same last-sink rule as
		/// the other remove_ methods.
		/// </summary>
		public void remove_Show(_ICommandBarToolBarEvents_ShowEventHandler handler)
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
							_ICommandBarToolBarEvents_SinkHelper helper = (_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_ShowDelegate != null) && (helper.m_ShowDelegate.Equals(handler))))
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
		/// Subscribes a ContextClick handler; its sink forwards both event arguments to it.
		/// </summary>
		public void add_ContextClick(_ICommandBarToolBarEvents_ContextClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandBarToolBarEvents_SinkHelper wrapper = new _ICommandBarToolBarEvents_SinkHelper();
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
		public void remove_ContextClick(_ICommandBarToolBarEvents_ContextClickEventHandler handler)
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
							_ICommandBarToolBarEvents_SinkHelper helper = (_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[i];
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
		/// Subscribes a Dock handler through its own sink and cookie.
		/// </summary>
		public void add_Dock(_ICommandBarToolBarEvents_DockEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandBarToolBarEvents_SinkHelper wrapper = new _ICommandBarToolBarEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_DockDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Removes the first sink with an equal Dock delegate.
		/// </summary>
		public void remove_Dock(_ICommandBarToolBarEvents_DockEventHandler handler)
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
							_ICommandBarToolBarEvents_SinkHelper helper = (_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_DockDelegate != null) && (helper.m_DockDelegate.Equals(handler))))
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
		/// Subscribes a Float handler through its own sink and cookie.
		/// </summary>
		public void add_Float(_ICommandBarToolBarEvents_FloatEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandBarToolBarEvents_SinkHelper wrapper = new _ICommandBarToolBarEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(wrapper, out cookie);
				wrapper.m_dwCookie = cookie;
				wrapper.m_FloatDelegate = handler;
				m_aEventSinkHelpers.Add(wrapper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);

			}
		}

		/// <summary>
		/// Removes the first sink with an equal Float delegate.
		/// </summary>
		public void remove_Float(_ICommandBarToolBarEvents_FloatEventHandler handler)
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
							_ICommandBarToolBarEvents_SinkHelper helper = (_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[i];
							if (((helper.m_FloatDelegate != null) && (helper.m_FloatDelegate.Equals(handler))))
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
		/// Subscribes a DblClick handler; its sink passes ShowPopupDefault through.
		/// </summary>
		public void add_DblClick(_ICommandBarToolBarEvents_DblClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if ((m_ConnectionPoint == null))
					Init();

				_ICommandBarToolBarEvents_SinkHelper wrapper = new _ICommandBarToolBarEvents_SinkHelper();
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
		public void remove_DblClick(_ICommandBarToolBarEvents_DblClickEventHandler handler)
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
							_ICommandBarToolBarEvents_SinkHelper helper = (_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[i];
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
		/// Only stores the container. The cast throws InvalidCastException if the object does not
		/// implement IConnectionPointContainer, and no connection point is looked up until the
		/// first add_ call.
		/// </summary>
		public _ICommandBarToolBarEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer) container;


		}

		/// <summary>
		/// Unadvises every sink and releases the connection point.
		/// </summary>
		public void Dispose()
		{
			// A second call finds the connection point null and does nothing.
			UnadviseAllSinks();
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Holds the same monitor as the add_ and remove_ methods, since lock(this) and
		/// Monitor.Enter(this) use the instance's lock. Every recorded cookie is unadvised before
		/// the connection point is released. When no handler was ever added, or all were removed,
		/// the null check skips everything.
		/// </summary>
		private void UnadviseAllSinks()
		{
			lock (this)
			{
				if (m_ConnectionPoint != null)
				{
					foreach (_ICommandBarToolBarEvents_SinkHelper sink in m_aEventSinkHelpers)
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				}
			}
		}
	}
}
