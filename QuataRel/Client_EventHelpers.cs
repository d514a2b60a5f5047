/*
 * Bridges COM connection-point events into .NET delegates. The sink helper classes implement the
 * outgoing event interfaces: the event source calls their methods, and each method invokes the
 * matching delegate field if it is set. Each event provider wraps an object cast to
 * IConnectionPointContainer. The first add on any of its events looks up the connection point, and
 * every add creates a fresh sink, advises it, keeps the returned cookie on the sink and stores the
 * sink in a shared list. A remove unadvises the first sink holding an equal delegate and releases
 * the connection point once the list is empty, while Dispose unadvises whatever sinks remain under
 * the same lock that the accessors take.
 */
namespace QuataRel
{
    using System;
    using System.Resources;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;

    /// <summary>
    /// Receives the split custom popup events from a COM connection point
    /// and forwards them to the attached delegates
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandSplitCustomPopupEvents_SinkHelper : _ICommandSplitCustomPopupEvents
    {
        
        // Delegates fired by this sink and the cookie of its connection point advice
        public _ICommandSplitCustomPopupEvents_ClickEventHandler m_ClickDelegate;
        public _ICommandSplitCustomPopupEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandSplitCustomPopupEvents_ShowPopupEventHandler m_ShowPopupDelegate;
        public _ICommandSplitCustomPopupEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandSplitCustomPopupEvents_HidePopupEventHandler m_HidePopupDelegate;
        public _ICommandSplitCustomPopupEvents_DblClickEventHandler m_DblClickDelegate;
        /// <summary>
        /// Stays 0 until the code that advises this sink stores the cookie returned by
        /// IConnectionPoint.Advise; Unadvise must later be given this same number to disconnect the
        /// sink.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Internal, so only code in this assembly creates these sinks. All six delegates start
        /// null, so any event that arrives before a field is assigned is dropped by the null checks
        /// in the methods below.
        /// </summary>
        internal _ICommandSplitCustomPopupEvents_SinkHelper()
        {
            this.m_ClickDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_ShowPopupDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_HidePopupDelegate = null;
            this.m_DblClickDelegate = null;
        }
        
        /// <summary>
        /// Called by the event source through the _ICommandSplitCustomPopupEvents interface. With
        /// no handler attached the call just returns, so events nobody subscribed to raise no
        /// error.
        /// </summary>
        public void Click()
        {
            // Fire the event we received
            if (this.m_ClickDelegate != null)
            {
                // There is no catch here, so an exception thrown by the handler leaves Click and
                // goes back toward the caller.
                this.m_ClickDelegate();
                return;
            }
            return;
        }
        
        /// <summary>
        /// Both arguments are passed through as received, so the handler gets the same Context
        /// value and the same Cancel argument that the source supplied.
        /// </summary>
        public void ContextClick(ContextTypeConstants Context, EventBoolean Cancel)
        {
            // Fire the event we received
            if (this.m_ContextClickDelegate != null)
            {
                // If the field holds a multicast delegate, every handler in it runs here in
                // invocation order, and each one gets the same Cancel argument.
                this.m_ContextClickDelegate(Context, Cancel);
                return;
            }
            return;
        }
        
        /// <summary>
        /// Same null-guarded forward as Click, with no arguments to pass on.
        /// </summary>
        public void ShowPopup()
        {
            // Fire the event we received
            if (this.m_ShowPopupDelegate != null)
            {
                this.m_ShowPopupDelegate();
                return;
            }
            return;
        }
        
        /// <summary>
        /// State is forwarded without any range check. As with any C# enum, a value outside the
        /// defined constants still reaches the handler unchanged.
        /// </summary>
        public void Highlight(CommandHighlightStateConstants State)
        {
            // Fire the event we received
            if (this.m_HighlightDelegate != null)
            {
                this.m_HighlightDelegate(State);
                return;
            }
            return;
        }
        
        /// <summary>
        /// Mirrors ShowPopup, but the two events use separate delegate fields, so a handler
        /// assigned to one field is never called for the other.
        /// </summary>
        public void HidePopup()
        {
            // Fire the event we received
            if (this.m_HidePopupDelegate != null)
            {
                this.m_HidePopupDelegate();
                return;
            }
            return;
        }
        
        /// <summary>
        /// Like ContextClick, hands the Cancel argument straight to the handler without inspecting
        /// it first.
        /// </summary>
        public void DblClick(EventBoolean Cancel)
        {
            // Fire the event we received
            if (this.m_DblClickDelegate != null)
            {
                this.m_DblClickDelegate(Cancel);
                return;
            }
            return;
        }
    }

    /// <summary>
    /// Receives the client events from a COM connection point
    /// and forwards them to the attached delegate
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _IClientEvents_SinkHelper : _IClientEvents 
    {
        
        // Delegate fired by this sink and the cookie of its connection point advice
        public _IClientEvents_ResizeEventHandler m_ResizeDelegate;
        /// <summary>
        /// Set by _IClientEvents_EventProvider right after Advise succeeds. Both its remove
        /// accessor and UnadviseAllSinks read it back to disconnect this particular sink.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// The provider creates one of these per Resize subscription, so each instance carries the
        /// single delegate value passed to that add.
        /// </summary>
        internal _IClientEvents_SinkHelper()
        {
            this.m_ResizeDelegate = null;
        }

        /// <summary>
        /// The connection point calls this on every advised sink. With several subscriptions, each
        /// sink gets its own call and runs its own delegate, which is how one Resize fans out to
        /// many handlers.
        /// </summary>
        public void Resize()
        {
            // Fire the event we received
            if (null != this.m_ResizeDelegate)
            {
                this.m_ResizeDelegate();
                return;
            }
            return;
        }
    }

    internal sealed partial class _IClientEvents_EventProvider : _IClientEvents_Event, IDisposable
    {
        
        // Implement the event provider class to
        // manage the fan-out of events to multiple clients, by standard OLE connection point work
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one _IClientEvents_SinkHelper per subscription, in the order they were added. It
        /// is null before the first add and again after the last remove or Dispose, which is why
        /// remove checks it for null.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Resolved lazily by Init and also used as the "initialised" flag. Add calls Init whenever
        /// this is null, so after the last sink is removed the next add looks the connection point
        /// up again from the container.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Meant to run only while m_ConnectionPoint is null. It replaces both the connection point
        /// and the sink list, so calling it while sinks are still advised would discard their
        /// cookies.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmp;
            Guid tmpGuid;
            // These 16 bytes form the interface ID passed to FindConnectionPoint. They select
            // which of the container's outgoing interfaces the sinks connect to.
            Guid _g = new Guid(new byte[] {
                0xF4,
                0x77,
                0x73,
                0xBF,
                0xE2,
                0xF5,
                0xDD,
                0x4E,
                0x97,
                0x8F,
                0x1D,
                0x12,
                0x3D,
                0x15,
                0x2A,
                0x72
            });
            tmpGuid = _g;
            // FindConnectionPoint takes the ID by ref, hence the copy into tmpGuid. The interface
            // returned in tmp becomes the connection point that every later sink is advised on.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tmp);
            this.m_ConnectionPoint = tmp;
            // The list is created together with the connection point, and both are cleared
            // together elsewhere, so the two fields are either both set or both null.
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        // Processes the OnResize() event
        public event _IClientEvents_ResizeEventHandler Resize
        {
            // Synchronized on an instance accessor locks on this provider object, the same object
            // UnadviseAllSinks locks. Adds, removes and Dispose therefore never interleave.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                // Runs on the first subscription, or on the first one after the list was emptied
                // or disposed. The connection point must be looked up before any sink can be
                // advised.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // A fresh sink is made for each handler rather than one shared sink. That gives
                // every subscription its own cookie, so each can be unadvised on its own.
                _IClientEvents_SinkHelper helper = new _IClientEvents_SinkHelper();
                int cookie = 0;
                // Advise runs before the delegate is stored, so a Resize arriving in between finds
                // m_ResizeDelegate null and the sink ignores it. If Advise throws, the sink gets
                // no delegate and is never added to the list.
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ResizeDelegate = value;
                // Adding the same delegate twice creates two sinks with two cookies, so the
                // handler runs twice per Resize. Each remove then takes away only one of them.
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                // Removing does nothing when there is no list: before the first add, after the
                // list was emptied, or after Dispose.
                if (this.m_aEventSinkHelpers != null)
                {
                    // count is read before any removal, so inside the loop it still reports the
                    // size the list had on entry.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _IClientEvents_SinkHelper eventSink = ((_IClientEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            // Delegate.Equals compares target and method, so a new delegate built
                            // from the same method on the same object matches the stored one.
                            // Example: with sinks [A, B] and value B, index 0 fails and index 1
                            // matches.
                            if ((eventSink.m_ResizeDelegate != null) && (eventSink.m_ResizeDelegate.Equals(value) == true))
                            {
                                // Only the first matching sink is removed. The break right after
                                // it means the indices shifted by RemoveAt are never read.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // The cookie saved at add time tells the connection point which
                                // advise to drop. After this call the source stops calling the
                                // sink.
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // count == 1 means the list held only this sink and is now empty.
                                // Example: one handler is added and then removed; count is 1, so
                                // the connection point is released, both fields go null, and the
                                // next add runs Init again.
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        /// <summary>
        /// Connection Point Container to be passed to constructor
        /// </summary>
        public _IClientEvents_EventProvider(object o)
        {
            // Only casts and stores the container; no connection point is looked up until the
            // first handler is added. An object that does not implement IConnectionPointContainer
            // makes this cast throw InvalidCastException.
            this.m_ConnectionPointContainer = ((IConnectionPointContainer)(o));
        }
        
        /// <summary>
        /// Can be called more than once, because the second call finds m_ConnectionPoint null and
        /// does nothing.
        /// </summary>
        public void Dispose()
        {
            // Dispose unadvises every sink and releases the connection point.
            this.UnadviseAllSinks();
            // Tells the runtime that this instance needs no finalization once its sinks have been
            // unadvised.
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disconnects every sink still in the list at once, unlike remove, which disconnects only
        /// the one sink matching a delegate.
        /// </summary>
        private void UnadviseAllSinks()
        {
            // lock(this) takes the same lock as the Synchronized add and remove accessors, so no
            // subscription can change while the list is being walked.
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // Each remaining cookie is unadvised before the connection point is released,
                    // because these Unadvise calls are made on that connection point.
                    foreach (_IClientEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    // After this the provider is back in its pre-subscription state. A later add
                    // would call Init again and look up a new connection point from the stored
                    // container.
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }

    internal sealed partial class _ICommandComboBoxEvents_EventProvider : _ICommandComboBoxEvents_Event, IDisposable
    {
        
        // Implement the event provider class to
        // manage the fan-out of events to multiple clients, by standard OLE connection point work
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds the _ICommandComboBoxEvents_SinkHelper instances for all ten events together. Each
        /// sink has only the delegate field set for the event it was added for.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Shared by every event in this provider: there is one connection point, advised once per
        /// subscription whatever the event.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Performs the same lazy lookup as the client provider but with a different interface ID.
        /// Any of the ten add accessors may be the one that triggers it.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmp;
            Guid tmpGuid;
            // These bytes identify the outgoing interface requested from the container. They
            // differ from the ID used by _IClientEvents_EventProvider.
            Guid _g = new Guid(new byte[] {
                0x9A,
                0xA,
                0x55,
                0x5E,
                0x3A,
                0x60,
                0xAD,
                0x4D,
                0x92,
                0x15,
                0x65,
                0xAD,
                0x8F,
                0x86,
                0x3C,
                0xB3
            });
            tmpGuid = _g;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tmp);
            this.m_ConnectionPoint = tmp;
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        // Processes the OnClick() event
        public event _ICommandComboBoxEvents_ClickEventHandler Click
        {
            // Every add and remove accessor in this class locks on the provider instance, so
            // subscriptions to different events are also serialised against each other.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // Each subscription gets its own sink, even for events on the same control, so a
                // Click handler and a KeyDown handler hold separate cookies.
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Only m_ClickDelegate is assigned here; the sink's other delegate fields are left
                // as its constructor set them.
                helper.m_ClickDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                // The loop walks the sinks of every event type, and count is the size of the whole
                // list, not the number of Click sinks.
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            // Sinks added for other events have no Click delegate, so the null
                            // test skips them. Example: with list [KeyDown sink, Click sink] and
                            // the Click handler as value, index 0 is skipped and index 1 matches.
                            if ((eventSink.m_ClickDelegate != null) && (eventSink.m_ClickDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // Because count covers all events, the connection point is
                                // released only when this removal empties the whole list, not
                                // merely when the last Click handler goes. Example: with one Click
                                // sink and one Change sink, removing Click sees count 2, so the
                                // connection point stays for Change.
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnHighlight() event
        public event _ICommandComboBoxEvents_HighlightEventHandler Highlight
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Same per-subscription advise as Click, but the handler is stored in
                // m_HighlightDelegate.
                helper.m_HighlightDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            // Matches only sinks whose Highlight field was set, which only the
                            // Highlight add accessor does.
                            if ((eventSink.m_HighlightDelegate != null) && (eventSink.m_HighlightDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                // The release happens only when no sink for any event remains in
                                // the list.
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnChange() event
        public event _ICommandComboBoxEvents_ChangeEventHandler Change
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Change subscriptions use the same per-sink advise, and m_ChangeDelegate is the
                // only field assigned.
                helper.m_ChangeDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    // Removing a Change handler that was never added walks all count sinks, finds
                    // no match and leaves the list and connection point unchanged.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            if ((eventSink.m_ChangeDelegate != null) && (eventSink.m_ChangeDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnKeyDown() event
        public event _ICommandComboBoxEvents_KeyDownEventHandler KeyDown
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // The KeyDown handler goes into its own sink, separate from any KeyPress or KeyUp
                // sinks.
                helper.m_KeyDownDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            // A KeyDown sink is found only through m_KeyDownDelegate; key handlers
                            // for the other key events live in other sinks and are skipped.
                            if ((eventSink.m_KeyDownDelegate != null) && (eventSink.m_KeyDownDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnKeyPress() event
        public event _ICommandComboBoxEvents_KeyPressEventHandler KeyPress
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // The KeyPress handler is stored alone in m_KeyPressDelegate of a new sink.
                helper.m_KeyPressDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            if ((eventSink.m_KeyPressDelegate != null) && (eventSink.m_KeyPressDelegate.Equals(value) == true))
                            {
                                // RemoveAt runs before Unadvise, so the sink is already out of the
                                // list even if Unadvise then throws.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnKeyUp() event
        public event _ICommandComboBoxEvents_KeyUpEventHandler KeyUp
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // KeyUp follows the same pattern: one new sink, one cookie and one delegate field
                // set.
                helper.m_KeyUpDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            // Only the first KeyUp sink whose delegate equals value is removed, so
                            // duplicate subscriptions need one remove each.
                            if ((eventSink.m_KeyUpDelegate != null) && (eventSink.m_KeyUpDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnContextClick() event
        public event _ICommandComboBoxEvents_ContextClickEventHandler ContextClick
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // ContextClick subscriptions are stored the same way, in m_ContextClickDelegate.
                helper.m_ContextClickDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            // Example: if the same ContextClick handler was added twice, the list
                            // holds two matching sinks; this remove unadvises the earlier one and
                            // the later one keeps firing.
                            if ((eventSink.m_ContextClickDelegate != null) && (eventSink.m_ContextClickDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnDropDown() event
        public event _ICommandComboBoxEvents_DropDownEventHandler DropDown
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // DropDown subscriptions get their own sink and cookie, just like every other
                // event here.
                helper.m_DropDownDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            // Matches only sinks whose DropDown field was set by the accessor
                            // above.
                            if ((eventSink.m_DropDownDelegate != null) && (eventSink.m_DropDownDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnGotFocus() event
        public event _ICommandComboBoxEvents_GotFocusEventHandler GotFocus
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // GotFocus and LostFocus have separate accessors and separate sinks, so removing
                // one never affects the other.
                helper.m_GotFocusDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            if ((eventSink.m_GotFocusDelegate != null) && (eventSink.m_GotFocusDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnLostFocus() event
        public event _ICommandComboBoxEvents_LostFocusEventHandler LostFocus
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // The LostFocus handler is held only in m_LostFocusDelegate of this new sink.
                helper.m_LostFocusDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            if ((eventSink.m_LostFocusDelegate != null) && (eventSink.m_LostFocusDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }
        
        // Processes the OnDblClick() event
        public event _ICommandComboBoxEvents_DblClickEventHandler DblClick
        {
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // DblClick is the last of the ten events sharing this provider's list and
                // connection point.
                helper.m_DblClickDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            _ICommandComboBoxEvents_SinkHelper eventSink = ((_ICommandComboBoxEvents_SinkHelper) (this.m_aEventSinkHelpers[index]));
                            if ((eventSink.m_DblClickDelegate != null) && (eventSink.m_DblClickDelegate.Equals(value) == true))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    // As with every other remove here, the list is cleared only
                                    // once it is empty across all ten events, and the next add
                                    // then calls Init again.
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }

        /// <summary>
        /// Connection Point Container to be passed to constructor
        /// </summary>
        public _ICommandComboBoxEvents_EventProvider(object o)
        {
            // Only the container is kept. The cast throws InvalidCastException if o does not
            // implement IConnectionPointContainer, and nothing is looked up until the first
            // handler is added.
            this.m_ConnectionPointContainer = ((IConnectionPointContainer)(o));
        }
        
        /// <summary>
        /// Repeated calls do nothing after the first, because UnadviseAllSinks clears
        /// m_ConnectionPoint.
        /// </summary>
        public void Dispose()
        {
            // UnadviseAllSinks releases the remaining connections.
            this.UnadviseAllSinks();
            // Tells the runtime that this instance needs no finalization once its sinks have been
            // unadvised.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Takes the same instance lock as the Synchronized accessors, so Dispose cannot run while
        /// a subscription is being added or removed.
        /// </summary>
        private void UnadviseAllSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    // Sinks for all ten events are unadvised in one pass, each by its own cookie,
                    // whatever event it was added for.
                    foreach (_ICommandComboBoxEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    // After the release, both fields are null, just as before the first
                    // subscription.
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }
}
