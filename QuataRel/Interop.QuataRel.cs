/*
 * Bridges COM connection-point events to .NET delegates for four event interfaces: three get both
 * a sink helper and an event provider, and the combo-box interface gets only its sink helper. Each
 * sink helper implements the COM source interface and forwards every incoming callback to the
 * matching delegate field, but only when that field is set. Each event provider wraps an
 * IConnectionPointContainer and finds its connection point lazily on the first add_ call. It then
 * gives every subscribed handler its own sink helper, advised with its own cookie. When a removal
 * empties the sink list, or on Dispose, the provider unadvises, releases the connection point and
 * clears the list, so a later add_ call starts again from Init.
 */
namespace QuataRel {
    using System.Runtime.InteropServices;


    /// <summary>
    ///_ICustomizeImageEditEvents_SinkHelper
    /// </summary>

    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ICustomizeImageEditEvents_SinkHelper : _ICustomizeImageEditEvents {

        /// <summary>
        /// The handler that Change forwards to. It stays null until the provider's add_Change
        /// assigns it, which happens only after Advise has succeeded.
        /// </summary>
        public _ICustomizeImageEditEvents_ChangeEventHandler m_ChangeDelegate;
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise for this sink. The provider hands it back to
        /// Unadvise, so it must not change while the sink is registered.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Called by the COM event source through the connection point. Advise runs before the
        /// delegate is assigned, so a callback arriving in that gap finds the field null and is
        /// dropped instead of throwing.
        /// </summary>
        public void Change() {
            if ((this.m_ChangeDelegate != null)) {
                this.m_ChangeDelegate();
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly, such as the event providers, can create sinks.
        /// Both fields start cleared and are filled in by add_Change.
        /// </summary>
        internal _ICustomizeImageEditEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_ChangeDelegate = null;
        }
    }

    /// <summary>
    ///_ICustomizeImageEditEvents_EventProvider
    /// </summary>


    internal sealed partial class _ICustomizeImageEditEvents_EventProvider : _ICustomizeImageEditEvents_Event, System.IDisposable {
        /// <summary>
        /// The COM object passed to the constructor, viewed as a connection-point container. Init
        /// queries it again each time the connection point has been torn down.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds one sink helper per add_Change call, in subscription order. It is null before the
        /// first Init and again after the last sink is removed or Dispose runs; remove_Change
        /// treats null as nothing to remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Doubles as the initialized flag: add_Change calls Init whenever it is null, and
        /// UnadviseAllSinks skips all work when it is null.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point for the event interface whose GUID is built below and
        /// starts an empty sink list. Every caller already holds the lock on this provider.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pICP = null;
            // System.Guid(byte[]) reads the 16 bytes in its little-endian field layout, so their
            // order differs from the GUID's text form.
            System.Guid tmp_Guid = new System.Guid(new byte[] {
                        122,
                        198,
                        117,
                        81,
                        230,
                        68,
                        12,
                        71,
                        142,
                        54,
                        227,
                        21,
                        246,
                        182,
                        163,
                        208});
            // If FindConnectionPoint throws, neither field below is assigned and m_ConnectionPoint
            // stays null, so the next add_Change runs Init again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp_Guid, out pICP);
            this.m_ConnectionPoint = pICP;
            // A fresh list replaces any earlier one. Init runs only when m_ConnectionPoint is
            // null, and on every path here the list is also null at that point.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Event add accessor. Every call creates and advises a separate sink, even for a handler
        /// that is already subscribed; a handler added twice is therefore called twice per event
        /// and needs two removals.
        /// </summary>
        public void add_Change(_ICustomizeImageEditEvents_ChangeEventHandler eventHandler) {
            // Locking the provider instance serializes add, remove and dispose, so the connection
            // point and the sink list always change together.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICustomizeImageEditEvents_SinkHelper sinkHelper = new _ICustomizeImageEditEvents_SinkHelper();
                int cookie = 0;
                // Advise runs before the sink is recorded. If it throws, nothing is added to the
                // list, though a connection point that Init just found stays assigned.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ChangeDelegate = eventHandler;
                // The list entry is what later lets remove_Change and UnadviseAllSinks find this
                // sink's cookie for Unadvise.
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Event remove accessor. It scans sinks in subscription order and unadvises only the first
        /// whose delegate equals the handler, comparing target and method. Removing a handler that
        /// was never added, or removing from an empty provider, changes nothing.
        /// </summary>
        public void remove_Change(_ICustomizeImageEditEvents_ChangeEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    // cnt is the count before any removal; below it decides whether this removal
                    // empties the list.
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICustomizeImageEditEvents_SinkHelper sinkHelper = ((_ICustomizeImageEditEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // The null test skips sinks without a Change delegate, so a null
                            // eventHandler never matches anything.
                            if (((sinkHelper.m_ChangeDelegate != null) 
                                        && (sinkHelper.m_ChangeDelegate == eventHandler))) {
                                // Removing during the scan does not upset the index, because every
                                // path after a match leaves the loop.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Unadvise follows RemoveAt, so if Unadvise throws, the sink is
                                // already gone from the list and UnadviseAllSinks will not see its
                                // cookie.
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // Example: with three sinks, cnt is 3, so two sinks remain and the
                                // connection point is kept. With one sink, cnt is 1, the list is
                                // now empty and the teardown below runs.
                                if ((1 < cnt)) {
                                    break;
                                }
                                // Drops this wrapper's reference to the connection point now that
                                // no sinks are attached.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                // Nulling both fields returns the provider to its constructed
                                // state, so the next add_Change calls Init and looks up the
                                // connection point again.
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            // Reached only when this sink did not match. After cnt sinks the loop
                            // ends without any change.
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Stores the source object as a container. The cast throws InvalidCastException if the
        /// object does not support IConnectionPointContainer, and nothing is advised until the
        /// first add_Change.
        /// </summary>
        public _ICustomizeImageEditEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }

        /// <summary>
        /// Detaches every remaining sink and releases the connection point. The container reference
        /// itself is kept and not released here.
        /// </summary>
        public void Dispose() {
            this.UnadviseAllSinks();
            // Tells the garbage collector not to run a finalizer for this object, because the
            // sinks are already detached.
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Teardown used by Dispose. A second call, or a call when nothing was ever added, finds
        /// m_ConnectionPoint null and does nothing.
        /// </summary>
        private void UnadviseAllSinks() {
            lock (this) {
                if (m_ConnectionPoint != null) {
                    // Each stored cookie is handed back once, in subscription order. The list is
                    // only read here and then dropped as a whole rather than cleared entry by
                    // entry.
                    foreach (_ICustomizeImageEditEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    // After this the provider behaves as if newly constructed, and the next
                    // add_Change runs Init again.
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }

    /// <summary>
    ///_ICommandMRUFileListEvents_SinkHelper
    /// </summary>

    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandMRUFileListEvents_SinkHelper : _ICommandMRUFileListEvents {

        /// <summary>
        /// Four handler slots, one per event of this source interface. The provider's add_ methods
        /// each fill exactly one slot, so any one sink forwards only one kind of event and ignores
        /// the rest.
        /// </summary>
        public _ICommandMRUFileListEvents_ClickEventHandler m_ClickDelegate;
        public _ICommandMRUFileListEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandMRUFileListEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandMRUFileListEvents_DblClickEventHandler m_DblClickDelegate;
        /// <summary>
        /// Cookie from Advise, kept so the provider can pass it to Unadvise.
        /// </summary>
        public int m_dwCookie;

        public void Click() {
            if ((this.m_ClickDelegate != null)) {
                this.m_ClickDelegate();
            }
        }

        /// <summary>
        /// Forwards the highlight state value unchanged to the handler, if one is set.
        /// </summary>
        public void Highlight(CommandHighlightStateConstants Status) {
            if ((this.m_HighlightDelegate != null)) {
                this.m_HighlightDelegate(Status);
            }
        }

        /// <summary>
        /// Passes the context type and the Cancel argument to the handler in the order the COM
        /// source supplied them.
        /// </summary>
        public void ContextClick(ContextTypeConstants ContextType, EventBoolean Cancel) {
            if ((this.m_ContextClickDelegate != null)) {
                this.m_ContextClickDelegate(ContextType, Cancel);
            }
        }

        public void DblClick(EventBoolean Cancel) {
            if ((this.m_DblClickDelegate != null)) {
                this.m_DblClickDelegate(Cancel);
            }
        }

        /// <summary>
        /// All four delegate slots start null, so every callback on a new sink is ignored until the
        /// provider assigns the one slot it subscribed.
        /// </summary>
        internal _ICommandMRUFileListEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_ClickDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_DblClickDelegate = null;
        }
    }

    /// <summary>
    ///_ICommandMRUFileListEvents_EventProvider
    /// </summary>


    internal sealed partial class _ICommandMRUFileListEvents_EventProvider : _ICommandMRUFileListEvents_Event, System.IDisposable {
        /// <summary>
        /// Same role as in the image-edit provider: the source object seen as a container, which
        /// Init queries.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds sinks for all four events in one list. The remove_ methods tell them apart only by
        /// which delegate slot is set.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Shared by all four events, so it is looked up once and released only when the combined
        /// sink list becomes empty.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Same lazy lookup as the image-edit provider, using this interface's own GUID.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pICP = null;
            System.Guid tmp_Guid = new System.Guid(new byte[] {
                        105,
                        234,
                        249,
                        51,
                        134,
                        221,
                        205,
                        74,
                        152,
                        132,
                        19,
                        120,
                        6,
                        214,
                        239,
                        96});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp_Guid, out pICP);
            this.m_ConnectionPoint = pICP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Each of this provider's add_ methods differs from the others only in which delegate slot
        /// it fills; every one advises a new sink on the shared connection point.
        /// </summary>
        public void add_Click(_ICommandMRUFileListEvents_ClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandMRUFileListEvents_SinkHelper sinkHelper = new _ICommandMRUFileListEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Only sinks whose Click slot holds an equal delegate are candidates. Sinks created by the
        /// other add_ methods have a null Click slot and are skipped.
        /// </summary>
        public void remove_Click(_ICommandMRUFileListEvents_ClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    // cnt counts sinks of every event, so teardown happens only when this removal
                    // empties the whole shared list.
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandMRUFileListEvents_SinkHelper sinkHelper = ((_ICommandMRUFileListEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ClickDelegate != null) 
                                        && (sinkHelper.m_ClickDelegate == eventHandler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // Example: one Click sink and one DblClick sink give cnt 2.
                                // Removing the Click handler breaks here, and the connection point
                                // stays in place for DblClick.
                                if ((1 < cnt)) {
                                    break;
                                }
                                // Runs only when this Click sink was the single sink of any kind.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Highlight handlers receive the status argument through their sink; subscribing otherwise
        /// works like add_Click.
        /// </summary>
        public void add_Highlight(_ICommandMRUFileListEvents_HighlightEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandMRUFileListEvents_SinkHelper sinkHelper = new _ICommandMRUFileListEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_HighlightDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same first-match removal as remove_Click, but keyed on the Highlight slot.
        /// </summary>
        public void remove_Highlight(_ICommandMRUFileListEvents_HighlightEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandMRUFileListEvents_SinkHelper sinkHelper = ((_ICommandMRUFileListEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_HighlightDelegate != null) 
                                        && (sinkHelper.m_HighlightDelegate == eventHandler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < cnt)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Each ContextClick handler gets its own advised sink with only the ContextClick slot set.
        /// </summary>
        public void add_ContextClick(_ICommandMRUFileListEvents_ContextClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandMRUFileListEvents_SinkHelper sinkHelper = new _ICommandMRUFileListEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ContextClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first sink whose ContextClick slot equals the handler; sinks for other
        /// events are passed over.
        /// </summary>
        public void remove_ContextClick(_ICommandMRUFileListEvents_ContextClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandMRUFileListEvents_SinkHelper sinkHelper = ((_ICommandMRUFileListEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ContextClickDelegate != null) 
                                        && (sinkHelper.m_ContextClickDelegate == eventHandler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < cnt)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Adds a DblClick sink. If this is the first subscription of any kind, Init runs first.
        /// </summary>
        public void add_DblClick(_ICommandMRUFileListEvents_DblClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandMRUFileListEvents_SinkHelper sinkHelper = new _ICommandMRUFileListEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DblClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removal for DblClick. If the handler is missing, the list and connection point are left
        /// untouched.
        /// </summary>
        public void remove_DblClick(_ICommandMRUFileListEvents_DblClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandMRUFileListEvents_SinkHelper sinkHelper = ((_ICommandMRUFileListEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DblClickDelegate != null) 
                                        && (sinkHelper.m_DblClickDelegate == eventHandler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < cnt)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Only stores the container; the first add_ call for any event does the connection-point
        /// lookup.
        /// </summary>
        public _ICommandMRUFileListEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }

        /// <summary>
        /// Unadvises the sinks of all four events together, regardless of which add_ method created
        /// them.
        /// </summary>
        public void Dispose() {
            this.UnadviseAllSinks();
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The foreach casts each list element to this sink type, which is the only type the add_
        /// methods place in the list.
        /// </summary>
        private void UnadviseAllSinks() {
            lock (this) {
                if (m_ConnectionPoint != null) {
                    foreach (_ICommandMRUFileListEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }

    /// <summary>
    ///_ICommandToolButtonEvents_SinkHelper
    /// </summary>

    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandToolButtonEvents_SinkHelper : _ICommandToolButtonEvents {

        /// <summary>
        /// Five slots, one per event of this interface. HotKeyPress is the event this interface
        /// adds beyond the MRU-list sink's set.
        /// </summary>
        public _ICommandToolButtonEvents_ClickEventHandler m_ClickDelegate;
        public _ICommandToolButtonEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandToolButtonEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandToolButtonEvents_HotKeyPressEventHandler m_HotKeyPressDelegate;
        public _ICommandToolButtonEvents_DblClickEventHandler m_DblClickDelegate;
        /// <summary>
        /// Cookie from Advise, used by the provider for Unadvise.
        /// </summary>
        public int m_dwCookie;

        public void Click() {
            if ((this.m_ClickDelegate != null)) {
                this.m_ClickDelegate();
            }
        }

        public void Highlight(CommandHighlightStateConstants Status) {
            if ((this.m_HighlightDelegate != null)) {
                this.m_HighlightDelegate(Status);
            }
        }

        public void ContextClick(ContextTypeConstants ContextType, EventBoolean Cancel) {
            if ((this.m_ContextClickDelegate != null)) {
                this.m_ContextClickDelegate(ContextType, Cancel);
            }
        }

        /// <summary>
        /// Passes the key and the Cancel argument to the HotKeyPress handler when one is set.
        /// </summary>
        public void HotKeyPress(HotKey Key, EventBoolean Cancel) {
            if ((this.m_HotKeyPressDelegate != null)) {
                this.m_HotKeyPressDelegate(Key, Cancel);
            }
        }

        public void DblClick(EventBoolean Cancel) {
            if ((this.m_DblClickDelegate != null)) {
                this.m_DblClickDelegate(Cancel);
            }
        }

        /// <summary>
        /// All five slots start null, so a sink ignores callbacks until its one slot is assigned.
        /// </summary>
        internal _ICommandToolButtonEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_ClickDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_HotKeyPressDelegate = null;
            this.m_DblClickDelegate = null;
        }
    }

    /// <summary>
    ///_ICommandToolButtonEvents_EventProvider
    /// </summary>


    internal sealed partial class _ICommandToolButtonEvents_EventProvider : _ICommandToolButtonEvents_Event, System.IDisposable {
        /// <summary>
        /// The source object as a container, queried by Init whenever the connection point is null.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// One list for the sinks of all five events, counted together when deciding on teardown.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// The single connection point shared by all five events of this interface.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Finds the connection point for this interface's GUID and starts an empty sink list; the
        /// caller holds the lock.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pICP = null;
            System.Guid tmp_Guid = new System.Guid(new byte[] {
                        81,
                        196,
                        194,
                        88,
                        176,
                        108,
                        134,
                        65,
                        179,
                        111,
                        80,
                        91,
                        197,
                        182,
                        139,
                        1});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp_Guid, out pICP);
            this.m_ConnectionPoint = pICP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// The five add_ methods share one connection point and one sink list, so any mix of
        /// subscriptions keeps the connection alive.
        /// </summary>
        public void add_Click(_ICommandToolButtonEvents_ClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandToolButtonEvents_SinkHelper sinkHelper = new _ICommandToolButtonEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Example: adding Click handler A twice gives two sinks. One remove_Click call unadvises
        /// only the first, so A still fires once per click until a second remove_Click.
        /// </summary>
        public void remove_Click(_ICommandToolButtonEvents_ClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandToolButtonEvents_SinkHelper sinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ClickDelegate != null) 
                                        && (sinkHelper.m_ClickDelegate == eventHandler))) {
                                // Every path after a match leaves the loop, so removing here does
                                // not affect the scan.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < cnt)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Adds a sink that forwards only Highlight callbacks to the given handler.
        /// </summary>
        public void add_Highlight(_ICommandToolButtonEvents_HighlightEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandToolButtonEvents_SinkHelper sinkHelper = new _ICommandToolButtonEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_HighlightDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// First-match removal on the Highlight slot. Teardown happens only if this sink was the
        /// last one of any kind.
        /// </summary>
        public void remove_Highlight(_ICommandToolButtonEvents_HighlightEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandToolButtonEvents_SinkHelper sinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_HighlightDelegate != null) 
                                        && (sinkHelper.m_HighlightDelegate == eventHandler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < cnt)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Adds a sink that forwards only ContextClick callbacks.
        /// </summary>
        public void add_ContextClick(_ICommandToolButtonEvents_ContextClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandToolButtonEvents_SinkHelper sinkHelper = new _ICommandToolButtonEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ContextClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Matches on the ContextClick slot only; a null handler never matches.
        /// </summary>
        public void remove_ContextClick(_ICommandToolButtonEvents_ContextClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandToolButtonEvents_SinkHelper sinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ContextClickDelegate != null) 
                                        && (sinkHelper.m_ContextClickDelegate == eventHandler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < cnt)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Each HotKeyPress handler gets its own cookie, so it can be unadvised without touching
        /// the other subscriptions.
        /// </summary>
        public void add_HotKeyPress(_ICommandToolButtonEvents_HotKeyPressEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandToolButtonEvents_SinkHelper sinkHelper = new _ICommandToolButtonEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_HotKeyPressDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// A HotKeyPress removal that finds no equal delegate leaves all sinks and the connection
        /// point unchanged.
        /// </summary>
        public void remove_HotKeyPress(_ICommandToolButtonEvents_HotKeyPressEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandToolButtonEvents_SinkHelper sinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_HotKeyPressDelegate != null) 
                                        && (sinkHelper.m_HotKeyPressDelegate == eventHandler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < cnt)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Adds a DblClick sink; Init runs first when no connection point is held.
        /// </summary>
        public void add_DblClick(_ICommandToolButtonEvents_DblClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandToolButtonEvents_SinkHelper sinkHelper = new _ICommandToolButtonEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_DblClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first sink whose DblClick slot equals the handler, in subscription order.
        /// </summary>
        public void remove_DblClick(_ICommandToolButtonEvents_DblClickEventHandler eventHandler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt)) {
                        do {
                            _ICommandToolButtonEvents_SinkHelper sinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DblClickDelegate != null) 
                                        && (sinkHelper.m_DblClickDelegate == eventHandler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((1 < cnt)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
        }

        /// <summary>
        /// Only stores the container. The cast throws if the object does not support
        /// IConnectionPointContainer.
        /// </summary>
        public _ICommandToolButtonEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }

        /// <summary>
        /// Unadvises all sinks of all five events and releases the connection point.
        /// </summary>
        public void Dispose() {
            this.UnadviseAllSinks();
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Does nothing when m_ConnectionPoint is null; otherwise it leaves both fields null, as
        /// after the last removal.
        /// </summary>
        private void UnadviseAllSinks() {
            lock (this) {
                if (m_ConnectionPoint != null) {
                    foreach (_ICommandToolButtonEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }

    /// <summary>
    ///_ICommandComboBoxEvents_SinkHelper
    /// </summary>

    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandComboBoxEvents_SinkHelper : _ICommandComboBoxEvents {

        /// <summary>
        /// Eleven delegate slots, one per event of the combo-box source interface. Each callback
        /// runs its handler only when that slot is set.
        /// </summary>
        public _ICommandComboBoxEvents_ClickEventHandler m_ClickDelegate;
        public _ICommandComboBoxEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandComboBoxEvents_ChangeEventHandler m_ChangeDelegate;
        public _ICommandComboBoxEvents_KeyDownEventHandler m_KeyDownDelegate;
        public _ICommandComboBoxEvents_KeyPressEventHandler m_KeyPressDelegate;
        public _ICommandComboBoxEvents_KeyUpEventHandler m_KeyUpDelegate;
        public _ICommandComboBoxEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandComboBoxEvents_DropDownEventHandler m_DropDownDelegate;
        public _ICommandComboBoxEvents_GotFocusEventHandler m_GotFocusDelegate;
        public _ICommandComboBoxEvents_LostFocusEventHandler m_LostFocusDelegate;
        public _ICommandComboBoxEvents_DblClickEventHandler m_DblClickDelegate;
        /// <summary>
        /// Cookie for this sink's Advise registration, needed for Unadvise.
        /// </summary>
        public int m_dwCookie;

        public void Click() {
            if ((this.m_ClickDelegate != null)) {
                this.m_ClickDelegate();
            }
        }

        public void Highlight(CommandHighlightStateConstants Status) {
            if ((this.m_HighlightDelegate != null)) {
                this.m_HighlightDelegate(Status);
            }
        }

        /// <summary>
        /// Passes the text and Cancel arguments on to the Change handler.
        /// </summary>
        public void Change(EventString Text, EventBoolean Cancel) {
            if ((this.m_ChangeDelegate != null)) {
                this.m_ChangeDelegate(Text, Cancel);
            }
        }

        /// <summary>
        /// KeyDown and KeyUp forward the key code and shift arguments in the order they were
        /// received.
        /// </summary>
        public void KeyDown(EventInteger KeyCode, EventInteger Shift) {
            if ((this.m_KeyDownDelegate != null)) {
                this.m_KeyDownDelegate(KeyCode, Shift);
            }
        }

        /// <summary>
        /// Forwards the key character argument to the KeyPress handler.
        /// </summary>
        public void KeyPress(EventInteger KeyAscii) {
            if ((this.m_KeyPressDelegate != null)) {
                this.m_KeyPressDelegate(KeyAscii);
            }
        }

        public void KeyUp(EventInteger KeyCode, EventInteger Shift) {
            if ((this.m_KeyUpDelegate != null)) {
                this.m_KeyUpDelegate(KeyCode, Shift);
            }
        }

        public void ContextClick(ContextTypeConstants ContextType, EventBoolean Cancel) {
            if ((this.m_ContextClickDelegate != null)) {
                this.m_ContextClickDelegate(ContextType, Cancel);
            }
        }

        /// <summary>
        /// DropDown carries no arguments; it only signals the handler.
        /// </summary>
        public void DropDown() {
            if ((this.m_DropDownDelegate != null)) {
                this.m_DropDownDelegate();
            }
        }

        /// <summary>
        /// GotFocus and LostFocus pass on the control argument they receive.
        /// </summary>
        public void GotFocus(CommandBarControl Ctrl) {
            if ((this.m_GotFocusDelegate != null)) {
                this.m_GotFocusDelegate(Ctrl);
            }
        }

        public void LostFocus(CommandBarControl Ctrl) {
            if ((this.m_LostFocusDelegate != null)) {
                this.m_LostFocusDelegate(Ctrl);
            }
        }

        public void DblClick(EventBoolean Cancel) {
            if ((this.m_DblClickDelegate != null)) {
                this.m_DblClickDelegate(Cancel);
            }
        }

        /// <summary>
        /// All eleven slots and the cookie start cleared, so until a slot is assigned every
        /// callback on this sink is ignored.
        /// </summary>
        internal _ICommandComboBoxEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_ClickDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_ChangeDelegate = null;
            this.m_KeyDownDelegate = null;
            this.m_KeyPressDelegate = null;
            this.m_KeyUpDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_DropDownDelegate = null;
            this.m_GotFocusDelegate = null;
            this.m_LostFocusDelegate = null;
            this.m_DblClickDelegate = null;
        }
    }
}
