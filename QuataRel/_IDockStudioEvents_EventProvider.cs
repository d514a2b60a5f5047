/*
 * Connects .NET event handlers to a COM connection point. Each add_ call creates a new
 * _IDockStudioEvents_SinkHelper, assigns the caller's handler to one of its delegate fields,
 * advises it on the connection point, and keeps it in m_aEventSinkHelpers together with its
 * cookie. Init looks up the connection point lazily, on the first add_ after construction or after
 * teardown, using the container passed to the constructor. Each remove_ call unadvises the first
 * helper whose field for that event equals the given delegate, and releases the connection point
 * when that helper was the last one. Dispose unadvises every remaining helper, and all add_ and
 * remove_ methods plus UnadviseAllSinks lock on the instance.
 */
namespace QuataRel
{
    using System;

    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    using System.Threading;

    // Class to manage Connection Point Container event registration for interface _IDockStudioEvents
    internal sealed partial class _IDockStudioEvents_EventProvider : _IDockStudioEvents_Event, IDisposable
    {
        //Private member to store IConnectionPointContainer object.
        private IConnectionPointContainer m_ConnectionPointContainer;

        //ArrayList to store the helpers (1 per event registration)
        private ArrayList m_aEventSinkHelpers;

        //Private member to store IConnectionPoint obtained from IConnectionPointContainer.
        private IConnectionPoint m_ConnectionPoint;

        //Method to initialize this object.
        private void  Init()
        {
		    // Local that receives the out result of FindConnectionPoint.
		    System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
		    // The 16 bytes go to the Guid(byte[]) constructor, which requires exactly 16 bytes,
		    // and identify the outgoing interface whose connection point is requested from the
		    // container.
		    Guid sinkID = new Guid(new byte[]{(byte)0x04, (byte)0x5A, (byte)0xE3, (byte)0x63, (byte)0x63, (byte)0x19, (byte)0x71, (byte)0x43, (byte)0xBC, (byte)0x70, (byte)0x00, (byte)0x99, (byte)0x83, (byte)0x81, (byte)0x7A, (byte)0x43});
		    // This ComTypes method returns void, so a failure arrives as an exception. Init then
		    // stops before the fields below are assigned, and the calling add_ method's finally
		    // block still releases the lock.
		    m_ConnectionPointContainer.FindConnectionPoint(ref sinkID, out pCP);
		    // The cast is to the same ComTypes interface that pCP already has. Once this field is
		    // non-null, later add_ calls skip Init.
		    m_ConnectionPoint = (IConnectionPoint)pCP;
		    // Each Init starts a fresh, empty list, so helpers never outlive the connection point
		    // they were advised on.
		    m_aEventSinkHelpers = new ArrayList();
	    }

	    // Add Event Handler for DockWindowCollapse Event
	    public void add_DockWindowCollapse(_IDockStudioEvents_DockWindowCollapseEventHandler eventSink)
	    {
		   // Every add_ and remove_ method and UnadviseAllSinks synchronize on this same instance,
		   // so two threads never change the helper list and the connection point at once.
		   Monitor.Enter(this);
           try
           {
               // m_ConnectionPoint is null before the first subscription, and again after the last
               // handler is removed or Dispose runs. Init then looks up the connection point and
               // starts an empty helper list.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise registers the new helper as a sink on the connection point and returns a
               // cookie for this one subscription. Adding the same delegate twice creates two
               // helpers with two cookies.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               // The cookie is kept on the helper because the remove_ methods and UnadviseAllSinks
               // need it to call Unadvise for exactly this subscription.
               EventSinkHelper.m_dwCookie = cookie;
               // This method assigns only the DockWindowCollapse field. remove_DockWindowCollapse
               // finds the helper by comparing that field with Equals.
               EventSinkHelper.m_DockWindowCollapseDelegate = eventSink;
               // The helper is stored only after Advise succeeded. If Advise throws, nothing is
               // recorded and the finally block still releases the lock.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               // Runs on success and on exception, so a failure in Init or Advise never leaves the
               // monitor held.
               Monitor.Exit(this);
           }
       }

	   // Remove Event Handler for DockWindowCollapse Event
	   public void remove_DockWindowCollapse(_IDockStudioEvents_DockWindowCollapseEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The list is null before any add_ call and after the last helper was removed or
               // Dispose ran. Removal then does nothing and raises no error, even for a handler
               // that was never added.
               if (m_aEventSinkHelpers != null)
               {
                   // count is read before RemoveAt, so a value of 1 below means the list has just
                   // become empty.
                   int count = m_aEventSinkHelpers.Count;
                   // The search starts at index 0, so of two helpers holding equal delegates the
                   // one added first is removed. Delegates are equal when their method and target
                   // match.
                   for (int i = 0; i < count; i++)
                   {
                       // The add_ methods store only _IDockStudioEvents_SinkHelper instances in
                       // this list, so the cast matches what they put in.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowCollapseDelegate != null &&
                          ((eventSinkHelper.m_DockWindowCollapseDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvise uses the cookie returned by the matching Advise call. The
                           // source stops calling this helper, while other subscriptions stay
                           // active.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // Example: with three helpers registered, count is 3 and the connection
                           // point stays. With only this helper, count is 1 and everything is
                           // released.
                           if (count == 1)
                           {
                               // Drops this wrapper's reference to the connection point. The next
                               // add_ call gets a new one through Init.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // With the list also null, later remove_ calls stop at their first
                               // check until an add_ runs Init again.
                               m_aEventSinkHelpers = null;
                           }
                           // The loop ends after one match, because RemoveAt shifted later items
                           // down and count no longer matches the list.
                           break;
                       }
                   }
               }
           }
           finally
           {
               // Released in finally, so an exception from Unadvise or ReleaseComObject still
               // frees the lock. By then the helper is already out of the list.
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowExpand Event
	   public void add_DockWindowExpand(_IDockStudioEvents_DockWindowExpandEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A fresh instance, or one whose last handler was removed, has no connection point.
               // Init obtains it from the stored container before Advise is called.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each handler gets its own helper and its own subscription on the connection
               // point, rather than sharing one sink across handlers.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Sets the DockWindowExpand slot only; no other delegate field is assigned here.
               // remove_DockWindowExpand looks only at this one.
               EventSinkHelper.m_DockWindowExpandDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowExpand Event
	   public void remove_DockWindowExpand(_IDockStudioEvents_DockWindowExpandEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Guards against a list that Init never created, or that a final removal set to
               // null.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowExpandDelegate != null &&
                          ((eventSinkHelper.m_DockWindowExpandDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // The helper was taken out of the list one line earlier. Unadvise now
                           // ends its subscription using the stored cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // count holds the size before removal, so 1 means this DockWindowExpand
                           // handler was the final registration of any event kind.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Only one matching helper is removed per call, so a handler added
                           // twice needs two remove_DockWindowExpand calls.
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

	   // Add Event Handler for CommandBarDock Event
	   public void add_CommandBarDock(_IDockStudioEvents_CommandBarDockEventHandler eventSink)
	   {
		   // Same monitor as every other add_ and remove_ method, so concurrent subscriptions to
		   // different events still run one at a time.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // The cookie comes back through the out parameter. Its value is opaque and is only
               // passed back to Unadvise.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Assigned after Advise. This field is what remove_CommandBarDock compares against
               // the handler it is given.
               EventSinkHelper.m_CommandBarDockDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandBarDock Event
	   public void remove_CommandBarDock(_IDockStudioEvents_CommandBarDockEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // If nothing was ever subscribed, the method returns without touching the
               // connection point.
               if (m_aEventSinkHelpers != null)
               {
                   // Captured once before the loop. The loop never continues past a removal, so
                   // this stale value is never used for indexing afterward.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Helpers created for other events are visited too. A helper matches only
                       // if its CommandBarDock field is non-null and equal to the handler.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandBarDockDelegate != null &&
                          ((eventSinkHelper.m_CommandBarDockDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // Example: two handlers for CommandBarDock and one for CommandBarFloat
                           // give count 3, so removing one keeps the connection alive.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandBarFloat Event
	   public void add_CommandBarFloat(_IDockStudioEvents_CommandBarFloatEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Checks the connection point rather than the list. Init sets both, and teardown
               // clears both together.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // If the source refuses the sink, Advise throws and the helper is dropped without
               // being added to the list.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CommandBarFloatDelegate = eventSink;
               // Appending keeps registration order, which decides which equal handler a later
               // remove_ finds first.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandBarFloat Event
	   public void remove_CommandBarFloat(_IDockStudioEvents_CommandBarFloatEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means no registrations exist for any event, so there is nothing to
               // unadvise.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandBarFloatDelegate != null &&
                          ((eventSinkHelper.m_CommandBarFloatDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Called after RemoveAt. If it throws, the helper is already gone from
                           // the list and finally releases the lock.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Reached only when count was 1, meaning the CommandBarFloat helper
                               // was the sole entry. The connection point is then released rather
                               // than kept with no sinks.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaving the loop here avoids reading index i+1 from a list that has
                           // just shrunk by one.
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

	   // Add Event Handler for CommandGotFocus Event
	   public void add_CommandGotFocus(_IDockStudioEvents_CommandGotFocusEventHandler eventSink)
	   {
		   // Entered before the try block, so the Exit in finally runs only once the monitor is
		   // actually held.
		   Monitor.Enter(this);
           try
           {
               // Init runs inside the lock, so two threads subscribing at the same time cannot
               // both look up the connection point.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The CommandGotFocus handler is the only delegate this method attaches to the
               // helper.
               EventSinkHelper.m_CommandGotFocusDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandGotFocus Event
	   public void remove_CommandGotFocus(_IDockStudioEvents_CommandGotFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returning early here also covers calls made after Dispose, which nulls the list.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: with helpers for CommandGotFocus, CommandLostFocus and CommandClick,
                   // count is 3 and the loop may visit all three.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandGotFocusDelegate != null &&
                          ((eventSinkHelper.m_CommandGotFocusDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends only this helper's subscription. Helpers for other events keep
                           // receiving calls from the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // After a match nothing else is inspected, even if another helper holds
                           // the same CommandGotFocus handler.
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

	   // Add Event Handler for CommandLostFocus Event
	   public void add_CommandLostFocus(_IDockStudioEvents_CommandLostFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // This also reconnects after Dispose, because the container reference set in the
               // constructor is never cleared.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // One Advise per subscription: after n add_ calls of any kind, the source holds n
               // separate sinks from this object.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CommandLostFocusDelegate = eventSink;
               // The list is the only record of this helper's cookie, so removal and Dispose both
               // depend on this entry.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandLostFocus Event
	   public void remove_CommandLostFocus(_IDockStudioEvents_CommandLostFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Skips the search entirely when no helper list exists.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Entries are read by index. ArrayList stores object, hence the explicit
                       // cast.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandLostFocusDelegate != null &&
                          ((eventSinkHelper.m_CommandLostFocusDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvise gets the cookie this helper received from Advise, not the
                           // cookie of any other helper.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // The last helper is gone, so this object's reference to the
                               // connection point is dropped instead of being kept idle.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandHidePopup Event
	   public void add_CommandHidePopup(_IDockStudioEvents_CommandHidePopupEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // When Init throws, the exception leaves this method after finally releases the
               // lock, and no helper is created.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise is issued while holding the lock, so the cookie and the list stay
               // consistent with what the source has registered.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // CommandHidePopup is the only delegate this method stores on the helper.
               // remove_CommandHidePopup looks for it in this field.
               EventSinkHelper.m_CommandHidePopupDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandHidePopup Event
	   public void remove_CommandHidePopup(_IDockStudioEvents_CommandHidePopupEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to do when the helper list is null.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   // Walks the helpers in the order they were added, stopping at the first match.
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandHidePopupDelegate != null &&
                          ((eventSinkHelper.m_CommandHidePopupDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // The source stops calling this helper once Unadvise succeeds with its
                           // cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // Example: after one add_CommandHidePopup and nothing else, count is 1
                           // here and the connection point is released.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandBarDblClick Event
	   public void add_CommandBarDblClick(_IDockStudioEvents_CommandBarDblClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Lazy setup: no connection point exists until the first handler of any event is
               // added.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // The connection point writes the out cookie, which is needed later to unsubscribe.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the CommandBarDblClick handler. Delegate.Equals against this value is how
               // removal finds the helper.
               EventSinkHelper.m_CommandBarDblClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandBarDblClick Event
	   public void remove_CommandBarDblClick(_IDockStudioEvents_CommandBarDblClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Covers removal before any subscription and removal after the last one was
               // released.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casting each object entry back to the helper type gives access to its
                       // delegate fields and cookie.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandBarDblClickDelegate != null &&
                          ((eventSinkHelper.m_CommandBarDblClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // The cookie lets the connection point cancel exactly the subscription
                           // made for this CommandBarDblClick handler.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // One match ends the search, because index i and the captured count are
                           // no longer valid after RemoveAt.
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

	   // Add Event Handler for CommandDblClick Event
	   public void add_CommandDblClick(_IDockStudioEvents_CommandDblClickEventHandler eventSink)
	   {
		   // Held for the whole add, from Init through adding the helper to the list.
		   Monitor.Enter(this);
           try
           {
               // m_ConnectionPoint serves as the initialized flag. Init sets it together with a
               // new list.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Holds the CommandDblClick handler. An equal delegate, with the same method and
               // target, will match it in remove_CommandDblClick.
               EventSinkHelper.m_CommandDblClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandDblClick Event
	   public void remove_CommandDblClick(_IDockStudioEvents_CommandDblClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means there is no connection to unadvise from.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   // Stops at the first helper whose CommandDblClick field equals the given
                   // handler, or after the last index when nothing matches.
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandDblClickDelegate != null &&
                          ((eventSinkHelper.m_CommandDblClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // The helper has been removed from the list; this call removes it from
                           // the source as well.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // ReleaseComObject is applied only once, when the final helper is
                               // removed.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowDblClick Event
	   public void add_DockWindowDblClick(_IDockStudioEvents_DockWindowDblClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // After a full teardown, this check sends the next subscription through Init to
               // obtain a new connection point.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // The source keeps the helper as a sink until Unadvise is called with the cookie
               // returned here.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowDblClickDelegate = eventSink;
               // Helpers for all event kinds accumulate here, one entry per add_ call.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowDblClick Event
	   public void remove_DockWindowDblClick(_IDockStudioEvents_DockWindowDblClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Without a list there is no helper and no cookie to act on, so the call returns
               // quietly.
               if (m_aEventSinkHelpers != null)
               {
                   // Size of the list before this removal, used below to decide whether to tear
                   // down the connection.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowDblClickDelegate != null &&
                          ((eventSinkHelper.m_DockWindowDblClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // With count 2, one helper is left and the connection point is kept.
                           // Only count 1 clears it.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Breaking right after a removal keeps the loop from stepping over the
                           // item that shifted into index i.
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

	   // Add Event Handler for DocumentWindowDblClick Event
	   public void add_DocumentWindowDblClick(_IDockStudioEvents_DocumentWindowDblClickEventHandler eventSink)
	   {
		   // Blocks while another thread is adding, removing or disposing on this same object.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // The helper object itself is passed as the sink. A new one per call keeps each
               // subscription separately removable.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Set after Advise succeeds. The cookie and the DocumentWindowDblClick delegate now
               // both live on this helper.
               EventSinkHelper.m_DocumentWindowDblClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowDblClick Event
	   public void remove_DocumentWindowDblClick(_IDockStudioEvents_DocumentWindowDblClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns immediately when no helper list exists.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Each element is cast to the helper type so its DocumentWindowDblClick
                       // field can be read.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowDblClickDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowDblClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes this one helper from the source using its own cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // Together with the null connection point, this resets the object
                               // so that the next add_ rebuilds both through Init.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for PopupWindowDblClick Event
	   public void add_PopupWindowDblClick(_IDockStudioEvents_PopupWindowDblClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Skips Init when a connection point from an earlier subscription is still held.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // On success the connection point holds the helper as a sink, and the cookie
               // identifies that registration.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_PopupWindowDblClickDelegate = eventSink;
               // Added inside the lock, so a concurrent remove_ never sees a helper whose cookie
               // is not yet set.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowDblClick Event
	   public void remove_PopupWindowDblClick(_IDockStudioEvents_PopupWindowDblClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The null check is needed because the list is discarded when the last helper is
               // removed.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   // Linear scan: the cost grows with the number of helpers for all events, not
                   // only PopupWindowDblClick ones.
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowDblClickDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowDblClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Uses the stored cookie; the cookies of the remaining helpers are
                           // untouched.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Only the first equal PopupWindowDblClick handler is removed per call.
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

	   // Add Event Handler for SystemColorChange Event
	   public void add_SystemColorChange(_IDockStudioEvents_SystemColorChangeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Init runs at most once per connection lifetime, because it is skipped while a
               // connection point is held.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers a new sink for this subscription alone. Any earlier SystemColorChange
               // helpers stay registered too.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // This method fills the SystemColorChange field only.
               EventSinkHelper.m_SystemColorChangeDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for SystemColorChange Event
	   public void remove_SystemColorChange(_IDockStudioEvents_SystemColorChangeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Also true after Dispose, which sets the list to null.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: if the list holds 4 helpers, count is 4 and the loop inspects
                   // indices 0 through 3 at most.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_SystemColorChangeDelegate != null &&
                          ((eventSinkHelper.m_SystemColorChangeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvise comes before the final-helper check, so the connection point
                           // is never released while this subscription is still active.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // The wrapper reference is released only because no helper remains
                               // to receive calls through it.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for SystemSettingChange Event
	   public void add_SystemSettingChange(_IDockStudioEvents_SystemSettingChangeEventHandler eventSink)
	   {
		   // Monitor.Enter(this) is paired with the Monitor.Exit(this) in the finally block.
		   Monitor.Enter(this);
           try
           {
               // The first subscription of any kind triggers the lookup of the connection point
               // here.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // SystemSettingChange is recorded on the helper. This field is what the matching
               // remove_ method compares.
               EventSinkHelper.m_SystemSettingChangeDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for SystemSettingChange Event
	   public void remove_SystemSettingChange(_IDockStudioEvents_SystemSettingChangeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing has been subscribed, or everything was already released.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Reads the helper at index i; the add_ methods store only helpers in this
                       // list.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_SystemSettingChangeDelegate != null &&
                          ((eventSinkHelper.m_SystemSettingChangeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the SystemSettingChange subscription at the source using its
                           // cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Further equal handlers, if any, stay registered until later calls
                           // remove them.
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

	   // Add Event Handler for ApplicationCommand Event
	   public void add_ApplicationCommand(_IDockStudioEvents_ApplicationCommandEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A connection point still held from earlier subscriptions is reused for this one.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // The out cookie receives the value the source assigns for this Advise call.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_ApplicationCommandDelegate = eventSink;
               // Recording the helper lets remove_ApplicationCommand and UnadviseAllSinks find its
               // cookie later.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for ApplicationCommand Event
	   public void remove_ApplicationCommand(_IDockStudioEvents_ApplicationCommandEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means there are no helpers to search.
               if (m_aEventSinkHelpers != null)
               {
                   // If this helper is the only entry, count is 1 and the connection point is
                   // released after Unadvise.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_ApplicationCommandDelegate != null &&
                          ((eventSinkHelper.m_ApplicationCommandDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // The source drops this sink, while calls for other subscriptions
                           // continue.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after the first ApplicationCommand helper that matches.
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

	   // Add Event Handler for DockWindowBeforeResize Event
	   public void add_DockWindowBeforeResize(_IDockStudioEvents_DockWindowBeforeResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // If the last handler was removed earlier, the connection point is null and is
               // looked up again.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registering the helper with the source comes before storing the cookie, delegate
               // and list entry.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Only the DockWindowBeforeResize field is filled here, and
               // remove_DockWindowBeforeResize matches by that field alone.
               EventSinkHelper.m_DockWindowBeforeResizeDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowBeforeResize Event
	   public void remove_DockWindowBeforeResize(_IDockStudioEvents_DockWindowBeforeResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Handles the empty state: no list, nothing to remove.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Helpers added for other events are fetched too; the check below looks
                       // only at their DockWindowBeforeResize field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowBeforeResizeDelegate != null &&
                          ((eventSinkHelper.m_DockWindowBeforeResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Uses this helper's cookie, obtained when add_DockWindowBeforeResize
                           // called Advise.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // Example: count 1 means the list held only this helper and is now
                           // empty, so teardown follows.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowAfterResize Event
	   public void add_DockWindowAfterResize(_IDockStudioEvents_DockWindowAfterResizeEventHandler eventSink)
	   {
		   // Serializes with every other subscription change made on this object.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each add_DockWindowAfterResize call creates one more sink at the source, even for
               // a handler already added.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowAfterResizeDelegate = eventSink;
               // The helper joins the list after its cookie and delegate are set, so any later
               // reader sees a complete entry.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowAfterResize Event
	   public void remove_DockWindowAfterResize(_IDockStudioEvents_DockWindowAfterResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Early exit when the list is null.
               if (m_aEventSinkHelpers != null)
               {
                   // Read before the loop; RemoveAt below does not update this local.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowAfterResizeDelegate != null &&
                          ((eventSinkHelper.m_DockWindowAfterResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Detaches the helper from the source; its list entry was removed just
                           // before.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Exits the loop once a single DockWindowAfterResize helper is removed.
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

	   // Add Event Handler for DocumentWindowBeforeResize Event
	   public void add_DocumentWindowBeforeResize(_IDockStudioEvents_DocumentWindowBeforeResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Only the first subscription after creation or teardown pays for the connection
               // point lookup.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise hands the helper to the source and returns the cookie for this sink.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the DocumentWindowBeforeResize handler, which
               // remove_DocumentWindowBeforeResize will compare with Equals.
               EventSinkHelper.m_DocumentWindowBeforeResizeDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowBeforeResize Event
	   public void remove_DocumentWindowBeforeResize(_IDockStudioEvents_DocumentWindowBeforeResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // No helpers exist, so there is nothing to compare.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   // Scans from the oldest helper to the newest.
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowBeforeResizeDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowBeforeResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Cancels the matched subscription with the cookie saved by the add_
                           // method.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // When count is 2 or more, other helpers still use the connection
                           // point, so it is kept.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DocumentWindowAfterResize Event
	   public void add_DocumentWindowAfterResize(_IDockStudioEvents_DocumentWindowAfterResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The stored container is asked again for the connection point when none is
               // currently held.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper as a sink; the source can call it from now until it is
               // unadvised.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DocumentWindowAfterResizeDelegate = eventSink;
               // Appends to the list shared by all add_ and remove_ methods.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowAfterResize Event
	   public void remove_DocumentWindowAfterResize(_IDockStudioEvents_DocumentWindowAfterResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Avoids dereferencing a list that teardown set to null.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // The add_ methods store only helpers here, so this cast matches what they
                       // add.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowAfterResizeDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowAfterResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // This subscription ends, and the list no longer references the helper
                           // object.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // The list is discarded with the connection point, and Init creates
                               // a new one on the next add_.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for PopupWindowBeforeResize Event
	   public void add_PopupWindowBeforeResize(_IDockStudioEvents_PopupWindowBeforeResizeEventHandler eventSink)
	   {
		   // The lock spans Init, Advise and the list update, so other threads see them as one
		   // step.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // A failure here leaves the helper unregistered and out of the list.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The PopupWindowBeforeResize delegate is the only handler this method gives the
               // helper.
               EventSinkHelper.m_PopupWindowBeforeResizeDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowBeforeResize Event
	   public void remove_PopupWindowBeforeResize(_IDockStudioEvents_PopupWindowBeforeResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // With no list, this handler cannot be registered, so the call ends.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: one PopupWindowBeforeResize helper plus one PopupWindowResize helper
                   // give count 2, so removing either keeps the connection.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowBeforeResizeDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowBeforeResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Detaches exactly the subscription that belongs to this helper.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // The first matching helper is the only one removed.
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

	   // Add Event Handler for PopupWindowAfterResize Event
	   public void add_PopupWindowAfterResize(_IDockStudioEvents_PopupWindowAfterResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Connection setup is deferred until a handler is actually added.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Creates a separate source-side subscription, whose cookie is stored on the helper
               // next.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Marks this helper as carrying the PopupWindowAfterResize handler.
               EventSinkHelper.m_PopupWindowAfterResizeDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowAfterResize Event
	   public void remove_PopupWindowAfterResize(_IDockStudioEvents_PopupWindowAfterResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The never-initialized state and the torn-down state both show up here as a null
               // list.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Fetches the helper at index i for comparison.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowAfterResizeDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowAfterResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Removes the sink from the source using its own cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // A count of 1 means the list is empty after RemoveAt, so no
                           // subscription needs the connection point.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandClick Event
	   public void add_CommandClick(_IDockStudioEvents_CommandClickEventHandler eventSink)
	   {
		   // Taken on the instance so CommandClick subscriptions cannot race with removals of any
		   // event.
		   Monitor.Enter(this);
           try
           {
               // Init is called only while no connection point is held, so the object keeps at
               // most one connection point at a time.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Every add_CommandClick call results in a new sink registration with its own
               // cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the CommandClick handler here; removal later matches it with
               // Delegate.Equals.
               EventSinkHelper.m_CommandClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandClick Event
	   public void remove_CommandClick(_IDockStudioEvents_CommandClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns without effect when nothing has been subscribed.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandClickDelegate != null &&
                          ((eventSinkHelper.m_CommandClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // The matched helper's cookie tells the source which sink to drop.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Ends the search so that stale indices are never used.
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

	   // Add Event Handler for DockWindowHiding Event
	   public void add_DockWindowHiding(_IDockStudioEvents_DockWindowHidingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Obtains the connection point through Init if this is the first subscription since
               // construction or teardown.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise is the step that fails if the source rejects the sink; the finally block
               // still unlocks.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // This method stores DockWindowHiding on the helper and no other handler.
               EventSinkHelper.m_DockWindowHidingDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowHiding Event
	   public void remove_DockWindowHiding(_IDockStudioEvents_DockWindowHidingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list is the normal state when no handlers are registered.
               if (m_aEventSinkHelpers != null)
               {
                   // Taken before any removal, so the last-helper test below can compare it with
                   // 1.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowHidingDelegate != null &&
                          ((eventSinkHelper.m_DockWindowHidingDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the removed helper at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // No helpers remain, so the connection point wrapper is released
                               // and forgotten.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowHide Event
	   public void add_DockWindowHide(_IDockStudioEvents_DockWindowHideEventHandler eventSink)
	   {
		   // Acquired before touching the shared fields m_ConnectionPoint and m_aEventSinkHelpers.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper and fills cookie through the out parameter.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowHideDelegate = eventSink;
               // From now on the helper can be reached through the list for removal or Dispose.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowHide Event
	   public void remove_DockWindowHide(_IDockStudioEvents_DockWindowHideEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // If no list exists, the DockWindowHide handler cannot be present.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Each entry is examined until a DockWindowHide match is found.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowHideDelegate != null &&
                          ((eventSinkHelper.m_DockWindowHideDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Removes the subscription from the connection point using the matching
                           // cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after removing one DockWindowHide helper.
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

	   // Add Event Handler for ClientResize Event
	   public void add_ClientResize(_IDockStudioEvents_ClientResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Reuses the existing connection point whenever one is held.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Sink registration for this ClientResize subscription; the returned cookie
               // identifies it.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_ClientResizeDelegate = eventSink;
               // Added last, after the helper is fully set up.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for ClientResize Event
	   public void remove_ClientResize(_IDockStudioEvents_ClientResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // With no list there is no ClientResize helper to find.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: count 5 means up to five helpers are compared before the method
                   // gives up.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_ClientResizeDelegate != null &&
                          ((eventSinkHelper.m_ClientResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // The cookie passed here is the one stored when this helper was
                           // advised.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Teardown happens only when this was the last remaining helper.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DocumentWindowHiding Event
	   public void add_DocumentWindowHiding(_IDockStudioEvents_DocumentWindowHidingEventHandler eventSink)
	   {
		   // One lock protects the lookup, the sink registration and the list update.
		   Monitor.Enter(this);
           try
           {
               // Looks up the connection point through the container when none is cached.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The helper's DocumentWindowHiding field now holds the handler; this method
               // assigns no other field.
               EventSinkHelper.m_DocumentWindowHidingDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowHiding Event
	   public void remove_DocumentWindowHiding(_IDockStudioEvents_DocumentWindowHidingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Exits immediately if the list was never built or has been discarded.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the entry to reach its DocumentWindowHiding field and cookie.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowHidingDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowHidingDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // After this call the source no longer holds this helper as a sink.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Each call removes only one DocumentWindowHiding helper.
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

	   // Add Event Handler for DocumentWindowHide Event
	   public void add_DocumentWindowHide(_IDockStudioEvents_DocumentWindowHideEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Triggers Init when the object has no active connection point.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise may throw, in which case neither the cookie nor the list is updated.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the DocumentWindowHide handler; removal compares against this field.
               EventSinkHelper.m_DocumentWindowHideDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowHide Event
	   public void remove_DocumentWindowHide(_IDockStudioEvents_DocumentWindowHideEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing registered means nothing to remove.
               if (m_aEventSinkHelpers != null)
               {
                   // Snapshot of the list size, used for the final-helper test.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowHideDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowHideDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Detaches the helper from the source by its cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // Resets the list, returning the object to its uninitialized state.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for DockWindowActivate Event
	   public void add_DockWindowActivate(_IDockStudioEvents_DockWindowActivateEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The connection point lookup happens here only when none is currently held.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each subscription is its own sink registration at the source.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The helper's DockWindowActivate slot carries the handler.
               EventSinkHelper.m_DockWindowActivateDelegate = eventSink;
               // Keeps the helper with its cookie so it can be unadvised later.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowActivate Event
	   public void remove_DockWindowActivate(_IDockStudioEvents_DockWindowActivateEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns if the list is absent.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowActivateDelegate != null &&
                          ((eventSinkHelper.m_DockWindowActivateDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the subscription for the matched DockWindowActivate helper.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // count 1 means no helper for any other event remains.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowDeactivate Event
	   public void add_DockWindowDeactivate(_IDockStudioEvents_DockWindowDeactivateEventHandler eventSink)
	   {
		   // Entered on the same object as every other subscription method.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper with the connection point and receives its cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Holds the DockWindowDeactivate handler, which is later matched with Equals.
               EventSinkHelper.m_DockWindowDeactivateDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowDeactivate Event
	   public void remove_DockWindowDeactivate(_IDockStudioEvents_DockWindowDeactivateEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Handles the state with no registrations.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   // Iterates until a match is found or all helpers have been compared.
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowDeactivateDelegate != null &&
                          ((eventSinkHelper.m_DockWindowDeactivateDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes using this helper's own cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // The search ends after a single removal.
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

	   // Add Event Handler for DocumentWindowActivate Event
	   public void add_DocumentWindowActivate(_IDockStudioEvents_DocumentWindowActivateEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A new connection point is obtained only when none exists.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise under the lock pairs the cookie with the helper before any other thread
               // can see it.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DocumentWindowActivateDelegate = eventSink;
               // The list grows by one for each successful add_ call.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowActivate Event
	   public void remove_DocumentWindowActivate(_IDockStudioEvents_DocumentWindowActivateEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to remove when the helper list is null.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Reads the helper, whose DocumentWindowActivate field is checked next.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowActivateDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowActivateDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Cancels this helper's subscription at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // After the last removal, the connection point reference is
                               // released.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DocumentWindowDeactivate Event
	   public void add_DocumentWindowDeactivate(_IDockStudioEvents_DocumentWindowDeactivateEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Init also recreates the helper list, which was nulled at the last teardown.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Sink registration; cookie gets its value from the source.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // This method sets only DocumentWindowDeactivate on the helper.
               EventSinkHelper.m_DocumentWindowDeactivateDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowDeactivate Event
	   public void remove_DocumentWindowDeactivate(_IDockStudioEvents_DocumentWindowDeactivateEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Covers calls made before any add_ and after all handlers were removed.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: count 1 with a matching handler leads to full teardown below.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowDeactivateDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowDeactivateDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // The stored cookie identifies which sink the source should drop.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves the loop after the matching helper is handled.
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

	   // Add Event Handler for CommandBarHiding Event
	   public void add_CommandBarHiding(_IDockStudioEvents_CommandBarHidingEventHandler eventSink)
	   {
		   // Blocks other threads from adding, removing or disposing on this object while the
		   // CommandBarHiding subscription is set up.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes a fresh helper. Earlier CommandBarHiding subscriptions, including ones
               // with an equal handler, remain in place alongside it.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The handler goes into the CommandBarHiding field, which is the field
               // remove_CommandBarHiding inspects.
               EventSinkHelper.m_CommandBarHidingDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandBarHiding Event
	   public void remove_CommandBarHiding(_IDockStudioEvents_CommandBarHidingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means no handler of any event is registered, so the call returns
               // without touching the source.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Helpers for every event share this list, so the entry at index i may
                       // belong to a different event.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandBarHidingDelegate != null &&
                          ((eventSinkHelper.m_CommandBarHidingDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unregisters the matched helper from the connection point, using the
                           // cookie its add_ call stored.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // Teardown is triggered only when this was the single helper in the
                           // list. With count 2 or more, the connection point stays.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandBarHide Event
	   public void add_CommandBarHide(_IDockStudioEvents_CommandBarHideEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // An earlier final removal or Dispose may have released the connection point; Init
               // then obtains it again from the container.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper as a new sink. If the source rejects it, the exception skips
               // the remaining lines and the list is unchanged.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CommandBarHideDelegate = eventSink;
               // Stored only once the cookie and the CommandBarHide delegate are set, so a reader
               // under the same lock always finds a complete helper.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandBarHide Event
	   public void remove_CommandBarHide(_IDockStudioEvents_CommandBarHideEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Calling remove_CommandBarHide with a handler that was never added has no effect:
               // either the list is null here or the loop finds no match.
               if (m_aEventSinkHelpers != null)
               {
                   // The size before removal. After RemoveAt the list holds count minus one
                   // helpers, so count 1 means it is empty.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandBarHideDelegate != null &&
                          ((eventSinkHelper.m_CommandBarHideDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Drops the CommandBarHide subscription at the source after it has been
                           // taken out of the list.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Ends the loop after one removal, leaving any later helper with an
                           // equal handler registered.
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

	   // Add Event Handler for CommandHighlight Event
	   public void add_CommandHighlight(_IDockStudioEvents_CommandHighlightEventHandler eventSink)
	   {
		   // Monitor.Enter is called before the try, so the finally block only calls Exit on a
		   // monitor this thread holds.
		   Monitor.Enter(this);
           try
           {
               // Connects lazily on the first subscription; while a connection point is held,
               // every add_ method reuses it.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // The helper becomes a sink of the connection point for this single
               // CommandHighlight subscription, and cookie receives its identifier.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Assigns the CommandHighlight handler. Removal recognises the helper with
               // Delegate.Equals on this field, which compares method and target.
               EventSinkHelper.m_CommandHighlightDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandHighlight Event
	   public void remove_CommandHighlight(_IDockStudioEvents_CommandHighlightEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when the list does not exist, for example after Dispose has run.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandHighlightDelegate != null &&
                          ((eventSinkHelper.m_CommandHighlightDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the matched helper by cookie, leaving helpers for other
                           // events unaffected.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Releases this object's reference to the connection point now that
                               // no helper needs it; the next add_ call runs Init again.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandChange Event
	   public void add_CommandChange(_IDockStudioEvents_CommandChangeEventHandler eventSink)
	   {
		   // In this class, reads and writes of m_ConnectionPoint and m_aEventSinkHelpers outside
		   // Init and the constructor happen under this instance lock.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise returns the cookie for this new CommandChange subscription through the out
               // parameter.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CommandChangeDelegate = eventSink;
               // Appending keeps insertion order, so duplicates of this handler are later removed
               // oldest first.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandChange Event
	   public void remove_CommandChange(_IDockStudioEvents_CommandChangeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means there are no helpers at all and nothing to unsubscribe.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   // Looks for the first helper whose CommandChange field equals the handler. If
                   // none does, the loop ends and nothing changes.
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandChangeDelegate != null &&
                          ((eventSinkHelper.m_CommandChangeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the sink registration for the matched helper using its stored
                           // cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // The list is discarded with the connection point, matching the
                               // state before the first add_ call.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for CommandKeyDown Event
	   public void add_CommandKeyDown(_IDockStudioEvents_CommandKeyDownEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Ensures a connection point exists before Advise is called on it; Init also
               // creates the empty helper list.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // A separate sink per subscription lets each CommandKeyDown handler be unsubscribed
               // on its own without affecting the others.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Places the handler in the CommandKeyDown field; no other delegate field is
               // assigned here.
               EventSinkHelper.m_CommandKeyDownDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandKeyDown Event
	   public void remove_CommandKeyDown(_IDockStudioEvents_CommandKeyDownEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Handles removal when nothing is registered by returning without any COM call.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Retrieves the helper at index i. The cast matches what the add_ methods
                       // store, which is only helpers.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandKeyDownDelegate != null &&
                          ((eventSinkHelper.m_CommandKeyDownDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises with the helper's stored cookie, so the source stops
                           // calling this sink.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Only the first match is processed; a second equal CommandKeyDown
                           // handler needs another remove call.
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

	   // Add Event Handler for CommandKeyPress Event
	   public void add_CommandKeyPress(_IDockStudioEvents_CommandKeyPressEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Skips the lookup when a connection point from an earlier subscription of any
               // event is already held.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers a new sink for CommandKeyPress. The source writes cookie, which
               // identifies this registration only.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CommandKeyPressDelegate = eventSink;
               // The helper is now in the shared list, where remove_CommandKeyPress and
               // UnadviseAllSinks can reach its cookie.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandKeyPress Event
	   public void remove_CommandKeyPress(_IDockStudioEvents_CommandKeyPressEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns quietly for a null list, the state both before initialization and after
               // teardown.
               if (m_aEventSinkHelpers != null)
               {
                   // Captured before RemoveAt changes the list size, so it still describes the
                   // list as it was when the search began.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandKeyPressDelegate != null &&
                          ((eventSinkHelper.m_CommandKeyPressDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the matched subscription at the source; the list entry is
                           // already gone.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Reached only after the last helper is removed, so the wrapper
                               // reference is released instead of being held with no sinks.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandKeyUp Event
	   public void add_CommandKeyUp(_IDockStudioEvents_CommandKeyUpEventHandler eventSink)
	   {
		   // Uses the same monitor as all other subscription methods and as UnadviseAllSinks,
		   // which also locks on this.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper and writes the cookie; an exception here leaves the list
               // unchanged.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Holds the CommandKeyUp handler; this method assigns no other delegate field.
               EventSinkHelper.m_CommandKeyUpDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandKeyUp Event
	   public void remove_CommandKeyUp(_IDockStudioEvents_CommandKeyUpEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to search when the list is null.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Helpers are read in insertion order, from the oldest registration to the
                       // newest.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandKeyUpDelegate != null &&
                          ((eventSinkHelper.m_CommandKeyUpDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the helper that matched, using the cookie saved at
                           // registration.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after the first CommandKeyUp match, so index i is never reused
                           // on the shortened list.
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

	   // Add Event Handler for CustomizeModeEnter Event
	   public void add_CustomizeModeEnter(_IDockStudioEvents_CustomizeModeEnterEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The first subscription since construction, the last removal or Dispose triggers
               // Init here.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Creates the source-side subscription for this helper and receives its cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The CustomizeModeEnter field carries the handler, which is compared with Equals
               // when removal is requested.
               EventSinkHelper.m_CustomizeModeEnterDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeModeEnter Event
	   public void remove_CustomizeModeEnter(_IDockStudioEvents_CustomizeModeEnterEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // With no list, no CustomizeModeEnter helper can exist and the call has no effect.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: if this is the only helper, count is 1 and the connection point is
                   // released after Unadvise. With 3 helpers it is kept.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeModeEnterDelegate != null &&
                          ((eventSinkHelper.m_CustomizeModeEnterDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Drops this sink at the source using its own cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves after one removal, because the list indices have shifted.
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

	   // Add Event Handler for CustomizeModeExit Event
	   public void add_CustomizeModeExit(_IDockStudioEvents_CustomizeModeExitEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The connection point is created lazily inside the lock, so concurrent first
               // subscriptions do not both call Init.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper as a sink; each call produces a new registration, even for a
               // handler already subscribed.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CustomizeModeExitDelegate = eventSink;
               // Keeps the helper and its cookie for later removal or for UnadviseAllSinks.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeModeExit Event
	   public void remove_CustomizeModeExit(_IDockStudioEvents_CustomizeModeExitEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when there are no helpers, without calling into the connection point.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the stored entry to the helper type to read its CustomizeModeExit
                       // field and cookie.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeModeExitDelegate != null &&
                          ((eventSinkHelper.m_CustomizeModeExitDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the CustomizeModeExit subscription at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // No helper remains, so the connection point reference is released;
                               // a later add_ obtains a new one.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CustomizeDragStart Event
	   public void add_CustomizeDragStart(_IDockStudioEvents_CustomizeDragStartEventHandler eventSink)
	   {
		   // Locks the instance for the whole add, from the Init check to the list update.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each add creates a distinct sink registration, and the cookie returned here
               // belongs to this helper alone.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the CustomizeDragStart handler on the helper; no other delegate field is
               // assigned.
               EventSinkHelper.m_CustomizeDragStartDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeDragStart Event
	   public void remove_CustomizeDragStart(_IDockStudioEvents_CustomizeDragStartEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list short-circuits the removal; this is also the state after Dispose.
               if (m_aEventSinkHelpers != null)
               {
                   // Size before removal, used by the final-helper test: 1 means the list is empty
                   // once RemoveAt has run.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeDragStartDelegate != null &&
                          ((eventSinkHelper.m_CustomizeDragStartDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the matched helper; if this throws, finally still
                           // releases the lock.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Exits after one match, so each call removes only one
                           // CustomizeDragStart registration.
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

	   // Add Event Handler for CustomizeDrag Event
	   public void add_CustomizeDrag(_IDockStudioEvents_CustomizeDragEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Runs Init if no connection point is held, which also starts a new empty list.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper and gets its cookie; if this throws, the helper is never
               // added to the list.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The CustomizeDrag slot holds the handler, and remove_CustomizeDrag compares this
               // field.
               EventSinkHelper.m_CustomizeDragDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeDrag Event
	   public void remove_CustomizeDrag(_IDockStudioEvents_CustomizeDragEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Skips the search when no helper list exists.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper at index i to test its CustomizeDrag field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeDragDelegate != null &&
                          ((eventSinkHelper.m_CustomizeDragDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the subscription for this helper by passing its cookie to the
                           // connection point.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // Discards the now-empty list together with the connection point,
                               // so the next add_ rebuilds both.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for CustomizeDragFinish Event
	   public void add_CustomizeDragFinish(_IDockStudioEvents_CustomizeDragFinishEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Reconnects through Init after a full teardown, using the container kept from the
               // constructor.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise registers the helper and yields its cookie for this CustomizeDragFinish
               // subscription.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CustomizeDragFinishDelegate = eventSink;
               // Adds the helper to the shared list only after Advise has succeeded.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeDragFinish Event
	   public void remove_CustomizeDragFinish(_IDockStudioEvents_CustomizeDragFinishEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to remove from a null list.
               if (m_aEventSinkHelpers != null)
               {
                   // Captured before RemoveAt. The loop bound does not shrink, but the loop never
                   // continues after a removal.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeDragFinishDelegate != null &&
                          ((eventSinkHelper.m_CustomizeDragFinishDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the CustomizeDragFinish helper with the cookie recorded
                           // when it was added.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after the first match, leaving other equal handlers registered.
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

	   // Add Event Handler for CustomizeDragCancel Event
	   public void add_CustomizeDragCancel(_IDockStudioEvents_CustomizeDragCancelEventHandler eventSink)
	   {
		   // Instance lock shared with all subscription methods, so the list and cookies cannot be
		   // changed concurrently.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // A new sink registration with its own cookie, independent of any earlier
               // CustomizeDragCancel subscription.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Carries the CustomizeDragCancel handler, which remove_CustomizeDragCancel
               // compares with Equals.
               EventSinkHelper.m_CustomizeDragCancelDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeDragCancel Event
	   public void remove_CustomizeDragCancel(_IDockStudioEvents_CustomizeDragCancelEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when the list is null, which happens before any add_ and after teardown.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Reads the helper for comparison; only its CustomizeDragCancel field is
                       // examined.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeDragCancelDelegate != null &&
                          ((eventSinkHelper.m_CustomizeDragCancelDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Drops the matched sink at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // The connection point is released only after the last helper is
                               // removed.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandBarContextClick Event
	   public void add_CommandBarContextClick(_IDockStudioEvents_CommandBarContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Init runs only when there is no connection point, so repeated subscriptions share
               // one.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper at the source and receives a cookie identifying that
               // subscription.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the CommandBarContextClick handler and assigns no other delegate field.
               EventSinkHelper.m_CommandBarContextClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandBarContextClick Event
	   public void remove_CommandBarContextClick(_IDockStudioEvents_CommandBarContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // No helpers means nothing to do, so the method returns.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: count 2 keeps the connection after this removal, since one helper
                   // still needs it.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandBarContextClickDelegate != null &&
                          ((eventSinkHelper.m_CommandBarContextClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends this helper's subscription using its stored cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves the loop after one removal instead of reading indices that
                           // have shifted.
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

	   // Add Event Handler for CommandContextClick Event
	   public void add_CommandContextClick(_IDockStudioEvents_CommandContextClickEventHandler eventSink)
	   {
		   // Held until the finally block, whether Init and Advise succeed or throw.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers a sink and gets the cookie; two adds of the same handler produce two
               // cookies.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CommandContextClickDelegate = eventSink;
               // Appends the configured helper to the list shared by all events.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandContextClick Event
	   public void remove_CommandContextClick(_IDockStudioEvents_CommandContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns for a null list without any COM call.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the entry at index i to reach its CommandContextClick field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandContextClickDelegate != null &&
                          ((eventSinkHelper.m_CommandContextClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the CommandContextClick helper from the connection
                           // point.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // Clears the list along with the connection point, so later
                               // removals see no helpers.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for CustomizeControlDeleted Event
	   public void add_CustomizeControlDeleted(_IDockStudioEvents_CustomizeControlDeletedEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Looks up the connection point when none is held; otherwise the cached one is
               // used.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each call adds a separate sink at the source, identified by the cookie written
               // here.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Holds the CustomizeControlDeleted handler, the value removal matches against.
               EventSinkHelper.m_CustomizeControlDeletedDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeControlDeleted Event
	   public void remove_CustomizeControlDeleted(_IDockStudioEvents_CustomizeControlDeletedEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Handles the empty state by returning immediately.
               if (m_aEventSinkHelpers != null)
               {
                   // Size before RemoveAt. It equals 1 only when this helper is the sole
                   // registration of any event.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeControlDeletedDelegate != null &&
                          ((eventSinkHelper.m_CustomizeControlDeletedDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Drops the matched subscription at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after the first match, so only one registration is removed.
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

	   // Add Event Handler for CustomizeControlCopied Event
	   public void add_CustomizeControlCopied(_IDockStudioEvents_CustomizeControlCopiedEventHandler eventSink)
	   {
		   // Serializes this add with all other subscription changes and with UnadviseAllSinks.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper as a sink; a failure here propagates after the lock is
               // released.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Assigns the CustomizeControlCopied handler to the helper's matching field.
               EventSinkHelper.m_CustomizeControlCopiedDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeControlCopied Event
	   public void remove_CustomizeControlCopied(_IDockStudioEvents_CustomizeControlCopiedEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns if the list is null.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper at index i to compare its CustomizeControlCopied field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeControlCopiedDelegate != null &&
                          ((eventSinkHelper.m_CustomizeControlCopiedDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the subscription with the helper's own cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Released only when no helper remains; a later add_ call looks the
                               // connection point up again.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CustomizeControlMoved Event
	   public void add_CustomizeControlMoved(_IDockStudioEvents_CustomizeControlMovedEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Connects lazily: the first subscription after construction or teardown calls
               // Init.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper; the cookie identifies this CustomizeControlMoved
               // registration.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CustomizeControlMovedDelegate = eventSink;
               // Keeps the helper so removal and Dispose can find its cookie.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeControlMoved Event
	   public void remove_CustomizeControlMoved(_IDockStudioEvents_CustomizeControlMovedEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // With no list, no matching helper exists.
               if (m_aEventSinkHelpers != null)
               {
                   // Captured before removal and compared with 1 below, to detect that the list
                   // became empty.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeControlMovedDelegate != null &&
                          ((eventSinkHelper.m_CustomizeControlMovedDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the CustomizeControlMoved helper.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Exits after one removal, as indices after i have shifted down.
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

	   // Add Event Handler for CustomizeControlCreated Event
	   public void add_CustomizeControlCreated(_IDockStudioEvents_CustomizeControlCreatedEventHandler eventSink)
	   {
		   // Locks the instance so this add cannot interleave with a removal or Dispose.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the sink and receives its cookie from the source.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Carries the CustomizeControlCreated handler; this method assigns no other
               // delegate field.
               EventSinkHelper.m_CustomizeControlCreatedDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeControlCreated Event
	   public void remove_CustomizeControlCreated(_IDockStudioEvents_CustomizeControlCreatedEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns for a null list, including after Dispose.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the entry to the helper type, which is all the add_ methods store.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeControlCreatedDelegate != null &&
                          ((eventSinkHelper.m_CustomizeControlCreatedDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the matched subscription at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // Clears the list so the next add_ rebuilds it through Init.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for SystemCommandClick Event
	   public void add_SystemCommandClick(_IDockStudioEvents_SystemCommandClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // If no connection point is held, Init asks the stored container for it before the
               // helper is advised.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise hands this helper to the source as a sink, and the out cookie names this
               // SystemCommandClick registration.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Only the SystemCommandClick slot is filled by this method, and only
               // remove_SystemCommandClick compares that slot.
               EventSinkHelper.m_SystemCommandClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for SystemCommandClick Event
	   public void remove_SystemCommandClick(_IDockStudioEvents_SystemCommandClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Before any subscription or after teardown the list is null, and removal does
               // nothing.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: helpers for SystemCommandClick and CommandClick give count 2, so
                   // removing one leaves the connection point in place.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_SystemCommandClickDelegate != null &&
                          ((eventSinkHelper.m_SystemCommandClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvise uses this helper's cookie, so other registrations continue
                           // unchanged.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // One removal per call; any other helper with an equal
                           // SystemCommandClick handler stays registered.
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

	   // Add Event Handler for CommandBarShowing Event
	   public void add_CommandBarShowing(_IDockStudioEvents_CommandBarShowingEventHandler eventSink)
	   {
		   // The instance monitor guards the helper list and the connection point for all
		   // subscription methods.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Creates a new source-side registration even if an equal CommandBarShowing handler
               // is already subscribed.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CommandBarShowingDelegate = eventSink;
               // The helper enters the list only after Advise returned, so every listed helper has
               // a cookie from the source.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandBarShowing Event
	   public void remove_CommandBarShowing(_IDockStudioEvents_CommandBarShowingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when there is no helper list.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Fetches the helper at index i, whose CommandBarShowing field is compared
                       // next.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandBarShowingDelegate != null &&
                          ((eventSinkHelper.m_CommandBarShowingDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the matched helper, so the source no longer calls it.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           // A count of 1 means the list is now empty and the connection point is
                           // released below.
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandBarShow Event
	   public void add_CommandBarShow(_IDockStudioEvents_CommandBarShowEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Init is skipped while a connection point is cached from an earlier add_ call.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper with the connection point; the cookie is stored on the
               // helper next.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // remove_CommandBarShow compares the CommandBarShow field using Delegate.Equals.
               EventSinkHelper.m_CommandBarShowDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandBarShow Event
	   public void remove_CommandBarShow(_IDockStudioEvents_CommandBarShowEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means nothing is subscribed, so there is nothing to unadvise.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Each helper in the list is cast back from object before its fields are
                       // read.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandBarShowDelegate != null &&
                          ((eventSinkHelper.m_CommandBarShowDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Detaches this helper from the source by its cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after one match, since RemoveAt has shifted the remaining
                           // items.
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

	   // Add Event Handler for DockWindowShowing Event
	   public void add_DockWindowShowing(_IDockStudioEvents_DockWindowShowingEventHandler eventSink)
	   {
		   // Acquired before the try block and released in its finally, so Enter and Exit always
		   // pair up.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper. The source returns a cookie that remove_DockWindowShowing
               // later passes to Unadvise.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the DockWindowShowing handler; this method sets no other event field on
               // the helper.
               EventSinkHelper.m_DockWindowShowingDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowShowing Event
	   public void remove_DockWindowShowing(_IDockStudioEvents_DockWindowShowingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Handles the state where no handlers of any event are registered.
               if (m_aEventSinkHelpers != null)
               {
                   // Snapshot of the list size before this removal.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowShowingDelegate != null &&
                          ((eventSinkHelper.m_DockWindowShowingDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the DockWindowShowing subscription for the helper that matched.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Drops the connection point reference when the last helper has
                               // been removed.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowShow Event
	   public void add_DockWindowShow(_IDockStudioEvents_DockWindowShowEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Reconnects if an earlier final removal or Dispose released the connection point.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each add_DockWindowShow call creates one more sink at the source, with its own
               // cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowShowDelegate = eventSink;
               // Records the helper in the list, so it can be unadvised on its own or by
               // UnadviseAllSinks.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowShow Event
	   public void remove_DockWindowShow(_IDockStudioEvents_DockWindowShowEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when the list is null.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper at index i; only its DockWindowShow field decides a
                       // match.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowShowDelegate != null &&
                          ((eventSinkHelper.m_DockWindowShowDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises with the stored cookie after the helper has left the list.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves after the first DockWindowShow match.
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

	   // Add Event Handler for DocumentWindowShowing Event
	   public void add_DocumentWindowShowing(_IDockStudioEvents_DocumentWindowShowingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Lazy initialization inside the lock, so only one thread at a time can run Init.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise makes the helper a sink. An exception skips storing it, and finally
               // releases the lock.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The DocumentWindowShowing handler is the sole delegate this method sets on the
               // helper.
               EventSinkHelper.m_DocumentWindowShowingDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowShowing Event
	   public void remove_DocumentWindowShowing(_IDockStudioEvents_DocumentWindowShowingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to remove when no list exists.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: count 1 here plus a match below means teardown; with count 4, only
                   // this helper is removed.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowShowingDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowShowingDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unregisters the helper from the source using its cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // The search ends after one removal.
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

	   // Add Event Handler for DocumentWindowShow Event
	   public void add_DocumentWindowShow(_IDockStudioEvents_DocumentWindowShowEventHandler eventSink)
	   {
		   // Shares the instance monitor with every other add_ and remove_ method.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper and receives a cookie specific to this DocumentWindowShow
               // subscription.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the handler that remove_DocumentWindowShow compares against.
               EventSinkHelper.m_DocumentWindowShowDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowShow Event
	   public void remove_DocumentWindowShow(_IDockStudioEvents_DocumentWindowShowEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns if the list was never created or has been cleared.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the entry to read its DocumentWindowShow field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowShowDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowShowDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the subscription of the matched helper.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // Nulling the list completes the return to the uninitialized state.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for DocumentWindowScrollVertical Event
	   public void add_DocumentWindowScrollVertical(_IDockStudioEvents_DocumentWindowScrollVerticalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Obtains a connection point through Init only when none is cached.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes a new helper for DocumentWindowScrollVertical, while earlier helpers
               // keep their own subscriptions.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DocumentWindowScrollVerticalDelegate = eventSink;
               // Appended last, after its cookie and delegate are set.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowScrollVertical Event
	   public void remove_DocumentWindowScrollVertical(_IDockStudioEvents_DocumentWindowScrollVerticalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns immediately if there is no helper list.
               if (m_aEventSinkHelpers != null)
               {
                   // Captured before RemoveAt, so the final-helper check compares against the
                   // original size.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowScrollVerticalDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowScrollVerticalDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the helper with the cookie saved by
                           // add_DocumentWindowScrollVertical.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Breaks after one removal, leaving any other equal handler subscribed.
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

	   // Add Event Handler for DocumentWindowScrollHorizontal Event
	   public void add_DocumentWindowScrollHorizontal(_IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The first subscription of any event since teardown triggers the lookup of the
               // connection point.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper as a sink and writes its cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // This method sets only the DocumentWindowScrollHorizontal field, which only its
               // own remove_ method compares.
               EventSinkHelper.m_DocumentWindowScrollHorizontalDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowScrollHorizontal Event
	   public void remove_DocumentWindowScrollHorizontal(_IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Handles the case with no subscriptions.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Reads the helper at index i for comparison.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowScrollHorizontalDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowScrollHorizontalDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the matched subscription at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Released only when this was the last helper; otherwise other
                               // subscriptions still use the connection point.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowScrollVertical Event
	   public void add_DockWindowScrollVertical(_IDockStudioEvents_DockWindowScrollVerticalEventHandler eventSink)
	   {
		   // Prevents this add from running concurrently with any other add, removal or Dispose on
		   // this object.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each call yields a distinct sink registration, so the same handler can be
               // subscribed more than once.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Places the handler in the DockWindowScrollVertical field for later matching.
               EventSinkHelper.m_DockWindowScrollVerticalDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowScrollVertical Event
	   public void remove_DockWindowScrollVertical(_IDockStudioEvents_DockWindowScrollVerticalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means no helpers and no cookies to act on.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper so its DockWindowScrollVertical field can be compared.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowScrollVerticalDelegate != null &&
                          ((eventSinkHelper.m_DockWindowScrollVerticalDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the helper, which the list no longer holds.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after the first match.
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

	   // Add Event Handler for DockWindowScrollHorizontal Event
	   public void add_DockWindowScrollHorizontal(_IDockStudioEvents_DockWindowScrollHorizontalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Reuses the cached connection point; Init runs only if it is null.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise under the lock ties this cookie to this helper before other threads can
               // see it.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowScrollHorizontalDelegate = eventSink;
               // Adds the helper so its cookie is available for removal and for UnadviseAllSinks.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowScrollHorizontal Event
	   public void remove_DockWindowScrollHorizontal(_IDockStudioEvents_DockWindowScrollHorizontalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns without effect when the list is null.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: with five helpers, count is 5; after this removal four remain and
                   // the connection point stays.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowScrollHorizontalDelegate != null &&
                          ((eventSinkHelper.m_DockWindowScrollHorizontalDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the DockWindowScrollHorizontal subscription using the stored
                           // cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves the loop after one removal.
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

	   // Add Event Handler for CustomizeControlSelected Event
	   public void add_CustomizeControlSelected(_IDockStudioEvents_CustomizeControlSelectedEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Initializes the connection point and the helper list on the first subscription.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper; if Advise throws, the helper is discarded.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Assigns the CustomizeControlSelected handler, which
               // remove_CustomizeControlSelected matches with Equals.
               EventSinkHelper.m_CustomizeControlSelectedDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CustomizeControlSelected Event
	   public void remove_CustomizeControlSelected(_IDockStudioEvents_CustomizeControlSelectedEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to search when no helpers exist.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the list entry at index i to the helper type.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CustomizeControlSelectedDelegate != null &&
                          ((eventSinkHelper.m_CustomizeControlSelectedDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the matched helper at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // No helpers remain, so the connection point reference is released.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for ContextClick Event
	   public void add_ContextClick(_IDockStudioEvents_ContextClickEventHandler eventSink)
	   {
		   // Uses the same instance monitor as all subscription changes, so the list and the
		   // connection point stay consistent.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the new helper; its cookie is recorded on the next line.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Sets the ContextClick field; this method assigns no delegate for any other event.
               EventSinkHelper.m_ContextClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for ContextClick Event
	   public void remove_ContextClick(_IDockStudioEvents_ContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns if the list is null, the state after teardown.
               if (m_aEventSinkHelpers != null)
               {
                   // Size before removal, compared with 1 below.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_ContextClickDelegate != null &&
                          ((eventSinkHelper.m_ContextClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the ContextClick helper that matched.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops the search once one helper is removed.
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

	   // Add Event Handler for DockWindowContextClick Event
	   public void add_DockWindowContextClick(_IDockStudioEvents_DockWindowContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // If the connection point was released, Init looks it up again from the container.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers a sink for this DockWindowContextClick subscription and receives its
               // cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowContextClickDelegate = eventSink;
               // The helper enters the shared list after it is fully configured.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowContextClick Event
	   public void remove_DockWindowContextClick(_IDockStudioEvents_DockWindowContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Handles removal with no helpers by returning.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Fetches each helper; a match needs a non-null DockWindowContextClick
                       // field equal to the handler.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowContextClickDelegate != null &&
                          ((eventSinkHelper.m_DockWindowContextClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the subscription with this helper's cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves after one removal.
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

	   // Add Event Handler for DocumentWindowContextClick Event
	   public void add_DocumentWindowContextClick(_IDockStudioEvents_DocumentWindowContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Skips Init while a connection point is held.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise registers the helper as a new sink, independent of the existing ones.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Holds the DocumentWindowContextClick handler for matching during removal.
               EventSinkHelper.m_DocumentWindowContextClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowContextClick Event
	   public void remove_DocumentWindowContextClick(_IDockStudioEvents_DocumentWindowContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means there is nothing to remove.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: count 1 together with a match means the connection point is released
                   // after Unadvise.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowContextClickDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowContextClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the matched helper at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Ends the loop after a single removal.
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

	   // Add Event Handler for CommandHotKeyPress Event
	   public void add_CommandHotKeyPress(_IDockStudioEvents_CommandHotKeyPressEventHandler eventSink)
	   {
		   // Locks the instance until the finally block runs, covering Init, Advise and the list
		   // update.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Creates a source-side subscription for this CommandHotKeyPress helper and
               // receives its cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the CommandHotKeyPress handler; no other delegate field is assigned here.
               EventSinkHelper.m_CommandHotKeyPressDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandHotKeyPress Event
	   public void remove_CommandHotKeyPress(_IDockStudioEvents_CommandHotKeyPressEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when no helper list exists, so removing an unknown handler has no effect.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper at index i; the add_ methods store only helpers in this
                       // list.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandHotKeyPressDelegate != null &&
                          ((eventSinkHelper.m_CommandHotKeyPressDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Detaches the helper from the source using the cookie from its add
                           // call.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Releases the connection point once the last helper is gone; a
                               // later add_ reconnects through Init.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowEnterFocus Event
	   public void add_DockWindowEnterFocus(_IDockStudioEvents_DockWindowEnterFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Lazy connection: Init runs only for the first subscription after creation, the
               // final removal or Dispose.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper and writes its cookie, so each add gives a distinct
               // registration.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowEnterFocusDelegate = eventSink;
               // Records the helper so removal and UnadviseAllSinks can find its cookie.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowEnterFocus Event
	   public void remove_DockWindowEnterFocus(_IDockStudioEvents_DockWindowEnterFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to do without a list: the call returns and the source is not contacted.
               if (m_aEventSinkHelpers != null)
               {
                   // Captured before removal, so the final-helper check sees the original size.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowEnterFocusDelegate != null &&
                          ((eventSinkHelper.m_DockWindowEnterFocusDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the DockWindowEnterFocus helper that matched.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Breaks after one removal, leaving later equal handlers subscribed.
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

	   // Add Event Handler for DockWindowExitFocus Event
	   public void add_DockWindowExitFocus(_IDockStudioEvents_DockWindowExitFocusEventHandler eventSink)
	   {
		   // Serializes with all other subscription methods and with UnadviseAllSinks on this
		   // object.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper. If this throws, the list is left as it was and the lock is
               // released.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Holds the DockWindowExitFocus handler, the field remove_DockWindowExitFocus
               // compares.
               EventSinkHelper.m_DockWindowExitFocusDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowExitFocus Event
	   public void remove_DockWindowExitFocus(_IDockStudioEvents_DockWindowExitFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns for a null list, whether it was never initialized or has already been
               // torn down.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts each entry before reading its DockWindowExitFocus field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowExitFocusDelegate != null &&
                          ((eventSinkHelper.m_DockWindowExitFocusDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the matched subscription by cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after the first match, because later indices have shifted.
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

	   // Add Event Handler for DocumentWindowEnterFocus Event
	   public void add_DocumentWindowEnterFocus(_IDockStudioEvents_DocumentWindowEnterFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Gets a connection point through Init if none is held, and otherwise reuses the
               // cached one.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper as a new sink at the source, separate from all earlier ones.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // This method sets only the DocumentWindowEnterFocus field on the helper.
               EventSinkHelper.m_DocumentWindowEnterFocusDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowEnterFocus Event
	   public void remove_DocumentWindowEnterFocus(_IDockStudioEvents_DocumentWindowEnterFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when the list does not exist.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: count 3 keeps the connection after this removal, while count 1 tears
                   // it down.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowEnterFocusDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowEnterFocusDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the matched helper by its cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves after one removal.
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

	   // Add Event Handler for DocumentWindowExitFocus Event
	   public void add_DocumentWindowExitFocus(_IDockStudioEvents_DocumentWindowExitFocusEventHandler eventSink)
	   {
		   // The monitor is held for the whole add and released in finally, even if Init or Advise
		   // throws.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each call registers a separate sink with its own cookie, even for an equal
               // handler.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DocumentWindowExitFocusDelegate = eventSink;
               // Adds the configured helper to the list shared by all events.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowExitFocus Event
	   public void remove_DocumentWindowExitFocus(_IDockStudioEvents_DocumentWindowExitFocusEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means nothing is registered for any event.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper at index i to test its DocumentWindowExitFocus field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowExitFocusDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowExitFocusDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends this DocumentWindowExitFocus subscription at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Released only after the final helper is removed.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for CommandShowPopup Event
	   public void add_CommandShowPopup(_IDockStudioEvents_CommandShowPopupEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Init is called only when no connection point exists, so all subscriptions share
               // one.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper and receives the cookie identifying this CommandShowPopup
               // registration.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Carries the CommandShowPopup handler, which is compared with Delegate.Equals
               // during removal.
               EventSinkHelper.m_CommandShowPopupDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandShowPopup Event
	   public void remove_CommandShowPopup(_IDockStudioEvents_CommandShowPopupEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns without effect for a null list.
               if (m_aEventSinkHelpers != null)
               {
                   // Size before RemoveAt; 1 means this removal empties the list.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandShowPopupDelegate != null &&
                          ((eventSinkHelper.m_CommandShowPopupDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the matched helper with its stored cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after one match.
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

	   // Add Event Handler for CommandDropDown Event
	   public void add_CommandDropDown(_IDockStudioEvents_CommandDropDownEventHandler eventSink)
	   {
		   // Takes the same instance lock as the other subscription methods before reading
		   // m_ConnectionPoint.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers a new sink for CommandDropDown; the cookie is written through the out
               // parameter.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_CommandDropDownDelegate = eventSink;
               // Stores the helper so removal or Dispose can find its cookie.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for CommandDropDown Event
	   public void remove_CommandDropDown(_IDockStudioEvents_CommandDropDownEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when no list exists.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the entry at index i to reach its CommandDropDown field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_CommandDropDownDelegate != null &&
                          ((eventSinkHelper.m_CommandDropDownDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the matched subscription by cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Releases the connection point when no helper remains.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for PopupWindowHiding Event
	   public void add_PopupWindowHiding(_IDockStudioEvents_PopupWindowHidingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // If a final removal or Dispose dropped the connection point, Init obtains it
               // again.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise registers this helper as a sink for one PopupWindowHiding subscription.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Sets the PopupWindowHiding field; this method assigns no other event field.
               EventSinkHelper.m_PopupWindowHidingDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowHiding Event
	   public void remove_PopupWindowHiding(_IDockStudioEvents_PopupWindowHidingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing registered means the method returns immediately.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Reads the helper at index i; only its PopupWindowHiding field is tested.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowHidingDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowHidingDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the helper from the source after removing it from the
                           // list.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Ends the search after one removal.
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

	   // Add Event Handler for PopupWindowHide Event
	   public void add_PopupWindowHide(_IDockStudioEvents_PopupWindowHideEventHandler eventSink)
	   {
		   // Locks the instance so the list and the connection point change as one step for other
		   // threads.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Each add_PopupWindowHide call adds one more sink registration with its own
               // cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_PopupWindowHideDelegate = eventSink;
               // Adds the helper only after Advise has returned a cookie.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowHide Event
	   public void remove_PopupWindowHide(_IDockStudioEvents_PopupWindowHideEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when the list is null.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: two helpers for PopupWindowHide give count 2, so removing the first
                   // keeps the second and the connection.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowHideDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowHideDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the matched helper by cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves after one removal.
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

	   // Add Event Handler for PopupWindowShowing Event
	   public void add_PopupWindowShowing(_IDockStudioEvents_PopupWindowShowingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Runs Init when no connection point is cached, which also creates an empty list.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes the helper; if this fails, the helper is never recorded.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // The PopupWindowShowing handler is stored for comparison by its remove_ method.
               EventSinkHelper.m_PopupWindowShowingDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowShowing Event
	   public void remove_PopupWindowShowing(_IDockStudioEvents_PopupWindowShowingEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns if no helper list exists.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper at index i for comparison.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowShowingDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowShowingDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the PopupWindowShowing subscription at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Releases the connection point when this was the sole helper.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for PopupWindowShow Event
	   public void add_PopupWindowShow(_IDockStudioEvents_PopupWindowShowEventHandler eventSink)
	   {
		   // Acquires the shared instance monitor, which the finally block releases.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers a new sink and receives the cookie for this PopupWindowShow
               // subscription.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // This method sets only the PopupWindowShow field, which remove_PopupWindowShow
               // compares.
               EventSinkHelper.m_PopupWindowShowDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowShow Event
	   public void remove_PopupWindowShow(_IDockStudioEvents_PopupWindowShowEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means no subscriptions exist.
               if (m_aEventSinkHelpers != null)
               {
                   // Size captured before RemoveAt.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowShowDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowShowDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises with the helper's stored cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after the first match.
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

	   // Add Event Handler for PopupWindowScrollVertical Event
	   public void add_PopupWindowScrollVertical(_IDockStudioEvents_PopupWindowScrollVerticalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // The first subscription since construction or teardown triggers Init.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Creates a separate source-side subscription for this helper.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_PopupWindowScrollVerticalDelegate = eventSink;
               // Records the helper so its cookie is available later.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowScrollVertical Event
	   public void remove_PopupWindowScrollVertical(_IDockStudioEvents_PopupWindowScrollVerticalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when there is no list.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the entry at index i to read its PopupWindowScrollVertical field.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowScrollVerticalDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowScrollVerticalDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the matched subscription.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves after one removal.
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

	   // Add Event Handler for PopupWindowScrollHorizontal Event
	   public void add_PopupWindowScrollHorizontal(_IDockStudioEvents_PopupWindowScrollHorizontalEventHandler eventSink)
	   {
		   // Serializes with all subscription changes on this object.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper and writes the cookie; an exception leaves the list
               // unchanged.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Holds the PopupWindowScrollHorizontal handler for later matching.
               EventSinkHelper.m_PopupWindowScrollHorizontalDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowScrollHorizontal Event
	   public void remove_PopupWindowScrollHorizontal(_IDockStudioEvents_PopupWindowScrollHorizontalEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to remove from a null list.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: count 1 with a match releases the connection point below.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowScrollHorizontalDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowScrollHorizontalDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the matched helper by cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after one match.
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

	   // Add Event Handler for PopupWindowContextClick Event
	   public void add_PopupWindowContextClick(_IDockStudioEvents_PopupWindowContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Reuses the cached connection point, or obtains one through Init.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes a new helper with its own cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Assigns the PopupWindowContextClick handler to the helper.
               EventSinkHelper.m_PopupWindowContextClickDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowContextClick Event
	   public void remove_PopupWindowContextClick(_IDockStudioEvents_PopupWindowContextClickEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns for a null list.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper so its PopupWindowContextClick field can be compared.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowContextClickDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowContextClickDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the matched helper at the source.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Released only after the last helper is removed.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowResize Event
	   public void add_DockWindowResize(_IDockStudioEvents_DockWindowResizeEventHandler eventSink)
	   {
		   // Locks the instance for the add, the same lock UnadviseAllSinks takes.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers a new sink for this DockWindowResize subscription.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowResizeDelegate = eventSink;
               // Appends the helper to the shared list after it is configured.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowResize Event
	   public void remove_DockWindowResize(_IDockStudioEvents_DockWindowResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when no helper list exists.
               if (m_aEventSinkHelpers != null)
               {
                   // Size before RemoveAt, compared with 1 to detect the last helper.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowResizeDelegate != null &&
                          ((eventSinkHelper.m_DockWindowResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the subscription with the stored cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves the loop after one removal.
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

	   // Add Event Handler for DocumentWindowResize Event
	   public void add_DocumentWindowResize(_IDockStudioEvents_DocumentWindowResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Init restores the connection point if it was released earlier.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise returns a cookie for this DocumentWindowResize registration.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // This method sets only the DocumentWindowResize field of the helper.
               EventSinkHelper.m_DocumentWindowResizeDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DocumentWindowResize Event
	   public void remove_DocumentWindowResize(_IDockStudioEvents_DocumentWindowResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // A null list means nothing to remove.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Casts the entry at index i to the helper type.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DocumentWindowResizeDelegate != null &&
                          ((eventSinkHelper.m_DocumentWindowResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unadvises the matched helper.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               // Nulls the list alongside the connection point, resetting the
                               // object.
                               m_aEventSinkHelpers = null;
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

	   // Add Event Handler for PopupWindowResize Event
	   public void add_PopupWindowResize(_IDockStudioEvents_PopupWindowResizeEventHandler eventSink)
	   {
		   // Same instance lock as every other subscription method.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Subscribes a new helper; duplicates of a handler each get their own sink.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_PopupWindowResizeDelegate = eventSink;
               // Records the helper with its cookie in the shared list.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for PopupWindowResize Event
	   public void remove_PopupWindowResize(_IDockStudioEvents_PopupWindowResizeEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns when the list is null.
               if (m_aEventSinkHelpers != null)
               {
                   // Example: count 2 means one helper remains after this removal and the
                   // connection stays.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_PopupWindowResizeDelegate != null &&
                          ((eventSinkHelper.m_PopupWindowResizeDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the matched PopupWindowResize subscription.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Stops after one match.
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

	   // Add Event Handler for DockWindowDock Event
	   public void add_DockWindowDock(_IDockStudioEvents_DockWindowDockEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Lazily obtains the connection point for the first subscription.
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Registers the helper as a sink and receives its cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               // Stores the DockWindowDock handler; this method assigns no other delegate field.
               EventSinkHelper.m_DockWindowDockDelegate = eventSink;
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowDock Event
	   public void remove_DockWindowDock(_IDockStudioEvents_DockWindowDockEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Returns without effect for a null list.
               if (m_aEventSinkHelpers != null)
               {
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       // Gets the helper at index i for comparison.
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowDockDelegate != null &&
                          ((eventSinkHelper.m_DockWindowDockDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Unsubscribes the helper by cookie.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               // Releases the connection point once no helper remains.
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
               Monitor.Exit(this);
           }
	   }

	   // Add Event Handler for DockWindowFloat Event
	   public void add_DockWindowFloat(_IDockStudioEvents_DockWindowFloatEventHandler eventSink)
	   {
		   // Locks the instance while the DockWindowFloat subscription is set up.
		   Monitor.Enter(this);
           try
           {
               if (m_ConnectionPoint == null)
                   Init();

               // Fill in the Helper. It implements all the Sink_xxx Methods.
               _IDockStudioEvents_SinkHelper EventSinkHelper = new _IDockStudioEvents_SinkHelper();
               int cookie;

               // Advise creates this helper's own registration and cookie.
               m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
               EventSinkHelper.m_dwCookie = cookie;
               EventSinkHelper.m_DockWindowFloatDelegate = eventSink;
               // Adds the helper so removal and Dispose can unadvise it.
               m_aEventSinkHelpers.Add(EventSinkHelper);
           }
           finally
           {
               Monitor.Exit(this);
           }
	   }

	   // Remove Event Handler for DockWindowFloat Event
	   public void remove_DockWindowFloat(_IDockStudioEvents_DockWindowFloatEventHandler eventSink)
	   {
		   Monitor.Enter(this);
           try
           {
               // Nothing to do when no list exists.
               if (m_aEventSinkHelpers != null)
               {
                   // Size before removal; 1 means the list is empty afterward.
                   int count = m_aEventSinkHelpers.Count;
                   for (int i = 0; i < count; i++)
                   {
                       _IDockStudioEvents_SinkHelper eventSinkHelper =
                            (_IDockStudioEvents_SinkHelper)m_aEventSinkHelpers[i];

                       // Compare Event Handlers 
                       if (eventSinkHelper.m_DockWindowFloatDelegate != null &&
                          ((eventSinkHelper.m_DockWindowFloatDelegate.Equals(eventSink) == true)))
                       {
                           // Found the Event Handler
                           m_aEventSinkHelpers.RemoveAt(i);

                           // Ends the matched DockWindowFloat subscription.
                           m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                           if (count == 1)
                           {
                               System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                               m_ConnectionPoint = null;
                               m_aEventSinkHelpers = null;
                           }
                           // Leaves after one removal.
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

	    // Constructor (initializes the Connection Point container object).
        public _IDockStudioEvents_EventProvider(Object container)
        {
            // The cast throws InvalidCastException when the object does not expose
            // IConnectionPointContainer. No connection is made here; the first add_ call does that
            // through Init.
            m_ConnectionPointContainer =
                (IConnectionPointContainer)container;
        }

        // IDisposable.Dispose
        public void Dispose()
        {
            // Unadvises every remaining helper and releases the connection point. The container
            // reference is kept, so a later add_ call would run Init again.
            UnadviseAllSinks();
            // Asks the runtime not to finalize this instance, since its sinks have already been
            // unadvised.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disconnects every helper, whatever event it carries, then drops the connection point.
        /// Afterwards, remove_ calls find a null list and return without work.
        /// </summary>
        private void UnadviseAllSinks()
        {
            // lock(this) takes the same monitor as the Monitor.Enter(this) calls in the add_ and
            // remove_ methods, so teardown cannot interleave with a registration.
            lock (this)
            {
                // Null when no add_ has run yet, when the last handler was removed, or when this
                // method already ran. A second Dispose therefore has no effect.
                if (m_ConnectionPoint != null)
                {
                    // Each helper holds the cookie from its own Advise call; with three helpers
                    // this makes three Unadvise calls, one per cookie.
                    foreach (_IDockStudioEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    // ReleaseComObject decrements the runtime callable wrapper's reference count
                    // for the connection point.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    // Clearing both fields returns the object to its pre-Init state, which the
                    // null checks in add_ and remove_ rely on.
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }

    }
}
