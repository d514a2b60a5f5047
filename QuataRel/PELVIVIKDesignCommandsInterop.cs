/*
 * Bridges COM connection-point events from a command object to .NET delegates. Each provider takes
 * the event source in its constructor and looks up the matching connection point only on the first
 * handler add. For every added handler it creates a separate sink object, advises it with the
 * source and keeps it in a list together with the cookie the source returned. The source then
 * calls the sink's interface methods, and a sink forwards only the events whose delegate field is
 * set. Removing a handler unadvises its sink, and removing the last sink releases the connection
 * point so that a later add starts over.
 */
namespace QuataRel{
 /// <summary>
 /// Sink that the COM source calls for the progress command events. FHidden marks the type as
 /// hidden in the type library, and ClassInterfaceType.None means no class interface is exposed, so
 /// COM reaches the sink only through the event interface it implements.
 /// </summary>
 [System.Runtime.InteropServices.TypeLibTypeAttribute
  (System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
 [System.Runtime.InteropServices.ClassInterfaceAttribute
  (System.Runtime.InteropServices.ClassInterfaceType.None)]
 public sealed class _ICommandProgressEvents_SinkHelper : _ICommandProgressEvents
 {
  /// <summary>
  /// The provider's add method that created this sink sets one of these three fields and leaves the
  /// other two null, so events of the other kinds arriving at this sink are dropped.
  /// </summary>
  public _ICommandProgressEvents_ClickEventHandler m_ClickDelegate;
  public _ICommandProgressEvents_ContextClickEventHandler m_ContextClickDelegate;
  public _ICommandProgressEvents_DblClickEventHandler m_DblClickDelegate;
  /// <summary>
  /// Cookie returned by Advise; the provider passes it back to Unadvise when the handler is
  /// removed. It stays zero until the sink has been advised.
  /// </summary>
  public int m_dwCookie;
  /// <summary>
  /// The source calls this on every advised sink, not only on sinks added for Click, which is why
  /// the null check is needed.
  /// </summary>
  public void Click()
  {
   if (m_ClickDelegate != null)
    m_ClickDelegate();
   return;
  }
  /// <summary>
  /// Passes the context type and the cancel argument unchanged to the ContextClick handler, if this
  /// sink carries one.
  /// </summary>
  public void ContextClick(ContextTypeConstants contextType,EventBoolean cancel)
  {
   if (m_ContextClickDelegate != null)
    m_ContextClickDelegate(contextType,cancel);
   return;
  }
  public void DblClick(EventBoolean cancel)
  {
   if (m_DblClickDelegate != null)
    m_DblClickDelegate(cancel);
   return;
  }
  /// <summary>
  /// Internal, so only code in this assembly creates sinks. The cookie and delegates are filled in
  /// by the provider after Advise returns.
  /// </summary>
  internal _ICommandProgressEvents_SinkHelper()
  {
   m_dwCookie = 0;
   m_ClickDelegate = null;
   m_ContextClickDelegate = null;
   m_DblClickDelegate = null;
  }
 }
 /// <summary>
 /// Implements the add and remove pairs for the three progress events. All mutable state is guarded
 /// by lock(this): the container from the constructor, plus the connection point and the sink list,
 /// which are both null before the first add and again after the last remove.
 /// </summary>
 internal sealed class _ICommandProgressEvents_EventProvider : _ICommandProgressEvents_Event,
System.IDisposable
 {
  /// <summary>
  /// Set once by the constructor and never cleared, so Init can repeat the lookup each time the
  /// connection point has been released.
  /// </summary>
  private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
  /// <summary>
  /// Holds one sink per added handler, in the order they were added. It is null exactly when
  /// m_ConnectionPoint is null, because Init creates both and the last remove clears both.
  /// </summary>
  private System.Collections.ArrayList m_aEventSinkHelpers;
  private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
  /// <summary>
  /// Finds the connection point for the progress event interface and starts an empty sink list. It
  /// runs only under the lock and only while no connection point is held, so a list that still
  /// holds advised sinks is never replaced.
  /// </summary>
  private void Init()
  {
   System.Runtime.InteropServices.ComTypes.IConnectionPoint l_connectionPoint = null;
   // The byte array builds the interface id passed to FindConnectionPoint, so the source must
   // offer a connection point for exactly that interface.
   System.Guid l_Guid = new System.Guid(new byte[]{150,220,185,13,50,59,31,76,163,73,58,160,249,124,115,254});
   m_ConnectionPointContainer.FindConnectionPoint(ref l_Guid,out l_connectionPoint);
   m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint) l_connectionPoint;
   m_aEventSinkHelpers = new System.Collections.ArrayList();
   return;
  }
  /// <summary>
  /// Each call advises a new sink. Adding the same handler twice therefore gives two sinks with two
  /// cookies, the handler runs twice per Click, and each remove takes away only one of them.
  /// </summary>
  public void add_Click(_ICommandProgressEvents_ClickEventHandler eh)
  {
   lock(this)
   {
    // The lookup happens on the first add, and again on the first add after the last remove has
    // released the connection point.
    if (m_ConnectionPoint==null) Init();
    _ICommandProgressEvents_SinkHelper l_SinkHelper = new _ICommandProgressEvents_SinkHelper();
    int l_Cookie;
    // The sink is advised first, and its cookie and delegate are filled in afterwards. It joins
    // the list only once both are set, so a remove never finds a sink without its cookie.
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_ClickDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  /// <summary>
  /// Removes at most one sink: the first one, in add order, whose Click delegate equals eh, where
  /// delegate equality compares target and method. A handler that was never added, or a call made
  /// before any add, changes nothing.
  /// </summary>
  public void remove_Click(_ICommandProgressEvents_ClickEventHandler eh)
  {
   lock(this)
   {
    // The list is null before the first add and after the last remove, so a remove at those times
    // does nothing.
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandProgressEvents_SinkHelper l_SinkHelper = (_ICommandProgressEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       // Only the Click field is compared, so sinks created for ContextClick or DblClick are
       // skipped even if they wrap the same method. A null eh never matches, so a sink added with
       // a null handler stays advised.
       if (null != l_SinkHelper.m_ClickDelegate && l_SinkHelper.m_ClickDelegate.Equals(eh))
       {
        // The loop breaks right after this removal, so the later items shifting down one index
        // does not disturb the iteration.
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        // l_HelperCount is the list size before the removal. With two sinks, removing one gives 1
        // < 2, so the connection point is kept for the remaining sink. With one sink, 1 < 1 is
        // false, so the connection point is released below.
        if (1 < l_HelperCount) break;
        // Drops the runtime wrapper's reference to the connection point. The two fields are then
        // nulled together, so the next add runs Init and looks the connection point up again.
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// Same steps as add_Click, except that the new sink carries only the ContextClick delegate.
  /// </summary>
  public void add_ContextClick(_ICommandProgressEvents_ContextClickEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandProgressEvents_SinkHelper l_SinkHelper = new _ICommandProgressEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_ContextClickDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  /// <summary>
  /// Compares only the ContextClick field, so a Click or DblClick handler is never removed here.
  /// </summary>
  public void remove_ContextClick(_ICommandProgressEvents_ContextClickEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandProgressEvents_SinkHelper l_SinkHelper = (_ICommandProgressEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_ContextClickDelegate && l_SinkHelper.m_ContextClickDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// All three event kinds share one sink list, so the connection point is released only after the
  /// last sink of any kind has been removed.
  /// </summary>
  public void add_DblClick(_ICommandProgressEvents_DblClickEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandProgressEvents_SinkHelper l_SinkHelper = new _ICommandProgressEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_DblClickDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  public void remove_DblClick(_ICommandProgressEvents_DblClickEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandProgressEvents_SinkHelper l_SinkHelper = (_ICommandProgressEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_DblClickDelegate && l_SinkHelper.m_DblClickDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// The cast throws InvalidCastException if the source does not implement
  /// IConnectionPointContainer. No COM call is made here, because the lookup waits for the first
  /// add.
  /// </summary>
  public _ICommandProgressEvents_EventProvider(object eventSource)
  {
   m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)
eventSource;
   return;
  }
  /// <summary>
  /// Only suppresses finalization. Sinks stay advised and the connection point stays held until
  /// their handlers are removed.
  /// </summary>
  public void Dispose()
  {
   System.GC.SuppressFinalize(this);
   return;
  }
 }
 /// <summary>
 /// Sink for the edit command events. It has ten delegate fields, one for each interface method,
 /// and the add method that creates it sets one of them.
 /// </summary>
 [System.Runtime.InteropServices.TypeLibTypeAttribute
  (System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
 [System.Runtime.InteropServices.ClassInterfaceAttribute
  (System.Runtime.InteropServices.ClassInterfaceType.None)]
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
  public int m_dwCookie;
  public void Click()
  {
   if (m_ClickDelegate != null)
    m_ClickDelegate();
   return;
  }
  public void Highlight(CommandHighlightStateConstants state)
  {
   if (m_HighlightDelegate != null)
    m_HighlightDelegate(state);
   return;
  }
  public void Change()
  {
   if (m_ChangeDelegate != null)
    m_ChangeDelegate();
   return;
  }
  /// <summary>
  /// Passes the key code and shift value to the handler unchanged; KeyUp below does the same with
  /// the same two arguments.
  /// </summary>
  public void KeyDown(VBRUN.KeyConstants keyCode,int shift)
  {
   if (m_KeyDownDelegate != null)
    m_KeyDownDelegate(keyCode,shift);
   return;
  }
  /// <summary>
  /// keyAscii reaches the handler as the plain int the source sent.
  /// </summary>
  public void KeyPress(int keyAscii)
  {
   if (m_KeyPressDelegate != null)
    m_KeyPressDelegate(keyAscii);
   return;
  }
  public void KeyUp(VBRUN.KeyConstants keyCode,int shift)
  {
   if (m_KeyUpDelegate != null)
    m_KeyUpDelegate(keyCode,shift);
   return;
  }
  public void ContextClick(ContextTypeConstants contextType,EventBoolean cancel)
  {
   if (m_ContextClickDelegate != null)
    m_ContextClickDelegate(contextType,cancel);
   return;
  }
  public void GotFocus()
  {
   if (m_GotFocusDelegate != null)
    m_GotFocusDelegate();
   return;
  }
  public void LostFocus()
  {
   if (m_LostFocusDelegate != null)
    m_LostFocusDelegate();
   return;
  }
  public void DblClick(EventBoolean cancel)
  {
   if (m_DblClickDelegate != null)
    m_DblClickDelegate(cancel);
   return;
  }
  /// <summary>
  /// All ten delegates start null, so a sink that has been advised but not yet filled in forwards
  /// nothing.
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
 /// <summary>
 /// Works the same way as the progress provider, but with ten add and remove pairs over one shared
 /// sink list and connection point. A list that mixes all ten event kinds is released only when its
 /// last sink of any kind is removed.
 /// </summary>
 internal sealed class _ICommandEditEvents_EventProvider : _ICommandEditEvents_Event,
System.IDisposable
 {
  private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
  private System.Collections.ArrayList m_aEventSinkHelpers;
  private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
  /// <summary>
  /// Same steps as the progress Init, but using the edit event interface id. It is called under the
  /// lock, and only while no connection point is held.
  /// </summary>
  private void Init()
  {
   System.Runtime.InteropServices.ComTypes.IConnectionPoint l_connectionPoint = null;
   System.Guid l_Guid = new System.Guid(new byte[]{161,239,98,224,124,159,122,69,156,140,17,254,34,31,33,65});
   m_ConnectionPointContainer.FindConnectionPoint(ref l_Guid,out l_connectionPoint);
   m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint) l_connectionPoint;
   m_aEventSinkHelpers = new System.Collections.ArrayList();
   return;
  }
  /// <summary>
  /// Sinks here are advised on this provider's own connection point, separate from any progress
  /// provider's.
  /// </summary>
  public void add_Click(_ICommandEditEvents_ClickEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_ClickDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  public void remove_Click(_ICommandEditEvents_ClickEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_ClickDelegate && l_SinkHelper.m_ClickDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// The new sink forwards the Highlight state value exactly as the source passes it.
  /// </summary>
  public void add_Highlight(_ICommandEditEvents_HighlightEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_HighlightDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  /// <summary>
  /// For example, with Highlight handlers A and B added in that order, remove_Highlight(B) checks
  /// index 0 (A, no match), then removes index 1 and unadvises B's cookie. It breaks without
  /// releasing, because the count before removal was 2.
  /// </summary>
  public void remove_Highlight(_ICommandEditEvents_HighlightEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_HighlightDelegate && l_SinkHelper.m_HighlightDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// Change carries no arguments, so the sink simply calls the handler.
  /// </summary>
  public void add_Change(_ICommandEditEvents_ChangeEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_ChangeDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  public void remove_Change(_ICommandEditEvents_ChangeEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_ChangeDelegate && l_SinkHelper.m_ChangeDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// Each KeyDown handler gets its own sink, which the source calls for every edit event; only
  /// KeyDown reaches the handler.
  /// </summary>
  public void add_KeyDown(_ICommandEditEvents_KeyDownEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_KeyDownDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  public void remove_KeyDown(_ICommandEditEvents_KeyDownEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_KeyDownDelegate && l_SinkHelper.m_KeyDownDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  public void add_KeyPress(_ICommandEditEvents_KeyPressEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_KeyPressDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  /// <summary>
  /// If eh was added twice, this removes only the earlier sink; the later one stays advised and
  /// still forwards KeyPress.
  /// </summary>
  public void remove_KeyPress(_ICommandEditEvents_KeyPressEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_KeyPressDelegate && l_SinkHelper.m_KeyPressDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  public void add_KeyUp(_ICommandEditEvents_KeyUpEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_KeyUpDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  /// <summary>
  /// Compares only the KeyUp field, so a KeyDown handler that wraps the same method is left in
  /// place.
  /// </summary>
  public void remove_KeyUp(_ICommandEditEvents_KeyUpEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_KeyUpDelegate && l_SinkHelper.m_KeyUpDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// ContextClick handlers for edit commands use the edit handler type, so they never match sinks
  /// added through the progress provider.
  /// </summary>
  public void add_ContextClick(_ICommandEditEvents_ContextClickEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_ContextClickDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  public void remove_ContextClick(_ICommandEditEvents_ContextClickEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_ContextClickDelegate && l_SinkHelper.m_ContextClickDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// GotFocus and LostFocus each add their own sink, even when the same object handles both events.
  /// </summary>
  public void add_GotFocus(_ICommandEditEvents_GotFocusEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_GotFocusDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  public void remove_GotFocus(_ICommandEditEvents_GotFocusEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_GotFocusDelegate && l_SinkHelper.m_GotFocusDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  public void add_LostFocus(_ICommandEditEvents_LostFocusEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_LostFocusDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  /// <summary>
  /// When the removed LostFocus sink was the only sink left, the connection point is released and
  /// both fields are nulled, ready for Init on the next add.
  /// </summary>
  public void remove_LostFocus(_ICommandEditEvents_LostFocusEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_LostFocusDelegate && l_SinkHelper.m_LostFocusDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  public void add_DblClick(_ICommandEditEvents_DblClickEventHandler eh)
  {
   lock(this)
   {
    if (m_ConnectionPoint==null) Init();
    _ICommandEditEvents_SinkHelper l_SinkHelper = new _ICommandEditEvents_SinkHelper();
    int l_Cookie;
    m_ConnectionPoint.Advise(l_SinkHelper,out
l_Cookie);
    l_SinkHelper.m_dwCookie = l_Cookie;
    l_SinkHelper.m_DblClickDelegate = eh;
    m_aEventSinkHelpers.Add(l_SinkHelper);
   }
   return;
  }
  /// <summary>
  /// As in the other removes, the scan stops at the first match, so the scan costs at most one pass
  /// over the shared list.
  /// </summary>
  public void remove_DblClick(_ICommandEditEvents_DblClickEventHandler eh)
  {
   lock(this)
   {
    if (m_aEventSinkHelpers != null)
    {
     int l_HelperCount = m_aEventSinkHelpers.Count;
     if (0 < l_HelperCount)
     {
      int l_HelperIndex;
      for (l_HelperIndex = 0;l_HelperIndex < l_HelperCount;l_HelperIndex++)
      {
       _ICommandEditEvents_SinkHelper l_SinkHelper = (_ICommandEditEvents_SinkHelper)
m_aEventSinkHelpers[l_HelperIndex];
       if (null != l_SinkHelper.m_DblClickDelegate && l_SinkHelper.m_DblClickDelegate.Equals(eh))
       {
        m_aEventSinkHelpers.RemoveAt(l_HelperIndex);
        m_ConnectionPoint.Unadvise(l_SinkHelper.m_dwCookie);
        if (1 < l_HelperCount) break;
        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
        m_ConnectionPoint = null;
        m_aEventSinkHelpers = null;
        break;
       }
      }
     }
    }
   }
   return;
  }
  /// <summary>
  /// Stores the source only; any event interface lookup failure shows up on the first add, not
  /// here.
  /// </summary>
  public _ICommandEditEvents_EventProvider(object eventSource)
  {
   m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)
eventSource;
   return;
  }
  /// <summary>
  /// Does not unadvise or release anything; only removing handlers does that.
  /// </summary>
  public void Dispose()
  {
   System.GC.SuppressFinalize(this);
   return;
  }
 }
 /// <summary>
 /// Sink for the split popup menu events, with six delegate fields and a cookie, following the same
 /// one-delegate-per-sink scheme.
 /// </summary>
 [System.Runtime.InteropServices.TypeLibTypeAttribute
  (System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
 [System.Runtime.InteropServices.ClassInterfaceAttribute
  (System.Runtime.InteropServices.ClassInterfaceType.None)]
 public sealed class _ICommandSplitPopupMenuEvents_SinkHelper : _ICommandSplitPopupMenuEvents
 {
  public _ICommandSplitPopupMenuEvents_ClickEventHandler m_ClickDelegate;
  public _ICommandSplitPopupMenuEvents_HighlightEventHandler m_HighlightDelegate;
  public _ICommandSplitPopupMenuEvents_ContextClickEventHandler m_ContextClickDelegate;
  public _ICommandSplitPopupMenuEvents_ShowPopupEventHandler m_ShowPopupDelegate;
  public _ICommandSplitPopupMenuEvents_HidePopupEventHandler m_HidePopupDelegate;
  public _ICommandSplitPopupMenuEvents_DblClickEventHandler m_DblClickDelegate;
  /// <summary>
  /// Cookie for Unadvise; zero until the sink has been advised.
  /// </summary>
  public int m_dwCookie;
  public void Click()
  {
   if (m_ClickDelegate != null)
    m_ClickDelegate();
   return;
  }
  public void Highlight(CommandHighlightStateConstants state)
  {
   if (m_HighlightDelegate != null)
    m_HighlightDelegate(state);
   return;
  }
  public void ContextClick(ContextTypeConstants contextType,EventBoolean cancel)
  {
   if (m_ContextClickDelegate != null)
    m_ContextClickDelegate(contextType,cancel);
   return;
  }
  /// <summary>
  /// ShowPopup and HidePopup carry no arguments, so the sink only checks its own delegate and calls
  /// it.
  /// </summary>
  public void ShowPopup()
  {
   if (m_ShowPopupDelegate != null)
    m_ShowPopupDelegate();
   return;
  }
  public void HidePopup()
  {
   if (m_HidePopupDelegate != null)
    m_HidePopupDelegate();
   return;
  }
  public void DblClick(EventBoolean cancel)
  {
   if (m_DblClickDelegate != null)
    m_DblClickDelegate(cancel);
   return;
  }
  /// <summary>
  /// Starts with no handlers and a zero cookie, so every call the source makes before the delegates
  /// are set is ignored.
  /// </summary>
  internal _ICommandSplitPopupMenuEvents_SinkHelper()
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
}
