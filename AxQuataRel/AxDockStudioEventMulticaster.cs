/*
 * Turns callbacks from the QuataRel dock-studio control's event interface into calls on an
 * AxDockStudio wrapper. AxDockStudioEventMulticaster implements _IDockStudioEvents, and each
 * callback does two things: it packs its parameters into a small argument object made for that
 * event, or into a plain System.EventArgs when the callback has no parameters, and then it passes
 * that object to the wrapper's RaiseOn method of the same name, with the wrapper as sender. The
 * only state is the wrapper reference, which the constructor sets once. The two classes at the end
 * are argument objects of this kind: each copies its constructor arguments into public fields that
 * handlers read.
 */
namespace AxQuataRel
{
    using QuataRel;
    
    
    /// <summary>
    /// <para>Event multicasting; receives connection point events and re-raises them as .NET events. Implements the _IDockStudioEvents() interface.</para>
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxDockStudioEventMulticaster : QuataRel._IDockStudioEvents
    {
        
        /// <summary>
        /// The wrapper that receives every forwarded event. It is also passed as the sender
        /// argument, so handlers see the wrapper as the source and never this multicaster. It is
        /// assigned only in the constructor and nothing here checks it for null, so a null parent
        /// shows up as a NullReferenceException at the first callback and not at construction.
        /// </summary>
        private AxDockStudio parent;
        
        /// <summary>
        /// Binds the multicaster to its wrapper. Every callback below dereferences parent without
        /// checking it, so this must have run with a real wrapper before the control calls any of
        /// them.
        /// </summary>
        public AxDockStudioEventMulticaster(AxDockStudio parent)
        {
            this.parent = parent;
        }
        
        /// <summary>
        /// Every callback here has the same shape: build a fresh argument object from the
        /// parameters in the order they were declared, then call the matching RaiseOn method. The
        /// methods are virtual, so a subclass can override one callback to filter or change an
        /// event before it reaches the wrapper, or can drop the event by not calling the base
        /// method.
        /// </summary>
        public virtual void DockWindowExpand(QuataRel.DockWindow dockWindow)
        {
			// A new argument object is made on each call and none is cached. Two callbacks
			// therefore never share an argument object, and a handler that keeps one holds only
			// the values of that single callback.
			_IDockStudioEvents_DockWindowExpandEvent _DockWindowExpandEvent = new _IDockStudioEvents_DockWindowExpandEvent(dockWindow);
            parent.RaiseOnDockWindowExpand(parent, _DockWindowExpandEvent);
        }
        
        /// <summary>
        /// Docking and floating a command bar carry only the bar itself, with no cancelDefault
        /// parameter. A handler of either event therefore has nothing in the argument object that
        /// it could use to stop the change.
        /// </summary>
        public virtual void CommandBarDock(QuataRel.CommandBar commandBar)
        {
			_IDockStudioEvents_CommandBarDockEvent _CommandBarDockEvent = new _IDockStudioEvents_CommandBarDockEvent(commandBar);
            parent.RaiseOnCommandBarDock(parent, _CommandBarDockEvent);
        }
        
        /// <summary>
        /// Same shape as CommandBarDock. Only the bar is passed, and the multicaster reports no
        /// other state.
        /// </summary>
        public virtual void CommandBarFloat(QuataRel.CommandBar commandBar)
        {
			_IDockStudioEvents_CommandBarFloatEvent _CommandBarFloatEvent = new _IDockStudioEvents_CommandBarFloatEvent(commandBar);
            parent.RaiseOnCommandBarFloat(parent, _CommandBarFloatEvent);
        }
        
        /// <summary>
        /// Both the command and the control are kept, in the order received, so a handler can tell
        /// which control took focus as well as which command it belongs to. CommandLostFocus below
        /// carries the same pair.
        /// </summary>
        public virtual void CommandGotFocus(QuataRel.Command command, QuataRel.CommandBarControl control)
        {
			_IDockStudioEvents_CommandGotFocusEvent _CommandGotFocusEvent = new _IDockStudioEvents_CommandGotFocusEvent(command, control);
            parent.RaiseOnCommandGotFocus(parent, _CommandGotFocusEvent);
        }
        
        /// <summary>
        /// Mirror of CommandGotFocus, with the same two arguments in the same order.
        /// </summary>
        public virtual void CommandLostFocus(QuataRel.Command command, QuataRel.CommandBarControl control)
        {
			_IDockStudioEvents_CommandLostFocusEvent _CommandLostFocusEvent = new _IDockStudioEvents_CommandLostFocusEvent(command, control);
            parent.RaiseOnCommandLostFocus(parent, _CommandLostFocusEvent);
        }
        
        /// <summary>
        /// Only the command is forwarded. CommandShowPopup further down has the same
        /// single-argument shape.
        /// </summary>
        public virtual void CommandHidePopup(QuataRel.Command command)
        {
			_IDockStudioEvents_CommandHidePopupEvent _CommandHidePopupEvent = new _IDockStudioEvents_CommandHidePopupEvent(command);
            parent.RaiseOnCommandHidePopup(parent, _CommandHidePopupEvent);
        }
        
        /// <summary>
        /// When a callback has a cancelDefault parameter, that object goes into the argument object
        /// unchanged. A handler therefore reaches the EventBoolean the control supplied through the
        /// event. The multicaster never reads it back and never acts on it itself.
        /// </summary>
        public virtual void CommandBarDblClick(QuataRel.CommandBar commandBar, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CommandBarDblClickEvent _CommandBarDblClickEvent = new _IDockStudioEvents_CommandBarDblClickEvent(commandBar, cancelDefault);
            parent.RaiseOnCommandBarDblClick(parent, _CommandBarDblClickEvent);
        }
        
        /// <summary>
        /// Same as CommandBarDblClick except that the subject is a command instead of a bar. The
        /// cancelDefault object is forwarded untouched.
        /// </summary>
        public virtual void CommandDblClick(QuataRel.Command command, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CommandDblClickEvent _CommandDblClickEvent = new _IDockStudioEvents_CommandDblClickEvent(command, cancelDefault);
            parent.RaiseOnCommandDblClick(parent, _CommandDblClickEvent);
        }
        
        /// <summary>
        /// The hit value is passed on as the control's own enum, with no conversion to a .NET type.
        /// Handlers therefore compare it against QuataRel.DockWindowHitTestConstants directly.
        /// </summary>
        public virtual void DockWindowDblClick(QuataRel.DockWindow dockWindow, QuataRel.DockWindowHitTestConstants hit, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_DockWindowDblClickEvent _DockWindowDblClickEvent = new _IDockStudioEvents_DockWindowDblClickEvent(dockWindow, hit, cancelDefault);
            parent.RaiseOnDockWindowDblClick(parent, _DockWindowDblClickEvent);
        }
        
        /// <summary>
        /// Document windows use their own hit-test enum, DocumentWindowHitTestConstants, in place
        /// of the dock-window one. Apart from that, the argument layout is the same as
        /// DockWindowDblClick.
        /// </summary>
        public virtual void DocumentWindowDblClick(QuataRel.DocumentWindow documentWindow, QuataRel.DocumentWindowHitTestConstants hit, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_DocumentWindowDblClickEvent _DocumentWindowDblClickEvent = new _IDockStudioEvents_DocumentWindowDblClickEvent(documentWindow, hit, cancelDefault);
            parent.RaiseOnDocumentWindowDblClick(parent, _DocumentWindowDblClickEvent);
        }
        
        /// <summary>
        /// Popup windows follow the same three-argument pattern, with PopupWindowHitTestConstants
        /// as the hit type.
        /// </summary>
        public virtual void PopupWindowDblClick(QuataRel.PopupWindow popupWindow, QuataRel.PopupWindowHitTestConstants hit, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_PopupWindowDblClickEvent _PopupWindowDblClickEvent = new _IDockStudioEvents_PopupWindowDblClickEvent(popupWindow, hit, cancelDefault);
            parent.RaiseOnPopupWindowDblClick(parent, _PopupWindowDblClickEvent);
        }
        
        /// <summary>
        /// There are five parameterless callbacks: this one, SystemSettingChange, ClientResize,
        /// CustomizeModeExit and CustomizeDragCancel. None of them has its own argument class. Each
        /// raises with a newly constructed System.EventArgs that carries no data.
        /// </summary>
        public virtual void SystemColorChange()
        {
            System.EventArgs _systemcolorchangeEvent = new System.EventArgs();
            parent.RaiseOnSystemColorChange(parent, _systemcolorchangeEvent);
        }
        
        /// <summary>
        /// Same as SystemColorChange. Handlers learn only that the event happened.
        /// </summary>
        public virtual void SystemSettingChange()
        {
            System.EventArgs _systemsettingchangeEvent = new System.EventArgs();
            parent.RaiseOnSystemSettingChange(parent, _systemsettingchangeEvent);
        }
        
        /// <summary>
        /// The three values are all control enums and are forwarded unchanged in the order
        /// appCommand, device, keyState. The multicaster does not interpret any of them.
        /// </summary>
        public virtual void ApplicationCommand(QuataRel.ApplicationCommandConstants appCommand, QuataRel.ApplicationDeviceConstants device, QuataRel.ApplicationKeyStateConstants keyState)
        {
			_IDockStudioEvents_ApplicationCommandEvent _ApplicationCommandEvent = new _IDockStudioEvents_ApplicationCommandEvent(appCommand, device, keyState);
            parent.RaiseOnApplicationCommand(parent, _ApplicationCommandEvent);
        }
        
        /// <summary>
        /// The before-resize and after-resize callbacks for each kind of window carry only the
        /// window and no cancelDefault. A handler of the before form therefore cannot veto the
        /// resize through the argument object.
        /// </summary>
        public virtual void DockWindowBeforeResize(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowBeforeResizeEvent _DockWindowBeforeResizeEvent = new _IDockStudioEvents_DockWindowBeforeResizeEvent(dockWindow);
            parent.RaiseOnDockWindowBeforeResize(parent, _DockWindowBeforeResizeEvent);
        }
        
        /// <summary>
        /// The after form of DockWindowBeforeResize, with the same single argument.
        /// DockWindowResize further down is a separate callback with its own argument class.
        /// </summary>
        public virtual void DockWindowAfterResize(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowAfterResizeEvent _DockWindowAfterResizeEvent = new _IDockStudioEvents_DockWindowAfterResizeEvent(dockWindow);
            parent.RaiseOnDockWindowAfterResize(parent, _DockWindowAfterResizeEvent);
        }
        
        /// <summary>
        /// The document-window counterpart of the dock-window resize pair. Only the window is
        /// forwarded.
        /// </summary>
        public virtual void DocumentWindowBeforeResize(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowBeforeResizeEvent _DocumentWindowBeforeResizeEvent = new _IDockStudioEvents_DocumentWindowBeforeResizeEvent(documentWindow);
            parent.RaiseOnDocumentWindowBeforeResize(parent, _DocumentWindowBeforeResizeEvent);
        }
        
        public virtual void DocumentWindowAfterResize(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowAfterResizeEvent _DocumentWindowAfterResizeEvent = new _IDockStudioEvents_DocumentWindowAfterResizeEvent(documentWindow);
            parent.RaiseOnDocumentWindowAfterResize(parent, _DocumentWindowAfterResizeEvent);
        }
        
        /// <summary>
        /// The popup-window counterpart of the resize pair. Only the window is forwarded.
        /// </summary>
        public virtual void PopupWindowBeforeResize(QuataRel.PopupWindow popupWindow)
        {
			_IDockStudioEvents_PopupWindowBeforeResizeEvent _PopupWindowBeforeResizeEvent = new _IDockStudioEvents_PopupWindowBeforeResizeEvent(popupWindow);
            parent.RaiseOnPopupWindowBeforeResize(parent, _PopupWindowBeforeResizeEvent);
        }
        
        public virtual void PopupWindowAfterResize(QuataRel.PopupWindow popupWindow)
        {
			_IDockStudioEvents_PopupWindowAfterResizeEvent _PopupWindowAfterResizeEvent = new _IDockStudioEvents_PopupWindowAfterResizeEvent(popupWindow);
            parent.RaiseOnPopupWindowAfterResize(parent, _PopupWindowAfterResizeEvent);
        }
        
        /// <summary>
        /// The "-ing" form carries cancelDefault and the plain form next to it does not. The same
        /// split holds for Hiding and Hide, and for document windows, popup windows and command
        /// bars. Both forms pass on the reason enum as received.
        /// </summary>
        public virtual void DockWindowShowing(QuataRel.DockWindow dockWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_DockWindowShowingEvent _DockWindowShowingEvent = new _IDockStudioEvents_DockWindowShowingEvent(dockWindow, reason, cancelDefault);
            parent.RaiseOnDockWindowShowing(parent, _DockWindowShowingEvent);
        }
        
        /// <summary>
        /// Only the window and the reason are forwarded. No cancelDefault parameter exists here, so
        /// there is nothing for a handler to veto.
        /// </summary>
        public virtual void DockWindowShow(QuataRel.DockWindow dockWindow, QuataRel.VisibleStateChangedConstants reason)
        {
			_IDockStudioEvents_DockWindowShowEvent _DockWindowShowEvent = new _IDockStudioEvents_DockWindowShowEvent(dockWindow, reason);
            parent.RaiseOnDockWindowShow(parent, _DockWindowShowEvent);
        }
        
        /// <summary>
        /// The document-window form of DockWindowShowing, with the same three arguments in the same
        /// order.
        /// </summary>
        public virtual void DocumentWindowShowing(QuataRel.DocumentWindow documentWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_DocumentWindowShowingEvent _DocumentWindowShowingEvent = new _IDockStudioEvents_DocumentWindowShowingEvent(documentWindow, reason, cancelDefault);
            parent.RaiseOnDocumentWindowShowing(parent, _DocumentWindowShowingEvent);
        }
        
        /// <summary>
        /// The document-window form of DockWindowShow. It carries no cancelDefault.
        /// </summary>
        public virtual void DocumentWindowShow(QuataRel.DocumentWindow documentWindow, QuataRel.VisibleStateChangedConstants reason)
        {
			_IDockStudioEvents_DocumentWindowShowEvent _DocumentWindowShowEvent = new _IDockStudioEvents_DocumentWindowShowEvent(documentWindow, reason);
            parent.RaiseOnDocumentWindowShow(parent, _DocumentWindowShowEvent);
        }
        
        /// <summary>
        /// The scroll callbacks for every kind of window forward only the window and no scroll
        /// position. A handler that needs the position must read it from that window object.
        /// </summary>
        public virtual void DocumentWindowScrollVertical(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowScrollVerticalEvent _DocumentWindowScrollVerticalEvent = new _IDockStudioEvents_DocumentWindowScrollVerticalEvent(documentWindow);
            parent.RaiseOnDocumentWindowScrollVertical(parent, _DocumentWindowScrollVerticalEvent);
        }
        
        public virtual void DocumentWindowScrollHorizontal(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowScrollHorizontalEvent _DocumentWindowScrollHorizontalEvent = new _IDockStudioEvents_DocumentWindowScrollHorizontalEvent(documentWindow);
            parent.RaiseOnDocumentWindowScrollHorizontal(parent, _DocumentWindowScrollHorizontalEvent);
        }
        
        /// <summary>
        /// The dock-window scroll callbacks have the same single-argument shape as the
        /// document-window ones above.
        /// </summary>
        public virtual void DockWindowScrollVertical(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowScrollVerticalEvent _DockWindowScrollVerticalEvent = new _IDockStudioEvents_DockWindowScrollVerticalEvent(dockWindow);
            parent.RaiseOnDockWindowScrollVertical(parent, _DockWindowScrollVerticalEvent);
        }
        
        public virtual void DockWindowScrollHorizontal(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowScrollHorizontalEvent _DockWindowScrollHorizontalEvent = new _IDockStudioEvents_DockWindowScrollHorizontalEvent(dockWindow);
            parent.RaiseOnDockWindowScrollHorizontal(parent, _DockWindowScrollHorizontalEvent);
        }
        
        /// <summary>
        /// Passes on only the control that was selected, not its parent bar or its command.
        /// </summary>
        public virtual void CustomizeControlSelected(QuataRel.CommandBarControl control)
        {
			_IDockStudioEvents_CustomizeControlSelectedEvent _CustomizeControlSelectedEvent = new _IDockStudioEvents_CustomizeControlSelectedEvent(control);
            parent.RaiseOnCustomizeControlSelected(parent, _CustomizeControlSelectedEvent);
        }
        
        /// <summary>
        /// The only context-click callback with no window or bar argument. Its hit value is the
        /// control-wide DockStudioHitTestConstants rather than a window-specific enum.
        /// </summary>
        public virtual void ContextClick(QuataRel.DockStudioHitTestConstants hit, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_ContextClickEvent _ContextClickEvent = new _IDockStudioEvents_ContextClickEvent(hit, contextType, cancelDefault);
            parent.RaiseOnContextClick(parent, _ContextClickEvent);
        }
        
        /// <summary>
        /// Carries four arguments, passed on in order: the window, a dock-window hit value, the
        /// context type, and cancelDefault.
        /// </summary>
        public virtual void DockWindowContextClick(QuataRel.DockWindow dockWindow, QuataRel.DockWindowHitTestConstants hit, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_DockWindowContextClickEvent _DockWindowContextClickEvent = new _IDockStudioEvents_DockWindowContextClickEvent(dockWindow, hit, contextType, cancelDefault);
            parent.RaiseOnDockWindowContextClick(parent, _DockWindowContextClickEvent);
        }
        
        /// <summary>
        /// The document-window version of DockWindowContextClick. Its hit value is a
        /// DocumentWindowHitTestConstants.
        /// </summary>
        public virtual void DocumentWindowContextClick(QuataRel.DocumentWindow documentWindow, QuataRel.DocumentWindowHitTestConstants hit, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_DocumentWindowContextClickEvent _DocumentWindowContextClickEvent = new _IDockStudioEvents_DocumentWindowContextClickEvent(documentWindow, hit, contextType, cancelDefault);
            parent.RaiseOnDocumentWindowContextClick(parent, _DocumentWindowContextClickEvent);
        }
        
        /// <summary>
        /// The HotKey object is forwarded as received next to the command, so a handler can see
        /// which key combination fired. The cancelDefault object is passed through as with the
        /// other cancellable events.
        /// </summary>
        public virtual void CommandHotKeyPress(QuataRel.Command command, QuataRel.HotKey hotKey, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CommandHotKeyPressEvent _CommandHotKeyPressEvent = new _IDockStudioEvents_CommandHotKeyPressEvent(command, hotKey, cancelDefault);
            parent.RaiseOnCommandHotKeyPress(parent, _CommandHotKeyPressEvent);
        }
        
        /// <summary>
        /// The focus-enter and focus-exit callbacks for dock and document windows each carry only
        /// the window.
        /// </summary>
        public virtual void DockWindowEnterFocus(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowEnterFocusEvent _DockWindowEnterFocusEvent = new _IDockStudioEvents_DockWindowEnterFocusEvent(dockWindow);
            parent.RaiseOnDockWindowEnterFocus(parent, _DockWindowEnterFocusEvent);
        }
        
        public virtual void DockWindowExitFocus(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowExitFocusEvent _DockWindowExitFocusEvent = new _IDockStudioEvents_DockWindowExitFocusEvent(dockWindow);
            parent.RaiseOnDockWindowExitFocus(parent, _DockWindowExitFocusEvent);
        }
        
        public virtual void DocumentWindowEnterFocus(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowEnterFocusEvent _DocumentWindowEnterFocusEvent = new _IDockStudioEvents_DocumentWindowEnterFocusEvent(documentWindow);
            parent.RaiseOnDocumentWindowEnterFocus(parent, _DocumentWindowEnterFocusEvent);
        }
        
        public virtual void DocumentWindowExitFocus(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowExitFocusEvent _DocumentWindowExitFocusEvent = new _IDockStudioEvents_DocumentWindowExitFocusEvent(documentWindow);
            parent.RaiseOnDocumentWindowExitFocus(parent, _DocumentWindowExitFocusEvent);
        }
        
        /// <summary>
        /// Only the command is forwarded, as in CommandHidePopup.
        /// </summary>
        public virtual void CommandShowPopup(QuataRel.Command command)
        {
			_IDockStudioEvents_CommandShowPopupEvent _CommandShowPopupEvent = new _IDockStudioEvents_CommandShowPopupEvent(command);
            parent.RaiseOnCommandShowPopup(parent, _CommandShowPopupEvent);
        }
        
        /// <summary>
        /// Only the command is forwarded. Nothing about the drop-down's contents is passed along.
        /// </summary>
        public virtual void CommandDropDown(QuataRel.Command command)
        {
			_IDockStudioEvents_CommandDropDownEvent _CommandDropDownEvent = new _IDockStudioEvents_CommandDropDownEvent(command);
            parent.RaiseOnCommandDropDown(parent, _CommandDropDownEvent);
        }
        
        /// <summary>
        /// The popup-window form of the cancellable "-ing" pattern. The reason and cancelDefault
        /// are kept in the order the control sends them.
        /// </summary>
        public virtual void PopupWindowHiding(QuataRel.PopupWindow popupWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_PopupWindowHidingEvent _PopupWindowHidingEvent = new _IDockStudioEvents_PopupWindowHidingEvent(popupWindow, reason, cancelDefault);
            parent.RaiseOnPopupWindowHiding(parent, _PopupWindowHidingEvent);
        }
        
        /// <summary>
        /// The non-cancellable partner of PopupWindowHiding.
        /// </summary>
        public virtual void PopupWindowHide(QuataRel.PopupWindow popupWindow, QuataRel.VisibleStateChangedConstants reason)
        {
			_IDockStudioEvents_PopupWindowHideEvent _PopupWindowHideEvent = new _IDockStudioEvents_PopupWindowHideEvent(popupWindow, reason);
            parent.RaiseOnPopupWindowHide(parent, _PopupWindowHideEvent);
        }
        
        /// <summary>
        /// The popup-window form of the cancellable show callback.
        /// </summary>
        public virtual void PopupWindowShowing(QuataRel.PopupWindow popupWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_PopupWindowShowingEvent _PopupWindowShowingEvent = new _IDockStudioEvents_PopupWindowShowingEvent(popupWindow, reason, cancelDefault);
            parent.RaiseOnPopupWindowShowing(parent, _PopupWindowShowingEvent);
        }
        
        public virtual void PopupWindowShow(QuataRel.PopupWindow popupWindow, QuataRel.VisibleStateChangedConstants reason)
        {
			_IDockStudioEvents_PopupWindowShowEvent _PopupWindowShowEvent = new _IDockStudioEvents_PopupWindowShowEvent(popupWindow, reason);
            parent.RaiseOnPopupWindowShow(parent, _PopupWindowShowEvent);
        }
        
        /// <summary>
        /// The popup-window counterpart of the scroll callbacks above. Only the window is
        /// forwarded.
        /// </summary>
        public virtual void PopupWindowScrollVertical(QuataRel.PopupWindow popupWindow)
        {
			_IDockStudioEvents_PopupWindowScrollVerticalEvent _PopupWindowScrollVerticalEvent = new _IDockStudioEvents_PopupWindowScrollVerticalEvent(popupWindow);
            parent.RaiseOnPopupWindowScrollVertical(parent, _PopupWindowScrollVerticalEvent);
        }
        
        public virtual void PopupWindowScrollHorizontal(QuataRel.PopupWindow popupWindow)
        {
			_IDockStudioEvents_PopupWindowScrollHorizontalEvent _PopupWindowScrollHorizontalEvent = new _IDockStudioEvents_PopupWindowScrollHorizontalEvent(popupWindow);
            parent.RaiseOnPopupWindowScrollHorizontal(parent, _PopupWindowScrollHorizontalEvent);
        }
        
        /// <summary>
        /// The popup-window version of the four-argument context-click shape, with
        /// PopupWindowHitTestConstants as the hit type.
        /// </summary>
        public virtual void PopupWindowContextClick(QuataRel.PopupWindow popupWindow, QuataRel.PopupWindowHitTestConstants hit, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_PopupWindowContextClickEvent _PopupWindowContextClickEvent = new _IDockStudioEvents_PopupWindowContextClickEvent(popupWindow, hit, contextType, cancelDefault);
            parent.RaiseOnPopupWindowContextClick(parent, _PopupWindowContextClickEvent);
        }
        
        /// <summary>
        /// This is separate from the Before and After resize callbacks and has its own argument
        /// class. The document-window and popup-window versions follow.
        /// </summary>
        public virtual void DockWindowResize(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowResizeEvent _DockWindowResizeEvent = new _IDockStudioEvents_DockWindowResizeEvent(dockWindow);
            parent.RaiseOnDockWindowResize(parent, _DockWindowResizeEvent);
        }
        
        public virtual void DocumentWindowResize(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowResizeEvent _DocumentWindowResizeEvent = new _IDockStudioEvents_DocumentWindowResizeEvent(documentWindow);
            parent.RaiseOnDocumentWindowResize(parent, _DocumentWindowResizeEvent);
        }
        
        public virtual void PopupWindowResize(QuataRel.PopupWindow popupWindow)
        {
			_IDockStudioEvents_PopupWindowResizeEvent _PopupWindowResizeEvent = new _IDockStudioEvents_PopupWindowResizeEvent(popupWindow);
            parent.RaiseOnPopupWindowResize(parent, _PopupWindowResizeEvent);
        }
        
        /// <summary>
        /// Docking, floating and collapsing a dock window each forward only the window. None of
        /// them takes cancelDefault.
        /// </summary>
        public virtual void DockWindowDock(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowDockEvent _DockWindowDockEvent = new _IDockStudioEvents_DockWindowDockEvent(dockWindow);
            parent.RaiseOnDockWindowDock(parent, _DockWindowDockEvent);
        }
        
        public virtual void DockWindowFloat(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowFloatEvent _DockWindowFloatEvent = new _IDockStudioEvents_DockWindowFloatEvent(dockWindow);
            parent.RaiseOnDockWindowFloat(parent, _DockWindowFloatEvent);
        }
        
        public virtual void DockWindowCollapse(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowCollapseEvent _DockWindowCollapseEvent = new _IDockStudioEvents_DockWindowCollapseEvent(dockWindow);
            parent.RaiseOnDockWindowCollapse(parent, _DockWindowCollapseEvent);
        }
        
        /// <summary>
        /// A plain command click carries no cancelDefault, unlike SystemCommandClick further down.
        /// Handlers therefore get nothing in the argument object with which to stop it.
        /// </summary>
        public virtual void CommandClick(QuataRel.Command command)
        {
			_IDockStudioEvents_CommandClickEvent _CommandClickEvent = new _IDockStudioEvents_CommandClickEvent(command);
            parent.RaiseOnCommandClick(parent, _CommandClickEvent);
        }
        
        /// <summary>
        /// The dock-window form of the cancellable hide callback, with the same argument order as
        /// the other "-ing" callbacks.
        /// </summary>
        public virtual void DockWindowHiding(QuataRel.DockWindow dockWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_DockWindowHidingEvent _DockWindowHidingEvent = new _IDockStudioEvents_DockWindowHidingEvent(dockWindow, reason, cancelDefault);
            parent.RaiseOnDockWindowHiding(parent, _DockWindowHidingEvent);
        }
        
        public virtual void DockWindowHide(QuataRel.DockWindow dockWindow, QuataRel.VisibleStateChangedConstants reason)
        {
			_IDockStudioEvents_DockWindowHideEvent _DockWindowHideEvent = new _IDockStudioEvents_DockWindowHideEvent(dockWindow, reason);
            parent.RaiseOnDockWindowHide(parent, _DockWindowHideEvent);
        }
        
        /// <summary>
        /// The third parameterless callback. It raises with an empty System.EventArgs.
        /// </summary>
        public virtual void ClientResize()
        {
            System.EventArgs _clientresizeEvent = new System.EventArgs();
            parent.RaiseOnClientResize(parent, _clientresizeEvent);
        }
        
        /// <summary>
        /// The document-window form of the cancellable hide callback.
        /// </summary>
        public virtual void DocumentWindowHiding(QuataRel.DocumentWindow documentWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_DocumentWindowHidingEvent _DocumentWindowHidingEvent = new _IDockStudioEvents_DocumentWindowHidingEvent(documentWindow, reason, cancelDefault);
            parent.RaiseOnDocumentWindowHiding(parent, _DocumentWindowHidingEvent);
        }
        
        public virtual void DocumentWindowHide(QuataRel.DocumentWindow documentWindow, QuataRel.VisibleStateChangedConstants reason)
        {
			_IDockStudioEvents_DocumentWindowHideEvent _DocumentWindowHideEvent = new _IDockStudioEvents_DocumentWindowHideEvent(documentWindow, reason);
            parent.RaiseOnDocumentWindowHide(parent, _DocumentWindowHideEvent);
        }
        
        /// <summary>
        /// Activation and deactivation of dock windows and document windows forward only the
        /// window.
        /// </summary>
        public virtual void DockWindowActivate(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowActivateEvent _DockWindowActivateEvent = new _IDockStudioEvents_DockWindowActivateEvent(dockWindow);
            parent.RaiseOnDockWindowActivate(parent, _DockWindowActivateEvent);
        }
        
        public virtual void DockWindowDeactivate(QuataRel.DockWindow dockWindow)
        {
			_IDockStudioEvents_DockWindowDeactivateEvent _DockWindowDeactivateEvent = new _IDockStudioEvents_DockWindowDeactivateEvent(dockWindow);
            parent.RaiseOnDockWindowDeactivate(parent, _DockWindowDeactivateEvent);
        }
        
        public virtual void DocumentWindowActivate(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowActivateEvent _DocumentWindowActivateEvent = new _IDockStudioEvents_DocumentWindowActivateEvent(documentWindow);
            parent.RaiseOnDocumentWindowActivate(parent, _DocumentWindowActivateEvent);
        }
        
        public virtual void DocumentWindowDeactivate(QuataRel.DocumentWindow documentWindow)
        {
			_IDockStudioEvents_DocumentWindowDeactivateEvent _DocumentWindowDeactivateEvent = new _IDockStudioEvents_DocumentWindowDeactivateEvent(documentWindow);
            parent.RaiseOnDocumentWindowDeactivate(parent, _DocumentWindowDeactivateEvent);
        }
        
        /// <summary>
        /// The command-bar form of the cancellable hide callback. CommandBarHide follows it without
        /// cancelDefault.
        /// </summary>
        public virtual void CommandBarHiding(QuataRel.CommandBar commandBar, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CommandBarHidingEvent _CommandBarHidingEvent = new _IDockStudioEvents_CommandBarHidingEvent(commandBar, reason, cancelDefault);
            parent.RaiseOnCommandBarHiding(parent, _CommandBarHidingEvent);
        }
        
        public virtual void CommandBarHide(QuataRel.CommandBar commandBar, QuataRel.VisibleStateChangedConstants reason)
        {
			_IDockStudioEvents_CommandBarHideEvent _CommandBarHideEvent = new _IDockStudioEvents_CommandBarHideEvent(commandBar, reason);
            parent.RaiseOnCommandBarHide(parent, _CommandBarHideEvent);
        }
        
        /// <summary>
        /// The highlight state is forwarded as the control's enum, unchanged, next to the command.
        /// </summary>
        public virtual void CommandHighlight(QuataRel.Command command, QuataRel.CommandHighlightStateConstants highlightState)
        {
			_IDockStudioEvents_CommandHighlightEvent _CommandHighlightEvent = new _IDockStudioEvents_CommandHighlightEvent(command, highlightState);
            parent.RaiseOnCommandHighlight(parent, _CommandHighlightEvent);
        }
        
        /// <summary>
        /// The text arrives as a QuataRel.EventString object and is stored as received, next to
        /// cancelDefault. The multicaster neither reads nor copies the string itself.
        /// </summary>
        public virtual void CommandChange(QuataRel.Command command, QuataRel.EventString text, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CommandChangeEvent _CommandChangeEvent = new _IDockStudioEvents_CommandChangeEvent(command, text, cancelDefault);
            parent.RaiseOnCommandChange(parent, _CommandChangeEvent);
        }
        
        /// <summary>
        /// keyCode and shift are EventInteger objects, not plain integers. They are stored as
        /// received, so a handler works with the objects the control passed. CommandKeyUp has the
        /// same shape.
        /// </summary>
        public virtual void CommandKeyDown(QuataRel.Command command, QuataRel.EventInteger keyCode, QuataRel.EventInteger shift)
        {
			_IDockStudioEvents_CommandKeyDownEvent _CommandKeyDownEvent = new _IDockStudioEvents_CommandKeyDownEvent(command, keyCode, shift);
            parent.RaiseOnCommandKeyDown(parent, _CommandKeyDownEvent);
        }
        
        /// <summary>
        /// Unlike KeyDown and KeyUp, only a single EventInteger, keyAscii, is forwarded, with no
        /// shift state.
        /// </summary>
        public virtual void CommandKeyPress(QuataRel.Command command, QuataRel.EventInteger keyAscii)
        {
			_IDockStudioEvents_CommandKeyPressEvent _CommandKeyPressEvent = new _IDockStudioEvents_CommandKeyPressEvent(command, keyAscii);
            parent.RaiseOnCommandKeyPress(parent, _CommandKeyPressEvent);
        }
        
        public virtual void CommandKeyUp(QuataRel.Command command, QuataRel.EventInteger keyCode, QuataRel.EventInteger shift)
        {
			_IDockStudioEvents_CommandKeyUpEvent _CommandKeyUpEvent = new _IDockStudioEvents_CommandKeyUpEvent(command, keyCode, shift);
            parent.RaiseOnCommandKeyUp(parent, _CommandKeyUpEvent);
        }
        
        /// <summary>
        /// The only event-specific parameter is cancelDefault, so the argument object wraps just
        /// that one value.
        /// </summary>
        public virtual void CustomizeModeEnter(QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CustomizeModeEnterEvent _CustomizeModeEnterEvent = new _IDockStudioEvents_CustomizeModeEnterEvent(cancelDefault);
            parent.RaiseOnCustomizeModeEnter(parent, _CustomizeModeEnterEvent);
        }
        
        /// <summary>
        /// The fourth parameterless callback. Its entering counterpart above is cancellable, but
        /// this one is not.
        /// </summary>
        public virtual void CustomizeModeExit()
        {
            System.EventArgs _customizemodeexitEvent = new System.EventArgs();
            parent.RaiseOnCustomizeModeExit(parent, _customizemodeexitEvent);
        }
        
        /// <summary>
        /// Start, Drag and Finish all carry a CustomizeDragInfo. Start and Finish also carry
        /// cancelDefault, while the Drag callback in between does not.
        /// </summary>
        public virtual void CustomizeDragStart(QuataRel.CustomizeDragInfo dragInfo, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CustomizeDragStartEvent _CustomizeDragStartEvent = new _IDockStudioEvents_CustomizeDragStartEvent(dragInfo, cancelDefault);
            parent.RaiseOnCustomizeDragStart(parent, _CustomizeDragStartEvent);
        }
        
        /// <summary>
        /// Only dragInfo is forwarded, so a handler of the in-progress drag gets nothing in the
        /// argument object with which to cancel it.
        /// </summary>
        public virtual void CustomizeDrag(QuataRel.CustomizeDragInfo dragInfo)
        {
			_IDockStudioEvents_CustomizeDragEvent _CustomizeDragEvent = new _IDockStudioEvents_CustomizeDragEvent(dragInfo);
            parent.RaiseOnCustomizeDrag(parent, _CustomizeDragEvent);
        }
        
        /// <summary>
        /// Same two arguments as CustomizeDragStart, in the same order.
        /// </summary>
        public virtual void CustomizeDragFinish(QuataRel.CustomizeDragInfo dragInfo, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CustomizeDragFinishEvent _CustomizeDragFinishEvent = new _IDockStudioEvents_CustomizeDragFinishEvent(dragInfo, cancelDefault);
            parent.RaiseOnCustomizeDragFinish(parent, _CustomizeDragFinishEvent);
        }
        
        /// <summary>
        /// The fifth parameterless callback. Unlike the other drag callbacks, it forwards no
        /// dragInfo.
        /// </summary>
        public virtual void CustomizeDragCancel()
        {
            System.EventArgs _customizedragcancelEvent = new System.EventArgs();
            parent.RaiseOnCustomizeDragCancel(parent, _customizedragcancelEvent);
        }
        
        /// <summary>
        /// The command-bar version of the context-click pattern. It has no hit-test value, only the
        /// context type and cancelDefault.
        /// </summary>
        public virtual void CommandBarContextClick(QuataRel.CommandBar commandBar, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CommandBarContextClickEvent _CommandBarContextClickEvent = new _IDockStudioEvents_CommandBarContextClickEvent(commandBar, contextType, cancelDefault);
            parent.RaiseOnCommandBarContextClick(parent, _CommandBarContextClickEvent);
        }
        
        /// <summary>
        /// Same shape as CommandBarContextClick, with a command as the subject.
        /// </summary>
        public virtual void CommandContextClick(QuataRel.Command command, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CommandContextClickEvent _CommandContextClickEvent = new _IDockStudioEvents_CommandContextClickEvent(command, contextType, cancelDefault);
            parent.RaiseOnCommandContextClick(parent, _CommandContextClickEvent);
        }
        
        /// <summary>
        /// The customize-control callbacks differ in their arguments: Deleted, Created and Selected
        /// pass one control, Copied passes two controls, and Moved passes a bar and a control.
        /// </summary>
        public virtual void CustomizeControlDeleted(QuataRel.CommandBarControl control)
        {
			_IDockStudioEvents_CustomizeControlDeletedEvent _CustomizeControlDeletedEvent = new _IDockStudioEvents_CustomizeControlDeletedEvent(control);
            parent.RaiseOnCustomizeControlDeleted(parent, _CustomizeControlDeletedEvent);
        }
        
        /// <summary>
        /// The order is source first and new control second. Swapping the parameters here would
        /// silently reverse the fields handlers read.
        /// </summary>
        public virtual void CustomizeControlCopied(QuataRel.CommandBarControl sourceControl, QuataRel.CommandBarControl newControl)
        {
			_IDockStudioEvents_CustomizeControlCopiedEvent _CustomizeControlCopiedEvent = new _IDockStudioEvents_CustomizeControlCopiedEvent(sourceControl, newControl);
            parent.RaiseOnCustomizeControlCopied(parent, _CustomizeControlCopiedEvent);
        }
        
        /// <summary>
        /// Carries the bar the control came from, together with the control itself, in that order.
        /// </summary>
        public virtual void CustomizeControlMoved(QuataRel.CommandBar originalCommandBar, QuataRel.CommandBarControl control)
        {
			_IDockStudioEvents_CustomizeControlMovedEvent _CustomizeControlMovedEvent = new _IDockStudioEvents_CustomizeControlMovedEvent(originalCommandBar, control);
            parent.RaiseOnCustomizeControlMoved(parent, _CustomizeControlMovedEvent);
        }
        
        public virtual void CustomizeControlCreated(QuataRel.CommandBarControl control)
        {
			_IDockStudioEvents_CustomizeControlCreatedEvent _CustomizeControlCreatedEvent = new _IDockStudioEvents_CustomizeControlCreatedEvent(control);
            parent.RaiseOnCustomizeControlCreated(parent, _CustomizeControlCreatedEvent);
        }
        
        /// <summary>
        /// The cancellable partner of CommandClick. It forwards cancelDefault with the command.
        /// </summary>
        public virtual void SystemCommandClick(QuataRel.Command command, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_SystemCommandClickEvent _SystemCommandClickEvent = new _IDockStudioEvents_SystemCommandClickEvent(command, cancelDefault);
            parent.RaiseOnSystemCommandClick(parent, _SystemCommandClickEvent);
        }
        
        /// <summary>
        /// The command-bar form of the cancellable show callback. Its argument class is the first
        /// one defined below.
        /// </summary>
        public virtual void CommandBarShowing(QuataRel.CommandBar commandBar, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
			_IDockStudioEvents_CommandBarShowingEvent _CommandBarShowingEvent = new _IDockStudioEvents_CommandBarShowingEvent(commandBar, reason, cancelDefault);
            parent.RaiseOnCommandBarShowing(parent, _CommandBarShowingEvent);
        }
        
        /// <summary>
        /// The non-cancellable partner of CommandBarShowing. Its argument class is the second one
        /// defined below.
        /// </summary>
        public virtual void CommandBarShow(QuataRel.CommandBar commandBar, QuataRel.VisibleStateChangedConstants reason)
        {
			_IDockStudioEvents_CommandBarShowEvent _CommandBarShowEvent = new _IDockStudioEvents_CommandBarShowEvent(commandBar, reason);
            parent.RaiseOnCommandBarShow(parent, _CommandBarShowEvent);
        }
    }
    
    /// <summary>
    /// Argument object for CommandBarShowing. The constructor fills the fields, and the multicaster
    /// keeps no reference to the object after raising it. The fields are public and not readonly,
    /// so any handler that receives the object can overwrite them.
    /// </summary>
    public class _IDockStudioEvents_CommandBarShowingEvent
    {
        
        /// <summary>
        /// The bar that is about to be shown, stored as the control passed it.
        /// </summary>
        public QuataRel.CommandBar commandBar;
        
        /// <summary>
        /// Why the visibility is changing, as the control's own enum, unconverted.
        /// </summary>
        public QuataRel.VisibleStateChangedConstants reason;
        
        /// <summary>
        /// The EventBoolean the control supplied, stored without reading or changing it.
        /// </summary>
        public QuataRel.EventBoolean cancelDefault;
        
        /// <summary>
        /// Copies the three arguments into the fields in declaration order and does no checking, so
        /// null or unexpected values pass straight through to handlers.
        /// </summary>
        public _IDockStudioEvents_CommandBarShowingEvent(QuataRel.CommandBar commandBar, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
            this.commandBar = commandBar;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
    
    /// <summary>
    /// Argument object for CommandBarShow. It is the same as the Showing class except that it has
    /// no cancelDefault field.
    /// </summary>
    public class _IDockStudioEvents_CommandBarShowEvent
    {
        
        /// <summary>
        /// The bar that was shown, stored as received.
        /// </summary>
        public QuataRel.CommandBar commandBar;
        
        /// <summary>
        /// The reason enum, forwarded unchanged from the callback.
        /// </summary>
        public QuataRel.VisibleStateChangedConstants reason;
        
        /// <summary>
        /// Copies the two arguments into the fields without checking either of them.
        /// </summary>
        public _IDockStudioEvents_CommandBarShowEvent(QuataRel.CommandBar commandBar, QuataRel.VisibleStateChangedConstants reason)
        {
            this.commandBar = commandBar;
            this.reason = reason;
        }
    }
}
