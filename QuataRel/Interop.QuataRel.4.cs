/*
 * Declares enumerations shared with the COM library and connects COM event sources to .NET
 * delegates. Each event provider holds an IConnectionPointContainer. The first add_ call looks up
 * the connection point and creates a helper list. Every add_ then advises a new sink helper that
 * holds one delegate and keeps it in the list. The COM source calls each advised sink, and a sink
 * forwards only to the delegate it holds. remove_ unadvises the first matching helper and releases
 * the connection point when the last one goes, so a later add_ starts over. Add and remove calls
 * lock on the provider.
 */
namespace QuataRel
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.Versioning;
    using System.Security;
    using System.Threading;
    
    /// <summary>
    /// Values are distinct powers of two from 1 to 0x40, so states can be combined in one value.
    /// For example, Control with LeftButton gives 8 | 1 = 9, and each bit can be tested on its own.
    /// </summary>
    [Guid("781FF70C-673B-4ABC-92B3-B634DB2E556A")]
    public enum ApplicationKeyStateConstants
    {
        // Fields
        dsxpApplicationKeyStateControl = 8,
        dsxpApplicationKeyStateLeftButton = 1,
        dsxpApplicationKeyStateMiddleButton = 0x10,
        dsxpApplicationKeyStateRightButton = 2,
        dsxpApplicationKeyStateShift = 4,
        dsxpApplicationKeyStateXButton1 = 0x20,
        dsxpApplicationKeyStateXButton2 = 0x40
    }
    
    /// <summary>
    /// Each value from 1 to 0x34 appears exactly once and none is zero. Members are listed by name,
    /// not by number, so the assigned number, not the declaration order, is what is exchanged with
    /// COM.
    /// </summary>
    [Guid("B7021033-052F-4901-B52F-84C7E9D3AD2D")]
    public enum ApplicationCommandConstants
    {
        // Fields
        dsxpApplicationCommandBackward = 1,
        dsxpApplicationCommandBassBoost = 20,
        dsxpApplicationCommandBassDown = 0x13,
        dsxpApplicationCommandBassUp = 0x15,
        dsxpApplicationCommandClose = 0x1f,
        dsxpApplicationCommandCopy = 0x24,
        dsxpApplicationCommandCorrectionList = 0x2d,
        dsxpApplicationCommandCut = 0x25,
        dsxpApplicationCommandDictateOrCommandControlToggle = 0x2b,
        dsxpApplicationCommandFavorites = 6,
        dsxpApplicationCommandFind = 0x1c,
        dsxpApplicationCommandForward = 2,
        dsxpApplicationCommandForwardMail = 40,
        dsxpApplicationCommandHelp = 0x1b,
        dsxpApplicationCommandHome = 7,
        dsxpApplicationCommandLaunchApp1 = 0x11,
        dsxpApplicationCommandLaunchApp2 = 0x12,
        dsxpApplicationCommandLaunchMail = 15,
        dsxpApplicationCommandLaunchMediaSelect = 0x10,
        dsxpApplicationCommandMediaChannelDown = 0x34,
        dsxpApplicationCommandMediaChannelUp = 0x33,
        dsxpApplicationCommandMediaFastForward = 0x31,
        dsxpApplicationCommandMediaNextTrack = 11,
        dsxpApplicationCommandMediaPause = 0x2f,
        dsxpApplicationCommandMediaPlay = 0x2e,
        dsxpApplicationCommandMediaPlayPause = 14,
        dsxpApplicationCommandMediaPreviousTrack = 12,
        dsxpApplicationCommandMediaRecord = 0x30,
        dsxpApplicationCommandMediaRewind = 50,
        dsxpApplicationCommandMediaStop = 13,
        dsxpApplicationCommandMicrophoneOnOffToggle = 0x2c,
        dsxpApplicationCommandMicrophoneVolumeDown = 0x19,
        dsxpApplicationCommandMicrophoneVolumeMute = 0x18,
        dsxpApplicationCommandMicrophoneVolumeUp = 0x1a,
        dsxpApplicationCommandNew = 0x1d,
        dsxpApplicationCommandOpen = 30,
        dsxpApplicationCommandPaste = 0x26,
        dsxpApplicationCommandPrint = 0x21,
        dsxpApplicationCommandRedo = 0x23,
        dsxpApplicationCommandRefresh = 3,
        dsxpApplicationCommandReplyToMail = 0x27,
        dsxpApplicationCommandSave = 0x20,
        dsxpApplicationCommandSearch = 5,
        dsxpApplicationCommandSendMail = 0x29,
        dsxpApplicationCommandSpellCheck = 0x2a,
        dsxpApplicationCommandStop = 4,
        dsxpApplicationCommandTrebleDown = 0x16,
        dsxpApplicationCommandTrebleUp = 0x17,
        dsxpApplicationCommandUndo = 0x22,
        dsxpApplicationCommandVolumeDown = 9,
        dsxpApplicationCommandVolumeMute = 8,
        dsxpApplicationCommandVolumeUp = 10
    }
    
    /// <summary>
    /// The key member is zero and the other two are single distinct bits, 0x1000 and 0x8000. A
    /// default-initialized value therefore reads as the key member.
    /// </summary>
    [Guid("44E01F68-7951-4C88-8D3E-490902C6FABB")]
    public enum ApplicationDeviceConstants
    {
        // Fields
        dsxpApplicationDeviceKey = 0,
        dsxpApplicationDeviceMouse = 0x8000,
        dsxpApplicationDeviceOEM = 0x1000
    }
    
    /// <summary>
    /// Inherit is -1, outside the 0 to 5 range of concrete styles. BorderStyleConstants and
    /// AppearanceConstants below use the same -1 for Inherit.
    /// </summary>
    [Guid("3C8E7DEC-E873-40F3-9B41-3B9B25835451")]
    public enum BackStyleConstants
    {
        // Fields
        dsxpBackStyleBlended = 5,
        dsxpBackStyleGradientBottomToTop = 4,
        dsxpBackStyleGradientLeftToRight = 1,
        dsxpBackStyleGradientRightToLeft = 2,
        dsxpBackStyleGradientTopToBottom = 3,
        dsxpBackStyleInherit = -1,
        dsxpBackStyleSolid = 0
    }
    
    /// <summary>
    /// Concrete border styles run from 0 for None to 6, and -1 again means Inherit.
    /// </summary>
    [Guid("5C7E203B-2CB5-44B2-ADAA-22B9547275EA")]
    public enum BorderStyleConstants
    {
        // Fields
        dsxpBorderStyleDeepInset = 1,
        dsxpBorderStyleDeepRaised = 2,
        dsxpBorderStyleEtched = 5,
        dsxpBorderStyleFlat = 6,
        dsxpBorderStyleInherit = -1,
        dsxpBorderStyleNone = 0,
        dsxpBorderStyleShallowInset = 3,
        dsxpBorderStyleShallowRaised = 4
    }
    
    [Guid("4E509FE7-62FF-4FF1-AD51-8B7C145FE751")]
    public enum AppearanceConstants
    {
        // Fields
        dsxpAppearanceDeep3D = 2,
        dsxpAppearanceFlat = 0,
        dsxpAppearanceInherit = -1,
        dsxpAppearanceShallow3D = 1
    }
    
    /// <summary>
    /// SDI is zero, so an unassigned field of this enum type reads as SDI.
    /// </summary>
    [Guid("0209CFD0-3F43-4B8F-8445-223895AA9101")]
    public enum ClientModeConstants
    {
        // Fields
        dsxpClientModeMDI = 1,
        dsxpClientModeSDI = 0,
        dsxpClientModeTabbedMDI = 2
    }
    
    /// <summary>
    /// One instance is advised per subscribed delegate. Each add_ method sets exactly one delegate
    /// field, so the other event methods on that sink find null and return without doing anything.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandBarStatusBarEvents_SinkHelper : _ICommandBarStatusBarEvents
    {
        // Fields
        public _ICommandBarStatusBarEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandBarStatusBarEvents_DblClickEventHandler m_DblClickDelegate;
        public _ICommandBarStatusBarEvents_HideEventHandler m_HideDelegate;
        public _ICommandBarStatusBarEvents_HidingEventHandler m_HidingDelegate;
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise. remove_ passes it to Unadvise so that only
        /// this sink is detached.
        /// </summary>
        public int m_dwCookie;
        public _ICommandBarStatusBarEvents_ShowEventHandler m_ShowDelegate;
        public _ICommandBarStatusBarEvents_ShowingEventHandler m_ShowingDelegate;

        // Methods
        internal _ICommandBarStatusBarEvents_SinkHelper()
        {
            // Starts with a zero cookie and no delegates. The provider fills both in after Advise
            // returns.
            this.m_dwCookie = 0;
            this.m_HidingDelegate = null;
            this.m_HideDelegate = null;
            this.m_ShowingDelegate = null;
            this.m_ShowDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_DblClickDelegate = null;
        }

        public void ContextClick(ContextTypeConstants Modifier, EventBoolean EventCanceler)
        {
            // The null check is needed because Advise runs before the provider stores the
            // delegate, so an event can reach the sink while this field is still null.
            // EventCanceler is passed through unchanged.
            if (this.m_ContextClickDelegate != null)
            {
                this.m_ContextClickDelegate(Modifier, EventCanceler);
            }
        }

        public void DblClick(EventBoolean EventCanceler)
        {
            // Same guard as ContextClick. A sink created for another event ignores DblClick.
            if (this.m_DblClickDelegate != null)
            {
                this.m_DblClickDelegate(EventCanceler);
            }
        }

        public void Hide(VisibleStateChangedConstants StateChanged)
        {
            // Forwards only when this helper was created by add_Hide. StateChanged is passed as
            // received.
            if (this.m_HideDelegate != null)
            {
                this.m_HideDelegate(StateChanged);
            }
        }

        public void Hiding(VisibleStateChangedConstants StateChanged, EventBoolean EventCanceler)
        {
            // The Hiding and Showing handlers also receive EventCanceler, while Hide and Show
            // receive only the state value.
            if (this.m_HidingDelegate != null)
            {
                this.m_HidingDelegate(StateChanged, EventCanceler);
            }
        }

        public void Show(VisibleStateChangedConstants StateChanged)
        {
            // Forwards only when this helper was created by add_Show.
            if (this.m_ShowDelegate != null)
            {
                this.m_ShowDelegate(StateChanged);
            }
        }

        public void Showing(VisibleStateChangedConstants StateChanged, EventBoolean EventCanceler)
        {
            // Forwards only when this helper was created by add_Showing. EventCanceler is passed
            // through as received.
            if (this.m_ShowingDelegate != null)
            {
                this.m_ShowingDelegate(StateChanged, EventCanceler);
            }
        }
    }
    
    /// <summary>
    /// Implements the status-bar event interface by attaching and detaching sink helpers on the
    /// container's connection point. Each event gets its own add_ and remove_ pair.
    /// </summary>
    internal sealed class _ICommandBarStatusBarEvents_EventProvider : _ICommandBarStatusBarEvents_Event, IDisposable
    {
        // Fields
        private IConnectionPoint m_ConnectionPoint;
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// This field and m_ConnectionPoint are both null before the first add_ and again after the
        /// last helper is removed. In between, both are set. add_ tests the connection point, and
        /// remove_ tests this list.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        // Methods
        public _ICommandBarStatusBarEvents_EventProvider(object TheContainer)
        {
            // The cast queries the COM object for IConnectionPointContainer and throws
            // InvalidCastException if it is not supported. No connection point is looked up until
            // the first add_.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) TheContainer;
        }

        public void add_ContextClick(_ICommandBarStatusBarEvents_ContextClickEventHandler TheDelegate)
        {
            // Locking on the provider serializes every add_ and remove_ call. Init therefore runs
            // under the lock, and the helper list is never changed by two calls at once.
            Monitor.Enter(this);
            try
            {
                _ICommandBarStatusBarEvents_SinkHelper helper;
                // Init runs on the first subscription, and again after a remove_ has released the
                // connection point.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // A fresh helper for each subscription gives each delegate its own cookie, so
                // removing one delegate leaves the others advised.
                helper = new _ICommandBarStatusBarEvents_SinkHelper();
                int pdwCookie = 0;
                // If Advise throws, the helper is never stored or added to the list, and finally
                // still releases the lock.
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ContextClickDelegate = TheDelegate;
                // The list is what remove_ searches for a matching delegate and its cookie.
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence as add_ContextClick, but the delegate goes into m_DblClickDelegate, so
        /// this helper forwards only DblClick.
        /// </summary>
        public void add_DblClick(_ICommandBarStatusBarEvents_DblClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                _ICommandBarStatusBarEvents_SinkHelper helper;
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                helper = new _ICommandBarStatusBarEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_DblClickDelegate = TheDelegate;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence, storing the delegate in m_HideDelegate.
        /// </summary>
        public void add_Hide(_ICommandBarStatusBarEvents_HideEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                _ICommandBarStatusBarEvents_SinkHelper helper;
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                helper = new _ICommandBarStatusBarEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_HideDelegate = TheDelegate;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence, storing the delegate in m_HidingDelegate.
        /// </summary>
        public void add_Hiding(_ICommandBarStatusBarEvents_HidingEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                _ICommandBarStatusBarEvents_SinkHelper helper;
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                helper = new _ICommandBarStatusBarEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_HidingDelegate = TheDelegate;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence, storing the delegate in m_ShowDelegate.
        /// </summary>
        public void add_Show(_ICommandBarStatusBarEvents_ShowEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                _ICommandBarStatusBarEvents_SinkHelper helper;
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                helper = new _ICommandBarStatusBarEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ShowDelegate = TheDelegate;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence, storing the delegate in m_ShowingDelegate.
        /// </summary>
        public void add_Showing(_ICommandBarStatusBarEvents_ShowingEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                _ICommandBarStatusBarEvents_SinkHelper helper;
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                helper = new _ICommandBarStatusBarEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ShowingDelegate = TheDelegate;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public void Dispose()
        {
            // Only suppresses finalization. Advised sinks and the connection point stay in place
            // until the remove_ methods detach them.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Asks the container for the connection point of the event interface identified by the
        /// GUID bytes below, then creates an empty helper list. If FindConnectionPoint throws, both
        /// fields stay null, and the next add_ tries again.
        /// </summary>
        private void Init()
        {
            IConnectionPoint point = null;
            Guid handlerClassInterface = new Guid(new byte[] { 
                0x39, 0x1f, 0xa5, 0x66, 0xa3, 221, 0xcd, 0x49, 0x80, 0xbc, 10, 30, 0x7a, 0xf7, 0x31, 0xe8
             });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref handlerClassInterface, out point);
            this.m_ConnectionPoint = (IConnectionPoint) point;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_ContextClick(_ICommandBarStatusBarEvents_ContextClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                // A null list means nothing is subscribed or everything was already removed, so
                // the call does nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    // count is the size before removal. The loop breaks right after RemoveAt, so
                    // the shifted indices are never read.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandBarStatusBarEvents_SinkHelper helper = (_ICommandBarStatusBarEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        // Delegate equality compares target and method, so a new delegate for the
                        // same handler matches. Only the first match is removed, so a handler
                        // added twice needs two remove calls.
                        if ((helper.m_ContextClickDelegate != null) && TheDelegate.Equals(helper.m_ContextClickDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise uses the cookie saved at add time. It runs after RemoveAt,
                            // so if it throws, the helper is already gone from the list.
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // With one helper, count is 1: the list becomes empty, the connection
                            // point is released, and both fields are reset so the next add_ calls
                            // Init. With three helpers, count is 3 and only the matched helper is
                            // detached.
                            if (count <= 1)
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
        /// Same search and teardown as remove_ContextClick, matching on m_DblClickDelegate.
        /// </summary>
        public void remove_DblClick(_ICommandBarStatusBarEvents_DblClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    // The size is captured before removal, so removing the last helper releases
                    // the connection point here too.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandBarStatusBarEvents_SinkHelper helper = (_ICommandBarStatusBarEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DblClickDelegate != null) && TheDelegate.Equals(helper.m_DblClickDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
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
        /// Same search and teardown, matching on m_HideDelegate.
        /// </summary>
        public void remove_Hide(_ICommandBarStatusBarEvents_HideEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandBarStatusBarEvents_SinkHelper helper = (_ICommandBarStatusBarEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        // Helpers created for other events hold null here and are skipped before
                        // Equals is called.
                        if ((helper.m_HideDelegate != null) && TheDelegate.Equals(helper.m_HideDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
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
        /// Same search and teardown, matching on m_HidingDelegate.
        /// </summary>
        public void remove_Hiding(_ICommandBarStatusBarEvents_HidingEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandBarStatusBarEvents_SinkHelper helper = (_ICommandBarStatusBarEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HidingDelegate != null) && TheDelegate.Equals(helper.m_HidingDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // The connection point is released only when this removal takes the
                            // list from one helper to none.
                            if (count <= 1)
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
        /// Same search and teardown, matching on m_ShowDelegate.
        /// </summary>
        public void remove_Show(_ICommandBarStatusBarEvents_ShowEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandBarStatusBarEvents_SinkHelper helper = (_ICommandBarStatusBarEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ShowDelegate != null) && TheDelegate.Equals(helper.m_ShowDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Releasing the connection point and nulling both fields sends the
                            // next add_Show back through Init.
                            if (count <= 1)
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
        /// Same search and teardown, matching on m_ShowingDelegate.
        /// </summary>
        public void remove_Showing(_ICommandBarStatusBarEvents_ShowingEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandBarStatusBarEvents_SinkHelper helper = (_ICommandBarStatusBarEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ShowingDelegate != null) && TheDelegate.Equals(helper.m_ShowingDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                // ReleaseComObject drops this wrapper's reference to the
                                // connection point before the field is cleared.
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
    }

    /// <summary>
    /// Same lifecycle as the status-bar provider, for the Click, ContextClick and DblClick events.
    /// It has its own connection point, helper list and lock.
    /// </summary>
    internal sealed class _ICommandStaticEvents_EventProvider : _ICommandStaticEvents_Event, IDisposable
    {
        // Fields
        private IConnectionPoint m_ConnectionPoint;
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;

        // Methods
        public _ICommandStaticEvents_EventProvider(object TheContainer)
        {
            // No connection point is looked up here. The first add_ call does that through Init.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) TheContainer;
        }

        /// <summary>
        /// Under the lock, this runs Init if needed, advises a new helper, records its cookie,
        /// stores the delegate and keeps the helper in the list.
        /// </summary>
        public void add_Click(_ICommandStaticEvents_ClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                _ICommandStaticEvents_SinkHelper helper;
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                helper = new _ICommandStaticEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise happens before the delegate is stored. A Click that arrives in between
                // finds the field null.
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ClickDelegate = TheDelegate;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence, storing the delegate in m_ContextClickDelegate.
        /// </summary>
        public void add_ContextClick(_ICommandStaticEvents_ContextClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                _ICommandStaticEvents_SinkHelper helper;
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                helper = new _ICommandStaticEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ContextClickDelegate = TheDelegate;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same sequence, storing the delegate in m_DblClickDelegate.
        /// </summary>
        public void add_DblClick(_ICommandStaticEvents_DblClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                _ICommandStaticEvents_SinkHelper helper;
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                helper = new _ICommandStaticEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_DblClickDelegate = TheDelegate;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Only suppresses finalization and leaves any advised sinks attached.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Looks up the connection point for the event interface named by the GUID bytes below and
        /// starts an empty helper list. Both fields are set only when FindConnectionPoint returns.
        /// </summary>
        private void Init()
        {
            IConnectionPoint point = null;
            Guid handlerClassInterface = new Guid(new byte[] { 
                20, 12, 0xbb, 0x4d, 0x6d, 0x95, 0x88, 0x49, 0xa5, 0xff, 0x70, 0x43, 0xff, 0x69, 0xce, 0xef
             });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref handlerClassInterface, out point);
            this.m_ConnectionPoint = (IConnectionPoint) point;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void remove_Click(_ICommandStaticEvents_ClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                // A null list means there is nothing to detach, so the call returns under the lock
                // without doing anything.
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandStaticEvents_SinkHelper helper = (_ICommandStaticEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        // The first helper whose Click delegate equals the argument is removed.
                        // Others that hold the same handler stay advised.
                        if ((helper.m_ClickDelegate != null) && TheDelegate.Equals(helper.m_ClickDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // count holds the size before RemoveAt, so 1 means the list is now
                            // empty and the connection point can be released.
                            if (count <= 1)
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
        /// Same search and teardown, matching on m_ContextClickDelegate.
        /// </summary>
        public void remove_ContextClick(_ICommandStaticEvents_ContextClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandStaticEvents_SinkHelper helper = (_ICommandStaticEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ContextClickDelegate != null) && TheDelegate.Equals(helper.m_ContextClickDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The saved cookie lets the connection point detach only this helper's
                            // sink.
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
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
        /// Same search and teardown, matching on m_DblClickDelegate.
        /// </summary>
        public void remove_DblClick(_ICommandStaticEvents_DblClickEventHandler TheDelegate)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ICommandStaticEvents_SinkHelper helper = (_ICommandStaticEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DblClickDelegate != null) && TheDelegate.Equals(helper.m_DblClickDelegate))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // After the last removal both fields are null, so a later add_DblClick
                            // looks up the connection point again.
                            if (count <= 1)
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
    }
}
