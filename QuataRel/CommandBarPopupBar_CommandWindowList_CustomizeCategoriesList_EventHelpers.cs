/*
 * Connects .NET event handlers to COM objects that publish events through connection points. Each
 * event provider wraps one watched object and exposes C# events. On the first subscription it asks
 * the object's connection-point container for a single event interface. Each handler then gets its
 * own sink helper, and that sink is advised separately and keeps the returned cookie. When COM
 * raises an event, it calls a method on the sink, and the sink forwards the call to the one
 * delegate it holds. Removing the last sink, or disposing the provider, unadvises and releases the
 * connection point, and the next subscription sets it up again.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;

namespace QuataRel {
internal sealed partial class _ICommandSplitPopupMenuEvents_EventProvider: _ICommandSplitPopupMenuEvents_Event, IDisposable
{
  # region " IDisposable Implementation  "
  /// <summary>
  /// Disposal unadvises every sink and releases the connection point.
  /// </summary>
  public void Dispose()
  {
    // Unadvising first and then suppressing finalization means nothing is left for finalization to
    // do once Dispose returns.
    this.UnadviseAllSinks();
    // Tells the runtime not to run a finalizer for this object, because the COM cleanup has
    // already been done here.
    GC.SuppressFinalize(this);
  }

  /// <summary>
  /// Shared by Dispose. It takes the same monitor the event accessors use, so disposal cannot
  /// interleave with an add or remove running on another thread.
  /// </summary>
  private void UnadviseAllSinks()
  {
    // lock(this) and Monitor.Enter(this) in the accessors lock the same object, so all changes to
    // the connection point and the sink list are serialized.
    lock (this)
    {
      // A null connection point means no handler is subscribed, either because Init never ran or
      // because the last sink was already removed. Disposal then does nothing, and calling Dispose
      // twice is harmless.
      if (m_ConnectionPoint != null)
      {
        // Each sink was advised on its own, so each cookie has to be unadvised on its own before
        // the connection point is released.
        foreach (_ICommandSplitPopupMenuEvents_SinkHelper sink in m_aEventSinkHelpers)
          m_ConnectionPoint.Unadvise(sink.m_dwCookie);
        // Drops this runtime callable wrapper's reference to the COM connection point once no
        // sinks remain on it.
        Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        // Clearing both fields returns the provider to its not-yet-initialized state, so a later
        // add would run Init again.
        m_aEventSinkHelpers = null;
      }
    }
  }
  # endregion
  /// <summary>
  /// The watched object cast to IConnectionPointContainer by the constructor. It is kept for the
  /// provider's lifetime so that Init can be run again after a full teardown.
  /// </summary>
  private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
  /// <summary>
  /// Sink helpers currently advised, in subscription order. It is non-null exactly while
  /// m_ConnectionPoint is non-null, because both are set in Init and cleared together.
  /// </summary>
  private System.Collections.ArrayList m_aEventSinkHelpers;
  /// <summary>
  /// Connection point for this provider's single event interface. Null means no sinks are advised.
  /// </summary>
  private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

  /// <summary>
  /// Called lazily from an add accessor while the monitor is held. If FindConnectionPoint throws,
  /// m_ConnectionPoint stays null and the add fails without adding a sink.
  /// </summary>
  private void Init()
  {
    System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
    // The 16-byte array forms the interface identifier that FindConnectionPoint looks up. It must
    // match the event interface the sink helper implements.
    Guid tempGuid = new Guid(new byte[] {208,234,173,250,102,215,23,69,167,40,167,242,148,171,99,189});
    // Asks the container for the connection point of that interface. It is passed by ref because
    // the COM signature takes the GUID by reference.
    m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
    m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint) tempConnectionPoint;
    // A fresh, empty list is created each time the connection point is reacquired, so no stale
    // cookies from an earlier connection survive.
    m_aEventSinkHelpers = new System.Collections.ArrayList();
  }

  /// <summary>
  /// <para><c>Occurs when the user clicks an command bar control.</c></para>
  /// <para><c>Public Procedure Click() As Void</c></para>
  /// </summary>
  public event _ICommandSplitPopupMenuEvents_ClickEventHandler Click
  {
    // Each subscription creates and advises its own sink. Adding the same handler twice therefore
    // creates two COM subscriptions, and the handler is called twice per event.
    add
    {
      // An explicit Monitor.Enter with try/finally behaves the same as lock(this). The monitor is
      // released even if Init or Advise throws.
      System.Threading.Monitor.Enter(this);
      try
      {
        // Lazy setup: the connection point is acquired only when the first handler arrives, or
        // again after the last one was removed.
        if (m_ConnectionPoint == null)
          this.Init();
        // A new sink is used instead of a shared one, so each handler has its own cookie and can
        // be unadvised without affecting the others.
        _ICommandSplitPopupMenuEvents_SinkHelper tempSink = new _ICommandSplitPopupMenuEvents_SinkHelper();
        int cookie = 0;
        // Advise registers the sink with the COM source and returns the cookie that Unadvise needs
        // later. If Advise throws, the sink is never added to the list.
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        // Combining with the sink's null field just yields value, so each sink holds exactly one
        // handler. The field is set after Advise, and the sink's null check covers any event that
        // arrives in between.
        tempSink.m_ClickDelegate = ( _ICommandSplitPopupMenuEvents_ClickEventHandler) System.Delegate.Combine(tempSink.m_ClickDelegate, value);
        // The sink is recorded only after Advise succeeded, so every listed sink has a valid
        // cookie for removal and disposal.
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        // Releases the monitor taken above, including when an exception is thrown.
        System.Threading.Monitor.Exit(this);
      }
    }
    // Removes only the first sink whose handler equals value. Delegate equality compares target
    // and method, so a newly created delegate for the same method and target matches. If nothing
    // matches, or nothing was ever subscribed, this accessor does nothing.
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        // The list is null before the first add and after a full teardown. Removing a handler in
        // that state is a no-op.
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          // The loop bound is taken once, before any change. This works because the loop breaks
          // right after the single RemoveAt.
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandSplitPopupMenuEvents_SinkHelper tempSink = (_ICommandSplitPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            // A sink subscribed for another event has null in this field, so the null test skips
            // it before Equals is called.
            if ((tempSink.m_ClickDelegate != null)  && (tempSink.m_ClickDelegate.Equals(value)))
            {
              // The sink is taken out of the list before it is unadvised. If Unadvise throws, the
              // list no longer refers to it.
              m_aEventSinkHelpers.RemoveAt(nIndex);
              // Uses the cookie saved at Advise time to stop COM from calling this sink.
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              // nCount is the count before removal. For example, with 3 sinks, removing one leaves
              // 2 and the connection point stays. With 1 sink, nCount is 1, so the list is now
              // empty and everything is released.
              if (nCount <= 1)
              {
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                // Clearing the list along with the connection point keeps the two fields null or
                // non-null together, which both Init and the null checks rely on.
                m_aEventSinkHelpers = null;
              }
              // Stops after one match, so a handler subscribed twice needs two removes.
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
  }

  /// <summary>
  /// <para><c>Occurs when a command or command bar control is highlighted.</c></para>
  /// </summary>
  public event _ICommandSplitPopupMenuEvents_HighlightEventHandler Highlight
  {
    // Follows the same advise-per-handler pattern as Click. The new sink holds only a highlight
    // delegate, and COM calls into it with the highlight state.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandSplitPopupMenuEvents_SinkHelper tempSink = new _ICommandSplitPopupMenuEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_HighlightDelegate = ( _ICommandSplitPopupMenuEvents_HighlightEventHandler) System.Delegate.Combine(tempSink.m_HighlightDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    // Only sinks holding a highlight delegate can match here, so removing a highlight handler
    // never unadvises a sink that belongs to another event.
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandSplitPopupMenuEvents_SinkHelper tempSink = (_ICommandSplitPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_HighlightDelegate != null)  && (tempSink.m_HighlightDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              if (nCount <= 1)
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
  }

  /// <summary>
  /// <para><c>Occurs when right-clicking on a command bar control.</c></para>
  /// </summary>
  public event _ICommandSplitPopupMenuEvents_ContextClickEventHandler ContextClick
  {
    // Same per-handler sink pattern. Right-click notifications come in through the sink's
    // ContextClick method with a context type and a cancel argument.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandSplitPopupMenuEvents_SinkHelper tempSink = new _ICommandSplitPopupMenuEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_ContextClickDelegate = ( _ICommandSplitPopupMenuEvents_ContextClickEventHandler) System.Delegate.Combine(tempSink.m_ContextClickDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandSplitPopupMenuEvents_SinkHelper tempSink = (_ICommandSplitPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_ContextClickDelegate != null)  && (tempSink.m_ContextClickDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              if (nCount <= 1)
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
  }

  /// <summary>
  /// <para><c>Occurs before a drop-down command bar control displays its list.</c></para>
  /// <para><c>Public Procedure ShowPopup() As Void</c></para>
  /// </summary>
  public event _ICommandSplitPopupMenuEvents_ShowPopupEventHandler ShowPopup
  {
    // Same pattern as the events above. This event's sink field is m_ShowPopupDelegate, and only
    // that field is compared on removal.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandSplitPopupMenuEvents_SinkHelper tempSink = new _ICommandSplitPopupMenuEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_ShowPopupDelegate = ( _ICommandSplitPopupMenuEvents_ShowPopupEventHandler) System.Delegate.Combine(tempSink.m_ShowPopupDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandSplitPopupMenuEvents_SinkHelper tempSink = (_ICommandSplitPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_ShowPopupDelegate != null)  && (tempSink.m_ShowPopupDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              if (nCount <= 1)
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
  }

  /// <summary>
  /// <para><c>Occurs when a drop-down command bar control closes its list.</c></para>
  /// <para><c>Public Procedure HidePopup() As Void</c></para>
  /// </summary>
  public event _ICommandSplitPopupMenuEvents_HidePopupEventHandler HidePopup
  {
    // Same pattern. Each subscription adds one sink to the shared list, so the list can hold sinks
    // for all six events of this provider together.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandSplitPopupMenuEvents_SinkHelper tempSink = new _ICommandSplitPopupMenuEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_HidePopupDelegate = ( _ICommandSplitPopupMenuEvents_HidePopupEventHandler) System.Delegate.Combine(tempSink.m_HidePopupDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    // When the HidePopup sink being removed is the last entry in the list, even if other events
    // were used earlier, the whole connection point is released.
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandSplitPopupMenuEvents_SinkHelper tempSink = (_ICommandSplitPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_HidePopupDelegate != null)  && (tempSink.m_HidePopupDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              if (nCount <= 1)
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
  }

  /// <summary>
  /// DblClick follows the same add and remove rules as the events above, with the sink's
  /// m_DblClickDelegate as its field.
  /// </summary>
  public event _ICommandSplitPopupMenuEvents_DblClickEventHandler DblClick
  {
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandSplitPopupMenuEvents_SinkHelper tempSink = new _ICommandSplitPopupMenuEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_DblClickDelegate = ( _ICommandSplitPopupMenuEvents_DblClickEventHandler) System.Delegate.Combine(tempSink.m_DblClickDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandSplitPopupMenuEvents_SinkHelper tempSink = (_ICommandSplitPopupMenuEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_DblClickDelegate != null)  && (tempSink.m_DblClickDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              if (nCount <= 1)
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
  }

  /// <summary>
  /// Stores the watched object and contacts COM only when the first handler is added. The cast
  /// throws InvalidCastException if the object does not implement IConnectionPointContainer.
  /// </summary>
  public _ICommandSplitPopupMenuEvents_EventProvider(Object objectToWatch)
  {
    // Only the container is kept, and its connection point is looked up later in Init.
    m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) objectToWatch;
  }
}// End of ConnectionPoint Class
/// <summary>
/// FHidden keeps the type out of type-library browsing, and ClassInterfaceType.None means COM sees
/// only the event interface this sink implements.
/// </summary>
[ TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None) ]
public sealed class _ICommandBarPopupBarEvents_SinkHelper: _ICommandBarPopupBarEvents
{
  # region " _ICommandBarPopupBarEvents Implementation "
  /// <summary>
  /// <para><c>Occurs when right-clicking on a command bar control.</c></para>
  /// </summary>
  public _ICommandBarPopupBarEvents_ContextClickEventHandler m_ContextClickDelegate;
  /// <summary>
  /// Called by the COM source when it raises the event. The arguments, including the cancel object,
  /// are passed to the handler unchanged.
  /// </summary>
  public void ContextClick(ContextTypeConstants ContextType, EventBoolean Cancel)
  {
    // The delegate can still be null in the short gap between Advise and the handler being stored,
    // so calls are dropped until then.
    if (m_ContextClickDelegate != null)
      m_ContextClickDelegate(ContextType, Cancel);
  }
  # endregion

  /// <summary>
  /// Cookie returned by IConnectionPoint.Advise. The provider passes it back to Unadvise when this
  /// sink is removed or disposed.
  /// </summary>
  public int m_dwCookie;
  /// <summary>
  /// Internal, so only code in this assembly, namely the event providers, creates sinks.
  /// </summary>
  internal _ICommandBarPopupBarEvents_SinkHelper()
  {
    m_dwCookie = 0;
    m_ContextClickDelegate = null;
  }
}// End Class
internal sealed partial class _ICommandBarPopupBarEvents_EventProvider: _ICommandBarPopupBarEvents_Event, IDisposable
{
  # region " IDisposable Implementation  "
  /// <summary>
  /// Disposal unadvises every sink and releases the connection point.
  /// </summary>
  public void Dispose()
  {
    // Same disposal order as the other providers: unadvise all sinks, then suppress finalization.
    this.UnadviseAllSinks();
    GC.SuppressFinalize(this);
  }

  private void UnadviseAllSinks()
  {
    // Serializes with the ContextClick accessors, which lock this same object.
    lock (this)
    {
      if (m_ConnectionPoint != null)
      {
        foreach (_ICommandBarPopupBarEvents_SinkHelper sink in m_aEventSinkHelpers)
          m_ConnectionPoint.Unadvise(sink.m_dwCookie);
        Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
      }
    }
  }
  # endregion
  private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
  private System.Collections.ArrayList m_aEventSinkHelpers;
  private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

  /// <summary>
  /// Same lazy setup as the other providers, but asks for the popup-bar event interface given by
  /// the GUID below.
  /// </summary>
  private void Init()
  {
    System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
    // The byte array forms this provider's interface identifier, and it must match the interface
    // _ICommandBarPopupBarEvents_SinkHelper implements.
    Guid tempGuid = new Guid(new byte[] {65,15,38,3,49,10,64,76,167,188,142,224,89,230,26,87});
    m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
    m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint) tempConnectionPoint;
    m_aEventSinkHelpers = new System.Collections.ArrayList();
  }

  /// <summary>
  /// <para><c>Occurs when right-clicking on a command bar control.</c></para>
  /// </summary>
  public event _ICommandBarPopupBarEvents_ContextClickEventHandler ContextClick
  {
    // This provider has a single event, so every sink in its list holds a ContextClick delegate.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandBarPopupBarEvents_SinkHelper tempSink = new _ICommandBarPopupBarEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_ContextClickDelegate = ( _ICommandBarPopupBarEvents_ContextClickEventHandler) System.Delegate.Combine(tempSink.m_ContextClickDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    // Removes the first sink whose ContextClick delegate equals value, and releases the connection
    // point if that sink was the only one.
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandBarPopupBarEvents_SinkHelper tempSink = (_ICommandBarPopupBarEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_ContextClickDelegate != null)  && (tempSink.m_ContextClickDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              // For example, with two ContextClick handlers, removing one leaves one sink advised.
              // Removing the second brings nCount to 1 and triggers the release.
              if (nCount <= 1)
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
  }

  /// <summary>
  /// The watched object must implement IConnectionPointContainer, or the cast throws right away,
  /// before any handler is added.
  /// </summary>
  public _ICommandBarPopupBarEvents_EventProvider(Object objectToWatch)
  {
    m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) objectToWatch;
  }
}// End of ConnectionPoint Class
/// <summary>
/// Same attributes as the other sink helpers. This sink implements four command-window-list
/// callbacks, but a given instance has only one of its four delegates set.
/// </summary>
[ TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None) ]
public sealed class _ICommandWindowListEvents_SinkHelper: _ICommandWindowListEvents
{
  # region " _ICommandWindowListEvents Implementation "
  /// <summary>
  /// <para><c>Occurs when the user clicks an command bar control.</c></para>
  /// <para><c>Public Procedure Click() As Void</c></para>
  /// </summary>
  public _ICommandWindowListEvents_ClickEventHandler m_ClickDelegate;
  /// <summary>
  /// Has no arguments. It only forwards the notification when a Click handler is attached to this
  /// sink.
  /// </summary>
  public void Click()
  {
    if (m_ClickDelegate != null)
      m_ClickDelegate();
  }

  /// <summary>
  /// <para><c>Occurs when a command or command bar control is highlighted.</c></para>
  /// </summary>
  public _ICommandWindowListEvents_HighlightEventHandler m_HighlightDelegate;
  /// <summary>
  /// The highlight state from COM is handed to the handler as is.
  /// </summary>
  public void Highlight(CommandHighlightStateConstants CommandHighlightState)
  {
    if (m_HighlightDelegate != null)
      m_HighlightDelegate(CommandHighlightState);
  }

  /// <summary>
  /// <para><c>Occurs when right-clicking on a command bar control.</c></para>
  /// </summary>
  public _ICommandWindowListEvents_ContextClickEventHandler m_ContextClickDelegate;
  /// <summary>
  /// Passes the context type and cancel argument straight to the handler.
  /// </summary>
  public void ContextClick(ContextTypeConstants ContextType, EventBoolean Cancel)
  {
    if (m_ContextClickDelegate != null)
      m_ContextClickDelegate(ContextType, Cancel);
  }

  public _ICommandWindowListEvents_DblClickEventHandler m_DblClickDelegate;
  /// <summary>
  /// Only the cancel argument comes with a double-click, and it is forwarded unchanged.
  /// </summary>
  public void DblClick(EventBoolean Cancel)
  {
    if (m_DblClickDelegate != null)
      m_DblClickDelegate(Cancel);
  }
  # endregion

  /// <summary>
  /// Holds the Advise cookie. It is zero until the provider's add accessor stores the real value.
  /// </summary>
  public int m_dwCookie;
  /// <summary>
  /// All four delegates start null, so callbacks for events this sink was not subscribed to are
  /// ignored.
  /// </summary>
  internal _ICommandWindowListEvents_SinkHelper()
  {
    m_dwCookie = 0;
    m_ClickDelegate = null;
    m_HighlightDelegate = null;
    m_ContextClickDelegate = null;
    m_DblClickDelegate = null;
  }
}// End Class
internal sealed partial class _ICommandWindowListEvents_EventProvider: _ICommandWindowListEvents_Event, IDisposable
{
  # region " IDisposable Implementation  "
  /// <summary>
  /// Disposal unadvises every sink and releases the connection point.
  /// </summary>
  public void Dispose()
  {
    this.UnadviseAllSinks();
    GC.SuppressFinalize(this);
  }

  /// <summary>
  /// Walks every listed sink regardless of which of the four events it serves, because each was
  /// advised separately.
  /// </summary>
  private void UnadviseAllSinks()
  {
    lock (this)
    {
      if (m_ConnectionPoint != null)
      {
        foreach (_ICommandWindowListEvents_SinkHelper sink in m_aEventSinkHelpers)
          m_ConnectionPoint.Unadvise(sink.m_dwCookie);
        Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
      }
    }
  }
  # endregion
  private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
  private System.Collections.ArrayList m_aEventSinkHelpers;
  private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

  private void Init()
  {
    System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
    // Interface identifier for the command-window-list events. It must match the interface of
    // _ICommandWindowListEvents_SinkHelper.
    Guid tempGuid = new Guid(new byte[] {104,181,58,163,13,12,243,65,132,115,229,44,189,200,56,112});
    m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
    m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint) tempConnectionPoint;
    m_aEventSinkHelpers = new System.Collections.ArrayList();
  }

  /// <summary>
  /// <para><c>Occurs when the user clicks an command bar control.</c></para>
  /// <para><c>Public Procedure Click() As Void</c></para>
  /// </summary>
  public event _ICommandWindowListEvents_ClickEventHandler Click
  {
    // Each Click subscription advises a new sink whose only set delegate is m_ClickDelegate.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandWindowListEvents_SinkHelper tempSink = new _ICommandWindowListEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_ClickDelegate = ( _ICommandWindowListEvents_ClickEventHandler) System.Delegate.Combine(tempSink.m_ClickDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          // Count is read before removal, and the break after RemoveAt keeps the index within
          // range.
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandWindowListEvents_SinkHelper tempSink = (_ICommandWindowListEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_ClickDelegate != null)  && (tempSink.m_ClickDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              // The release happens only when the removed sink was the only entry, whichever of
              // the four events it belonged to.
              if (nCount <= 1)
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
  }

  /// <summary>
  /// <para><c>Occurs when a command or command bar control is highlighted.</c></para>
  /// </summary>
  public event _ICommandWindowListEvents_HighlightEventHandler Highlight
  {
    // Same pattern as Click, storing the handler in the sink's m_HighlightDelegate.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandWindowListEvents_SinkHelper tempSink = new _ICommandWindowListEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_HighlightDelegate = ( _ICommandWindowListEvents_HighlightEventHandler) System.Delegate.Combine(tempSink.m_HighlightDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandWindowListEvents_SinkHelper tempSink = (_ICommandWindowListEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_HighlightDelegate != null)  && (tempSink.m_HighlightDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              if (nCount <= 1)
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
  }

  /// <summary>
  /// <para><c>Occurs when right-clicking on a command bar control.</c></para>
  /// </summary>
  public event _ICommandWindowListEvents_ContextClickEventHandler ContextClick
  {
    // Same pattern, storing the handler in m_ContextClickDelegate. Removal compares only that
    // field.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandWindowListEvents_SinkHelper tempSink = new _ICommandWindowListEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_ContextClickDelegate = ( _ICommandWindowListEvents_ContextClickEventHandler) System.Delegate.Combine(tempSink.m_ContextClickDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandWindowListEvents_SinkHelper tempSink = (_ICommandWindowListEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_ContextClickDelegate != null)  && (tempSink.m_ContextClickDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              if (nCount <= 1)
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
  }

  /// <summary>
  /// Same pattern, storing the handler in m_DblClickDelegate.
  /// </summary>
  public event _ICommandWindowListEvents_DblClickEventHandler DblClick
  {
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICommandWindowListEvents_SinkHelper tempSink = new _ICommandWindowListEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_DblClickDelegate = ( _ICommandWindowListEvents_DblClickEventHandler) System.Delegate.Combine(tempSink.m_DblClickDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICommandWindowListEvents_SinkHelper tempSink = (_ICommandWindowListEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_DblClickDelegate != null)  && (tempSink.m_DblClickDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              if (nCount <= 1)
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
  }

  /// <summary>
  /// Only stores the container. Nothing is advised until a handler is added to one of the four
  /// events.
  /// </summary>
  public _ICommandWindowListEvents_EventProvider(Object objectToWatch)
  {
    m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) objectToWatch;
  }
}// End of ConnectionPoint Class
/// <summary>
/// Sink for the customize-categories list, with a single Click callback.
/// </summary>
[ TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None) ]
public sealed class _ICustomizeCategoriesListEvents_SinkHelper: _ICustomizeCategoriesListEvents
{
  # region " _ICustomizeCategoriesListEvents Implementation "
  /// <summary>
  /// <para><c>Occurs when the user clicks an command bar control.</c></para>
  /// <para><c>Public Procedure Click() As Void</c></para>
  /// </summary>
  public _ICustomizeCategoriesListEvents_ClickEventHandler m_ClickDelegate;
  /// <summary>
  /// Forwards a Click from COM to the attached handler, if one is set.
  /// </summary>
  public void Click()
  {
    if (m_ClickDelegate != null)
      m_ClickDelegate();
  }
  # endregion

  /// <summary>
  /// Advise cookie that the provider stores and later passes to Unadvise.
  /// </summary>
  public int m_dwCookie;
  internal _ICustomizeCategoriesListEvents_SinkHelper()
  {
    m_dwCookie = 0;
    m_ClickDelegate = null;
  }
}// End Class
internal sealed partial class _ICustomizeCategoriesListEvents_EventProvider: _ICustomizeCategoriesListEvents_Event, IDisposable
{
  # region " IDisposable Implementation  "
  /// <summary>
  /// Disposal unadvises every sink and releases the connection point.
  /// </summary>
  public void Dispose()
  {
    // Disposal unadvises each Click sink and then suppresses finalization, the same as the other
    // providers.
    this.UnadviseAllSinks();
    GC.SuppressFinalize(this);
  }

  private void UnadviseAllSinks()
  {
    lock (this)
    {
      if (m_ConnectionPoint != null)
      {
        foreach (_ICustomizeCategoriesListEvents_SinkHelper sink in m_aEventSinkHelpers)
          m_ConnectionPoint.Unadvise(sink.m_dwCookie);
        Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
      }
    }
  }
  # endregion
  private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
  private System.Collections.ArrayList m_aEventSinkHelpers;
  private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

  private void Init()
  {
    System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
    // Interface identifier for this provider's event interface, matching what
    // _ICustomizeCategoriesListEvents_SinkHelper implements.
    Guid tempGuid = new Guid(new byte[] {237,216,103,146,177,23,205,78,132,198,83,170,64,70,33,195});
    m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
    m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint) tempConnectionPoint;
    m_aEventSinkHelpers = new System.Collections.ArrayList();
  }

  /// <summary>
  /// <para><c>Occurs when the user clicks an command bar control.</c></para>
  /// <para><c>Public Procedure Click() As Void</c></para>
  /// </summary>
  public event _ICustomizeCategoriesListEvents_ClickEventHandler Click
  {
    // One sink and one COM subscription are created per added handler, under the provider's
    // monitor.
    add
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_ConnectionPoint == null)
          this.Init();
        _ICustomizeCategoriesListEvents_SinkHelper tempSink = new _ICustomizeCategoriesListEvents_SinkHelper();
        int cookie = 0;
        m_ConnectionPoint.Advise(tempSink, out cookie);       tempSink.m_dwCookie = cookie;
        tempSink.m_ClickDelegate = ( _ICustomizeCategoriesListEvents_ClickEventHandler) System.Delegate.Combine(tempSink.m_ClickDelegate, value);
        m_aEventSinkHelpers.Add(tempSink);
      }
      finally
      {
        System.Threading.Monitor.Exit(this);
      }
    }
    remove
    {
      System.Threading.Monitor.Enter(this);
      try
      {
        if (m_aEventSinkHelpers != null)
        {
          int nCount = m_aEventSinkHelpers.Count;
          for (int nIndex=0;nIndex < nCount;nIndex++)
          {
            _ICustomizeCategoriesListEvents_SinkHelper tempSink = (_ICustomizeCategoriesListEvents_SinkHelper) m_aEventSinkHelpers[nIndex];
            if ((tempSink.m_ClickDelegate != null)  && (tempSink.m_ClickDelegate.Equals(value)))
            {
              m_aEventSinkHelpers.RemoveAt(nIndex);
              m_ConnectionPoint.Unadvise(tempSink.m_dwCookie);
              // If this was the last Click sink, the connection point is released and both fields
              // are cleared, so the next add runs Init again.
              if (nCount <= 1)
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
  }

  /// <summary>
  /// Keeps the watched object as a connection-point container for the lazy Init.
  /// </summary>
  public _ICustomizeCategoriesListEvents_EventProvider(Object objectToWatch)
  {
    m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) objectToWatch;
  }
}// End of ConnectionPoint Class
/// <summary>
/// Sink for the hotkey edit events, with a single Change callback. The attributes serve the same
/// purpose as on the other sinks.
/// </summary>
[ ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden) ]
public sealed class _ICustomizeHotKeysEditEvents_SinkHelper: _ICustomizeHotKeysEditEvents
{
  # region " _ICustomizeHotKeysEditEvents Implementation "
  /// <summary>
  /// <para><c>Occurs when the text in an edit field changes.</c></para>
  /// <para><c>Public Procedure Change() As Void</c></para>
  /// </summary>
  public _ICustomizeHotKeysEditEvents_ChangeEventHandler m_ChangeDelegate;
  /// <summary>
  /// Called by the COM source when the edit text changes. It forwards to the handler if one is
  /// attached.
  /// </summary>
  public void Change()
  {
    if (m_ChangeDelegate != null)
      m_ChangeDelegate();
  }
  # endregion

  /// <summary>
  /// Cookie from IConnectionPoint.Advise for this sink, used to unadvise it.
  /// </summary>
  public int m_dwCookie;
  /// <summary>
  /// Starts unsubscribed, with a zero cookie and no handler, until a provider advises it and fills
  /// both fields.
  /// </summary>
  internal _ICustomizeHotKeysEditEvents_SinkHelper()
  {
    m_dwCookie = 0;
    m_ChangeDelegate = null;
  }
}// End Class
}
