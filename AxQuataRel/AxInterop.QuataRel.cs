using System.Security.Permissions;
using System.Windows.Forms;

namespace AxQuataRel
{
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowExpand
    /// </summary>
    public class _IDockStudioEvents_DockWindowExpandEvent
    {
        /// <summary>
        /// The fields in these classes are public and writable. A handler that assigns one changes
        /// only this holder, not the window it refers to.
        /// </summary>
        public QuataRel.DockWindow dockWindow;
        /// <summary>
        /// The window is stored as given, and null is not rejected.
        /// </summary>
        public _IDockStudioEvents_DockWindowExpandEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandBarDock
    /// </summary>
    public class _IDockStudioEvents_CommandBarDockEvent
    {
        /// <summary>
        /// Dock and float for bars carry only the bar, with no reason or cancel flag.
        /// </summary>
        public QuataRel.CommandBar commandBar;
        public _IDockStudioEvents_CommandBarDockEvent(QuataRel.CommandBar commandBar)
        {
            this.commandBar = commandBar;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandBarFloat
    /// </summary>
    public class _IDockStudioEvents_CommandBarFloatEvent
    {
        public QuataRel.CommandBar commandBar;
        public _IDockStudioEvents_CommandBarFloatEvent(QuataRel.CommandBar commandBar)
        {
            this.commandBar = commandBar;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandGotFocus
    /// </summary>
    public class _IDockStudioEvents_CommandGotFocusEvent
    {
        public QuataRel.Command command;
        /// <summary>
        /// The command and the control are kept apart. The same command may be reached through the
        /// control that took focus, so both are passed.
        /// </summary>
        public QuataRel.CommandBarControl control;
        /// <summary>
        /// Both arguments are stored unchanged, and either may be null.
        /// </summary>
        public _IDockStudioEvents_CommandGotFocusEvent(QuataRel.Command command, QuataRel.CommandBarControl control)
        {
            this.command = command;
            this.control = control;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandLostFocus
    /// </summary>
    public class _IDockStudioEvents_CommandLostFocusEvent
    {
        public QuataRel.Command command;
        /// <summary>
        /// Same pair as the got-focus class, with the command first and the control second.
        /// </summary>
        public QuataRel.CommandBarControl control;
        public _IDockStudioEvents_CommandLostFocusEvent(QuataRel.Command command, QuataRel.CommandBarControl control)
        {
            this.command = command;
            this.control = control;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandHidePopup
    /// </summary>
    public class _IDockStudioEvents_CommandHidePopupEvent
    {
        public QuataRel.Command command;
        public _IDockStudioEvents_CommandHidePopupEvent(QuataRel.Command command)
        {
            this.command = command;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandBarDblClick
    /// </summary>
    public class _IDockStudioEvents_CommandBarDblClickEvent
    {
        public QuataRel.CommandBar commandBar;
        /// <summary>
        /// The bar double-click is the only command-bar event here that carries a cancel flag along
        /// with the bar, apart from hiding and context click. The flag object is stored as passed,
        /// so a handler reads and sets it through this field.
        /// </summary>
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_CommandBarDblClickEvent(QuataRel.CommandBar commandBar, QuataRel.EventBoolean cancelDefault)
        {
            this.commandBar = commandBar;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandDblClick
    /// </summary>
    public class _IDockStudioEvents_CommandDblClickEvent
    {
        public QuataRel.Command command;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_CommandDblClickEvent(QuataRel.Command command, QuataRel.EventBoolean cancelDefault)
        {
            this.command = command;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowDblClick
    /// </summary>
    public class _IDockStudioEvents_DockWindowDblClickEvent
    {
        public QuataRel.DockWindow dockWindow;
        /// <summary>
        /// Says which part of the dock window was double-clicked. It uses the dock-window hit-test
        /// set, which is a different enumeration from the document-window and popup-window sets.
        /// </summary>
        public QuataRel.DockWindowHitTestConstants hit;
        public QuataRel.EventBoolean cancelDefault;
        /// <summary>
        /// All three arguments are stored as given, with no null check and no range check on the
        /// hit value. A handler should test the window for null before using it.
        /// </summary>
        public _IDockStudioEvents_DockWindowDblClickEvent(QuataRel.DockWindow dockWindow, QuataRel.DockWindowHitTestConstants hit, QuataRel.EventBoolean cancelDefault)
        {
            this.dockWindow = dockWindow;
            this.hit = hit;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowDblClick
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowDblClickEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        /// <summary>
        /// This is the document-window hit-test set, not the dock-window one. The two enumerations
        /// cannot be swapped between the classes without changing the field type.
        /// </summary>
        public QuataRel.DocumentWindowHitTestConstants hit;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_DocumentWindowDblClickEvent(QuataRel.DocumentWindow documentWindow, QuataRel.DocumentWindowHitTestConstants hit, QuataRel.EventBoolean cancelDefault)
        {
            this.documentWindow = documentWindow;
            this.hit = hit;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowDblClick
    /// </summary>
    public class _IDockStudioEvents_PopupWindowDblClickEvent
    {
        public QuataRel.PopupWindow popupWindow;
        /// <summary>
        /// This is the popup-window hit-test set, kept apart from the dock and document sets in the
        /// same way.
        /// </summary>
        public QuataRel.PopupWindowHitTestConstants hit;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_PopupWindowDblClickEvent(QuataRel.PopupWindow popupWindow, QuataRel.PopupWindowHitTestConstants hit, QuataRel.EventBoolean cancelDefault)
        {
            this.popupWindow = popupWindow;
            this.hit = hit;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события ApplicationCommand
    /// </summary>
    public class _IDockStudioEvents_ApplicationCommandEvent
    {
        /// <summary>
        /// The application command, the device it came from and the key state are plain enumeration
        /// values. Nothing here checks that the value is a defined member.
        /// </summary>
        public QuataRel.ApplicationCommandConstants appCommand;
        public QuataRel.ApplicationDeviceConstants device;
        public QuataRel.ApplicationKeyStateConstants keyState;
        /// <summary>
        /// The three values are copied into the fields in the order given. All are enumerations, so
        /// a value outside the defined set passes through unchecked.
        /// </summary>
        public _IDockStudioEvents_ApplicationCommandEvent(QuataRel.ApplicationCommandConstants appCommand, QuataRel.ApplicationDeviceConstants device, QuataRel.ApplicationKeyStateConstants keyState)
        {
            this.appCommand = appCommand;
            this.device = device;
            this.keyState = keyState;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowBeforeResize
    /// </summary>
    public class _IDockStudioEvents_DockWindowBeforeResizeEvent
    {
        public QuataRel.DockWindow dockWindow;
        /// <summary>
        /// The before-resize and after-resize classes have the same single field. Nothing in them
        /// distinguishes the phase apart from the class type.
        /// </summary>
        public _IDockStudioEvents_DockWindowBeforeResizeEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowAfterResize
    /// </summary>
    public class _IDockStudioEvents_DockWindowAfterResizeEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowAfterResizeEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowBeforeResize
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowBeforeResizeEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowBeforeResizeEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowAfterResize
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowAfterResizeEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowAfterResizeEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowBeforeResize
    /// </summary>
    public class _IDockStudioEvents_PopupWindowBeforeResizeEvent
    {
        public QuataRel.PopupWindow popupWindow;
        public _IDockStudioEvents_PopupWindowBeforeResizeEvent(QuataRel.PopupWindow popupWindow)
        {
            this.popupWindow = popupWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowAfterResize
    /// </summary>
    public class _IDockStudioEvents_PopupWindowAfterResizeEvent
    {
        public QuataRel.PopupWindow popupWindow;
        public _IDockStudioEvents_PopupWindowAfterResizeEvent(QuataRel.PopupWindow popupWindow)
        {
            this.popupWindow = popupWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowShowing
    /// </summary>
    public class _IDockStudioEvents_DockWindowShowingEvent
    {
        public QuataRel.DockWindow dockWindow;
        /// <summary>
        /// The "-ing" classes carry a reason and a cancel flag, while the matching classes without
        /// "-ing" carry only the reason. Only the "-ing" form gives a handler a flag to cancel
        /// with.
        /// </summary>
        public QuataRel.VisibleStateChangedConstants reason;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_DockWindowShowingEvent(QuataRel.DockWindow dockWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
            this.dockWindow = dockWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowShow
    /// </summary>
    public class _IDockStudioEvents_DockWindowShowEvent
    {
        public QuataRel.DockWindow dockWindow;
        /// <summary>
        /// There is no cancel flag here, unlike the DockWindowShowing class. A handler of this
        /// event gets the reason but nothing to veto.
        /// </summary>
        public QuataRel.VisibleStateChangedConstants reason;
        public _IDockStudioEvents_DockWindowShowEvent(QuataRel.DockWindow dockWindow, QuataRel.VisibleStateChangedConstants reason)
        {
            this.dockWindow = dockWindow;
            this.reason = reason;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowShowing
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowShowingEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public QuataRel.VisibleStateChangedConstants reason;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_DocumentWindowShowingEvent(QuataRel.DocumentWindow documentWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
            this.documentWindow = documentWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowShow
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowShowEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public QuataRel.VisibleStateChangedConstants reason;
        public _IDockStudioEvents_DocumentWindowShowEvent(QuataRel.DocumentWindow documentWindow, QuataRel.VisibleStateChangedConstants reason)
        {
            this.documentWindow = documentWindow;
            this.reason = reason;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowScrollVertical
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowScrollVerticalEvent
    {
        /// <summary>
        /// Scroll classes carry only the window, so scroll position has to be read from the window
        /// itself.
        /// </summary>
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowScrollVerticalEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowScrollHorizontal
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowScrollHorizontalEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowScrollHorizontalEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowScrollVertical
    /// </summary>
    public class _IDockStudioEvents_DockWindowScrollVerticalEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowScrollVerticalEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowScrollHorizontal
    /// </summary>
    public class _IDockStudioEvents_DockWindowScrollHorizontalEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowScrollHorizontalEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeControlSelected
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlSelectedEvent
    {
        /// <summary>
        /// Selected, deleted and created control classes each hold one control and nothing else.
        /// </summary>
        public QuataRel.CommandBarControl control;
        public _IDockStudioEvents_CustomizeControlSelectedEvent(QuataRel.CommandBarControl control)
        {
            this.control = control;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события ContextClick
    /// </summary>
    public class _IDockStudioEvents_ContextClickEvent
    {
        /// <summary>
        /// This is the general hit-test set, used when no single window is named. This class has no
        /// window field, unlike the dock, document and popup context-click classes.
        /// </summary>
        public QuataRel.DockStudioHitTestConstants hit;
        public QuataRel.ContextTypeConstants contextType;
        public QuataRel.EventBoolean cancelDefault;
        /// <summary>
        /// No window is passed here, so the hit value and the context type are all a handler has to
        /// locate the click.
        /// </summary>
        public _IDockStudioEvents_ContextClickEvent(QuataRel.DockStudioHitTestConstants hit, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
            this.hit = hit;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowContextClick
    /// </summary>
    public class _IDockStudioEvents_DockWindowContextClickEvent
    {
        public QuataRel.DockWindow dockWindow;
        public QuataRel.DockWindowHitTestConstants hit;
        /// <summary>
        /// The context type tells how the context click was raised; it is stored without checks,
        /// with the same type as in every other context-click class here.
        /// </summary>
        public QuataRel.ContextTypeConstants contextType;
        public QuataRel.EventBoolean cancelDefault;
        /// <summary>
        /// Four arguments are stored in order, with no null checks on the window or the flag.
        /// </summary>
        public _IDockStudioEvents_DockWindowContextClickEvent(QuataRel.DockWindow dockWindow, QuataRel.DockWindowHitTestConstants hit, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
            this.dockWindow = dockWindow;
            this.hit = hit;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowContextClick
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowContextClickEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public QuataRel.DocumentWindowHitTestConstants hit;
        public QuataRel.ContextTypeConstants contextType;
        public QuataRel.EventBoolean cancelDefault;
        /// <summary>
        /// Same four-field shape as the dock and popup context-click classes, with document-window
        /// types.
        /// </summary>
        public _IDockStudioEvents_DocumentWindowContextClickEvent(QuataRel.DocumentWindow documentWindow, QuataRel.DocumentWindowHitTestConstants hit, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
            this.documentWindow = documentWindow;
            this.hit = hit;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandHotKeyPress
    /// </summary>
    public class _IDockStudioEvents_CommandHotKeyPressEvent
    {
        public QuataRel.Command command;
        /// <summary>
        /// The hot key is kept next to the command it triggered, and a cancel flag is provided.
        /// </summary>
        public QuataRel.HotKey hotKey;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_CommandHotKeyPressEvent(QuataRel.Command command, QuataRel.HotKey hotKey, QuataRel.EventBoolean cancelDefault)
        {
            this.command = command;
            this.hotKey = hotKey;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowEnterFocus
    /// </summary>
    public class _IDockStudioEvents_DockWindowEnterFocusEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowEnterFocusEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowExitFocus
    /// </summary>
    public class _IDockStudioEvents_DockWindowExitFocusEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowExitFocusEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowEnterFocus
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowEnterFocusEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowEnterFocusEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowExitFocus
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowExitFocusEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowExitFocusEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandShowPopup
    /// </summary>
    public class _IDockStudioEvents_CommandShowPopupEvent
    {
        public QuataRel.Command command;
        public _IDockStudioEvents_CommandShowPopupEvent(QuataRel.Command command)
        {
            this.command = command;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandDropDown
    /// </summary>
    public class _IDockStudioEvents_CommandDropDownEvent
    {
        public QuataRel.Command command;
        public _IDockStudioEvents_CommandDropDownEvent(QuataRel.Command command)
        {
            this.command = command;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowHiding
    /// </summary>
    public class _IDockStudioEvents_PopupWindowHidingEvent
    {
        public QuataRel.PopupWindow popupWindow;
        /// <summary>
        /// Same split as the dock and document windows: the hiding class has a cancel flag and the
        /// hide class below does not.
        /// </summary>
        public QuataRel.VisibleStateChangedConstants reason;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_PopupWindowHidingEvent(QuataRel.PopupWindow popupWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
            this.popupWindow = popupWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowHide
    /// </summary>
    public class _IDockStudioEvents_PopupWindowHideEvent
    {
        public QuataRel.PopupWindow popupWindow;
        /// <summary>
        /// No cancel flag, matching the other completed-state classes.
        /// </summary>
        public QuataRel.VisibleStateChangedConstants reason;
        public _IDockStudioEvents_PopupWindowHideEvent(QuataRel.PopupWindow popupWindow, QuataRel.VisibleStateChangedConstants reason)
        {
            this.popupWindow = popupWindow;
            this.reason = reason;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowShowing
    /// </summary>
    public class _IDockStudioEvents_PopupWindowShowingEvent
    {
        public QuataRel.PopupWindow popupWindow;
        public QuataRel.VisibleStateChangedConstants reason;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_PopupWindowShowingEvent(QuataRel.PopupWindow popupWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
            this.popupWindow = popupWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowShow
    /// </summary>
    public class _IDockStudioEvents_PopupWindowShowEvent
    {
        public QuataRel.PopupWindow popupWindow;
        public QuataRel.VisibleStateChangedConstants reason;
        public _IDockStudioEvents_PopupWindowShowEvent(QuataRel.PopupWindow popupWindow, QuataRel.VisibleStateChangedConstants reason)
        {
            this.popupWindow = popupWindow;
            this.reason = reason;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowScrollVertical
    /// </summary>
    public class _IDockStudioEvents_PopupWindowScrollVerticalEvent
    {
        public QuataRel.PopupWindow popupWindow;
        public _IDockStudioEvents_PopupWindowScrollVerticalEvent(QuataRel.PopupWindow popupWindow)
        {
            this.popupWindow = popupWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowScrollHorizontal
    /// </summary>
    public class _IDockStudioEvents_PopupWindowScrollHorizontalEvent
    {
        public QuataRel.PopupWindow popupWindow;
        public _IDockStudioEvents_PopupWindowScrollHorizontalEvent(QuataRel.PopupWindow popupWindow)
        {
            this.popupWindow = popupWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowContextClick
    /// </summary>
    public class _IDockStudioEvents_PopupWindowContextClickEvent
    {
        public QuataRel.PopupWindow popupWindow;
        public QuataRel.PopupWindowHitTestConstants hit;
        public QuataRel.ContextTypeConstants contextType;
        public QuataRel.EventBoolean cancelDefault;
        /// <summary>
        /// Same four-field shape as the dock and document context-click classes, with popup-window
        /// types.
        /// </summary>
        public _IDockStudioEvents_PopupWindowContextClickEvent(QuataRel.PopupWindow popupWindow, QuataRel.PopupWindowHitTestConstants hit, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
            this.popupWindow = popupWindow;
            this.hit = hit;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowResize
    /// </summary>
    public class _IDockStudioEvents_DockWindowResizeEvent
    {
        /// <summary>
        /// The plain resize class holds only the window, like the before and after resize classes.
        /// </summary>
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowResizeEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowResize
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowResizeEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowResizeEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события PopupWindowResize
    /// </summary>
    public class _IDockStudioEvents_PopupWindowResizeEvent
    {
        public QuataRel.PopupWindow popupWindow;
        public _IDockStudioEvents_PopupWindowResizeEvent(QuataRel.PopupWindow popupWindow)
        {
            this.popupWindow = popupWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowDock
    /// </summary>
    public class _IDockStudioEvents_DockWindowDockEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowDockEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowFloat
    /// </summary>
    public class _IDockStudioEvents_DockWindowFloatEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowFloatEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowCollapse
    /// </summary>
    public class _IDockStudioEvents_DockWindowCollapseEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowCollapseEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandClick
    /// </summary>
    public class _IDockStudioEvents_CommandClickEvent
    {
        /// <summary>
        /// The click carries only the command, with no cancel flag, unlike SystemCommandClick.
        /// </summary>
        public QuataRel.Command command;
        public _IDockStudioEvents_CommandClickEvent(QuataRel.Command command)
        {
            this.command = command;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowHiding
    /// </summary>
    public class _IDockStudioEvents_DockWindowHidingEvent
    {
        public QuataRel.DockWindow dockWindow;
        /// <summary>
        /// Reason and cancel flag, as in the other "-ing" classes. The hide class that follows has
        /// the reason only.
        /// </summary>
        public QuataRel.VisibleStateChangedConstants reason;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_DockWindowHidingEvent(QuataRel.DockWindow dockWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
            this.dockWindow = dockWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowHide
    /// </summary>
    public class _IDockStudioEvents_DockWindowHideEvent
    {
        public QuataRel.DockWindow dockWindow;
        public QuataRel.VisibleStateChangedConstants reason;
        public _IDockStudioEvents_DockWindowHideEvent(QuataRel.DockWindow dockWindow, QuataRel.VisibleStateChangedConstants reason)
        {
            this.dockWindow = dockWindow;
            this.reason = reason;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowHiding
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowHidingEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public QuataRel.VisibleStateChangedConstants reason;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_DocumentWindowHidingEvent(QuataRel.DocumentWindow documentWindow, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
            this.documentWindow = documentWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowHide
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowHideEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public QuataRel.VisibleStateChangedConstants reason;
        public _IDockStudioEvents_DocumentWindowHideEvent(QuataRel.DocumentWindow documentWindow, QuataRel.VisibleStateChangedConstants reason)
        {
            this.documentWindow = documentWindow;
            this.reason = reason;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowActivate
    /// </summary>
    public class _IDockStudioEvents_DockWindowActivateEvent
    {
        /// <summary>
        /// Activate and deactivate carry only the window, with no reason or flag.
        /// </summary>
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowActivateEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DockWindowDeactivate
    /// </summary>
    public class _IDockStudioEvents_DockWindowDeactivateEvent
    {
        public QuataRel.DockWindow dockWindow;
        public _IDockStudioEvents_DockWindowDeactivateEvent(QuataRel.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowActivate
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowActivateEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowActivateEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события DocumentWindowDeactivate
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowDeactivateEvent
    {
        public QuataRel.DocumentWindow documentWindow;
        public _IDockStudioEvents_DocumentWindowDeactivateEvent(QuataRel.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandBarHiding
    /// </summary>
    public class _IDockStudioEvents_CommandBarHidingEvent
    {
        public QuataRel.CommandBar commandBar;
        /// <summary>
        /// Command bars follow the same split: CommandBarHiding has a cancel flag and
        /// CommandBarHide does not. Neither CommandBarDock nor CommandBarFloat carries one.
        /// </summary>
        public QuataRel.VisibleStateChangedConstants reason;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_CommandBarHidingEvent(QuataRel.CommandBar commandBar, QuataRel.VisibleStateChangedConstants reason, QuataRel.EventBoolean cancelDefault)
        {
            this.commandBar = commandBar;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandBarHide
    /// </summary>
    public class _IDockStudioEvents_CommandBarHideEvent
    {
        public QuataRel.CommandBar commandBar;
        public QuataRel.VisibleStateChangedConstants reason;
        public _IDockStudioEvents_CommandBarHideEvent(QuataRel.CommandBar commandBar, QuataRel.VisibleStateChangedConstants reason)
        {
            this.commandBar = commandBar;
            this.reason = reason;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandHighlight
    /// </summary>
    public class _IDockStudioEvents_CommandHighlightEvent
    {
        public QuataRel.Command command;
        /// <summary>
        /// Highlight state is an enumeration value stored as passed.
        /// </summary>
        public QuataRel.CommandHighlightStateConstants highlightState;
        public _IDockStudioEvents_CommandHighlightEvent(QuataRel.Command command, QuataRel.CommandHighlightStateConstants highlightState)
        {
            this.command = command;
            this.highlightState = highlightState;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandChange
    /// </summary>
    public class _IDockStudioEvents_CommandChangeEvent
    {
        public QuataRel.Command command;
        /// <summary>
        /// The text arrives wrapped in an EventString rather than a plain string. The field holds
        /// the wrapper object as passed, next to the cancel flag.
        /// </summary>
        public QuataRel.EventString text;
        public QuataRel.EventBoolean cancelDefault;
        /// <summary>
        /// The command, text wrapper and cancel flag are stored unchanged, with no null checks, so
        /// any of them may be null if the caller passes null.
        /// </summary>
        public _IDockStudioEvents_CommandChangeEvent(QuataRel.Command command, QuataRel.EventString text, QuataRel.EventBoolean cancelDefault)
        {
            this.command = command;
            this.text = text;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandKeyDown
    /// </summary>
    public class _IDockStudioEvents_CommandKeyDownEvent
    {
        public QuataRel.Command command;
        /// <summary>
        /// The key code and the shift value are each held in an EventInteger wrapper rather than a
        /// plain int. The field keeps the same wrapper object the caller supplied.
        /// </summary>
        public QuataRel.EventInteger keyCode;
        public QuataRel.EventInteger shift;
        /// <summary>
        /// Same shape as the CommandKeyUp class. If either class changes, keep the two constructors
        /// in step so handlers can share code.
        /// </summary>
        public _IDockStudioEvents_CommandKeyDownEvent(QuataRel.Command command, QuataRel.EventInteger keyCode, QuataRel.EventInteger shift)
        {
            this.command = command;
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandKeyPress
    /// </summary>
    public class _IDockStudioEvents_CommandKeyPressEvent
    {
        public QuataRel.Command command;
        /// <summary>
        /// Key press carries a single character value and no shift state, unlike the key down and
        /// key up classes.
        /// </summary>
        public QuataRel.EventInteger keyAscii;
        public _IDockStudioEvents_CommandKeyPressEvent(QuataRel.Command command, QuataRel.EventInteger keyAscii)
        {
            this.command = command;
            this.keyAscii = keyAscii;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandKeyUp
    /// </summary>
    public class _IDockStudioEvents_CommandKeyUpEvent
    {
        public QuataRel.Command command;
        public QuataRel.EventInteger keyCode;
        public QuataRel.EventInteger shift;
        /// <summary>
        /// Mirrors the CommandKeyDown class field for field.
        /// </summary>
        public _IDockStudioEvents_CommandKeyUpEvent(QuataRel.Command command, QuataRel.EventInteger keyCode, QuataRel.EventInteger shift)
        {
            this.command = command;
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeModeEnter
    /// </summary>
    public class _IDockStudioEvents_CustomizeModeEnterEvent
    {
        /// <summary>
        /// This class holds only the cancel flag and names no window, bar or command.
        /// </summary>
        public QuataRel.EventBoolean cancelDefault;
        /// <summary>
        /// The flag is stored as given. A null argument leaves the field null, so a handler
        /// checking it must test for null first.
        /// </summary>
        public _IDockStudioEvents_CustomizeModeEnterEvent(QuataRel.EventBoolean cancelDefault)
        {
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeDragStart
    /// </summary>
    public class _IDockStudioEvents_CustomizeDragStartEvent
    {
        /// <summary>
        /// The drag info object is shared by the start, drag and finish classes. Only the start and
        /// finish classes also carry a cancel flag.
        /// </summary>
        public QuataRel.CustomizeDragInfo dragInfo;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_CustomizeDragStartEvent(QuataRel.CustomizeDragInfo dragInfo, QuataRel.EventBoolean cancelDefault)
        {
            this.dragInfo = dragInfo;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeDrag
    /// </summary>
    public class _IDockStudioEvents_CustomizeDragEvent
    {
        /// <summary>
        /// No cancel flag during the drag itself; only the start and the finish can be vetoed
        /// through this set of classes.
        /// </summary>
        public QuataRel.CustomizeDragInfo dragInfo;
        public _IDockStudioEvents_CustomizeDragEvent(QuataRel.CustomizeDragInfo dragInfo)
        {
            this.dragInfo = dragInfo;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeDragFinish
    /// </summary>
    public class _IDockStudioEvents_CustomizeDragFinishEvent
    {
        public QuataRel.CustomizeDragInfo dragInfo;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_CustomizeDragFinishEvent(QuataRel.CustomizeDragInfo dragInfo, QuataRel.EventBoolean cancelDefault)
        {
            this.dragInfo = dragInfo;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandBarContextClick
    /// </summary>
    public class _IDockStudioEvents_CommandBarContextClickEvent
    {
        public QuataRel.CommandBar commandBar;
        /// <summary>
        /// The bar context click carries no hit value, only the context type and a cancel flag.
        /// </summary>
        public QuataRel.ContextTypeConstants contextType;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_CommandBarContextClickEvent(QuataRel.CommandBar commandBar, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
            this.commandBar = commandBar;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CommandContextClick
    /// </summary>
    public class _IDockStudioEvents_CommandContextClickEvent
    {
        public QuataRel.Command command;
        /// <summary>
        /// Like the bar context click: no hit value, only the context type and a cancel flag.
        /// </summary>
        public QuataRel.ContextTypeConstants contextType;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_CommandContextClickEvent(QuataRel.Command command, QuataRel.ContextTypeConstants contextType, QuataRel.EventBoolean cancelDefault)
        {
            this.command = command;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeControlDeleted
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlDeletedEvent
    {
        public QuataRel.CommandBarControl control;
        public _IDockStudioEvents_CustomizeControlDeletedEvent(QuataRel.CommandBarControl control)
        {
            this.control = control;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeControlCopied
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlCopiedEvent
    {
        /// <summary>
        /// Two controls are kept: the one copied from and the one created. Their order in the
        /// constructor is source first, then the new control, and swapping the arguments would swap
        /// the fields silently because both have the same type.
        /// </summary>
        public QuataRel.CommandBarControl sourceControl;
        public QuataRel.CommandBarControl newControl;
        /// <summary>
        /// Both parameters have the same type, so the compiler cannot catch a swapped call. Pass
        /// the source control first and the new control second.
        /// </summary>
        public _IDockStudioEvents_CustomizeControlCopiedEvent(QuataRel.CommandBarControl sourceControl, QuataRel.CommandBarControl newControl)
        {
            this.sourceControl = sourceControl;
            this.newControl = newControl;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeControlMoved
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlMovedEvent
    {
        /// <summary>
        /// Holds the bar the control was moved from. Finding where it now sits is left to the
        /// control.
        /// </summary>
        public QuataRel.CommandBar originalCommandBar;
        public QuataRel.CommandBarControl control;
        /// <summary>
        /// The bar comes first and the control second. They are different types, so a swapped call
        /// will not compile.
        /// </summary>
        public _IDockStudioEvents_CustomizeControlMovedEvent(QuataRel.CommandBar originalCommandBar, QuataRel.CommandBarControl control)
        {
            this.originalCommandBar = originalCommandBar;
            this.control = control;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события CustomizeControlCreated
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlCreatedEvent
    {
        public QuataRel.CommandBarControl control;
        public _IDockStudioEvents_CustomizeControlCreatedEvent(QuataRel.CommandBarControl control)
        {
            this.control = control;
        }
    }
    /// <summary>
    /// Вспомогательный класс для хранения данных для события SystemCommandClick
    /// </summary>
    public class _IDockStudioEvents_SystemCommandClickEvent
    {
        /// <summary>
        /// The system command click carries the command and a cancel flag only.
        /// </summary>
        public QuataRel.Command command;
        public QuataRel.EventBoolean cancelDefault;
        public _IDockStudioEvents_SystemCommandClickEvent(QuataRel.Command command, QuataRel.EventBoolean cancelDefault)
        {
            this.command = command;
            this.cancelDefault = cancelDefault;
        }
    }
}
