#pragma warning disable 1591

namespace AxQuataRel
{
    using System.Runtime.InteropServices.ComTypes;
    using System.Windows.Forms;

    /// <summary>
    /// The only application-level delegate. Its handler receives a
    /// _IDockStudioEvents_ApplicationCommandEvent as its second argument.
    /// </summary>
    public delegate void _IDockStudioEvents_ApplicationCommandEventHandler(object sender, _IDockStudioEvents_ApplicationCommandEvent e);
    
    /// <summary>
    /// The command-bar group runs from here to the Showing delegate. Hide and Show each have a
    /// separate Hiding and Showing counterpart, so the two names in each pair need distinct handler
    /// methods or one method written for both argument types.
    /// </summary>
    public delegate void _IDockStudioEvents_CommandBarContextClickEventHandler(object sender, _IDockStudioEvents_CommandBarContextClickEvent e);
    
    public delegate void _IDockStudioEvents_CommandBarDblClickEventHandler(object sender, _IDockStudioEvents_CommandBarDblClickEvent e);
    
    public delegate void _IDockStudioEvents_CommandBarDockEventHandler(object sender, _IDockStudioEvents_CommandBarDockEvent e);
    
    public delegate void _IDockStudioEvents_CommandBarFloatEventHandler(object sender, _IDockStudioEvents_CommandBarFloatEvent e);
    
    public delegate void _IDockStudioEvents_CommandBarHideEventHandler(object sender, _IDockStudioEvents_CommandBarHideEvent e);
    
    public delegate void _IDockStudioEvents_CommandBarHidingEventHandler(object sender, _IDockStudioEvents_CommandBarHidingEvent e);
    
    public delegate void _IDockStudioEvents_CommandBarShowEventHandler(object sender, _IDockStudioEvents_CommandBarShowEvent e);
    
    public delegate void _IDockStudioEvents_CommandBarShowingEventHandler(object sender, _IDockStudioEvents_CommandBarShowingEvent e);
    
    /// <summary>
    /// The command group runs from here through CommandShowPopup. It covers change, click, context
    /// and double click, drop-down, focus, highlight, hot-key and key events, and popup show and
    /// hide, each with its own argument class.
    /// </summary>
    public delegate void _IDockStudioEvents_CommandChangeEventHandler(object sender, _IDockStudioEvents_CommandChangeEvent e);
    
    public delegate void _IDockStudioEvents_CommandClickEventHandler(object sender, _IDockStudioEvents_CommandClickEvent e);
    
    public delegate void _IDockStudioEvents_CommandContextClickEventHandler(object sender, _IDockStudioEvents_CommandContextClickEvent e);
    
    public delegate void _IDockStudioEvents_CommandDblClickEventHandler(object sender, _IDockStudioEvents_CommandDblClickEvent e);
    
    public delegate void _IDockStudioEvents_CommandDropDownEventHandler(object sender, _IDockStudioEvents_CommandDropDownEvent e);
    
    public delegate void _IDockStudioEvents_CommandGotFocusEventHandler(object sender, _IDockStudioEvents_CommandGotFocusEvent e);
    
    public delegate void _IDockStudioEvents_CommandHidePopupEventHandler(object sender, _IDockStudioEvents_CommandHidePopupEvent e);
    
    public delegate void _IDockStudioEvents_CommandHighlightEventHandler(object sender, _IDockStudioEvents_CommandHighlightEvent e);
    
    public delegate void _IDockStudioEvents_CommandHotKeyPressEventHandler(object sender, _IDockStudioEvents_CommandHotKeyPressEvent e);
    
    /// <summary>
    /// KeyDown, KeyPress and KeyUp each have their own argument type. A single handler method
    /// cannot serve all three unless it is overloaded once per type.
    /// </summary>
    public delegate void _IDockStudioEvents_CommandKeyDownEventHandler(object sender, _IDockStudioEvents_CommandKeyDownEvent e);
    
    public delegate void _IDockStudioEvents_CommandKeyPressEventHandler(object sender, _IDockStudioEvents_CommandKeyPressEvent e);
    
    public delegate void _IDockStudioEvents_CommandKeyUpEventHandler(object sender, _IDockStudioEvents_CommandKeyUpEvent e);
    
    public delegate void _IDockStudioEvents_CommandLostFocusEventHandler(object sender, _IDockStudioEvents_CommandLostFocusEvent e);
    
    public delegate void _IDockStudioEvents_CommandShowPopupEventHandler(object sender, _IDockStudioEvents_CommandShowPopupEvent e);
    
    /// <summary>
    /// Context click that is not bound to a command bar, command or window prefix. Its argument
    /// type is separate from the prefixed context-click events.
    /// </summary>
    public delegate void _IDockStudioEvents_ContextClickEventHandler(object sender, _IDockStudioEvents_ContextClickEvent e);
    
    /// <summary>
    /// The customize group runs from here to CustomizeModeEnter. It has five control delegates
    /// (copied, created, deleted, moved, selected), three drag delegates (start, drag, finish) and
    /// one mode-enter delegate.
    /// </summary>
    public delegate void _IDockStudioEvents_CustomizeControlCopiedEventHandler(object sender, _IDockStudioEvents_CustomizeControlCopiedEvent e);
    
    public delegate void _IDockStudioEvents_CustomizeControlCreatedEventHandler(object sender, _IDockStudioEvents_CustomizeControlCreatedEvent e);
    
    public delegate void _IDockStudioEvents_CustomizeControlDeletedEventHandler(object sender, _IDockStudioEvents_CustomizeControlDeletedEvent e);
    
    public delegate void _IDockStudioEvents_CustomizeControlMovedEventHandler(object sender, _IDockStudioEvents_CustomizeControlMovedEvent e);
    
    public delegate void _IDockStudioEvents_CustomizeControlSelectedEventHandler(object sender, _IDockStudioEvents_CustomizeControlSelectedEvent e);
    
    public delegate void _IDockStudioEvents_CustomizeDragEventHandler(object sender, _IDockStudioEvents_CustomizeDragEvent e);
    
    public delegate void _IDockStudioEvents_CustomizeDragFinishEventHandler(object sender, _IDockStudioEvents_CustomizeDragFinishEvent e);
    
    public delegate void _IDockStudioEvents_CustomizeDragStartEventHandler(object sender, _IDockStudioEvents_CustomizeDragStartEvent e);
    
    public delegate void _IDockStudioEvents_CustomizeModeEnterEventHandler(object sender, _IDockStudioEvents_CustomizeModeEnterEvent e);
    
    /// <summary>
    /// The dock-window group runs from here to DockWindowShowing. It is the largest group:
    /// activation, resize before, during and after, collapse and expand, docking and floating,
    /// focus, scrolling in both directions, and show and hide with their Showing and Hiding
    /// counterparts.
    /// </summary>
    public delegate void _IDockStudioEvents_DockWindowActivateEventHandler(object sender, _IDockStudioEvents_DockWindowActivateEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowAfterResizeEventHandler(object sender, _IDockStudioEvents_DockWindowAfterResizeEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowBeforeResizeEventHandler(object sender, _IDockStudioEvents_DockWindowBeforeResizeEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowCollapseEventHandler(object sender, _IDockStudioEvents_DockWindowCollapseEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowContextClickEventHandler(object sender, _IDockStudioEvents_DockWindowContextClickEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowDblClickEventHandler(object sender, _IDockStudioEvents_DockWindowDblClickEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowDeactivateEventHandler(object sender, _IDockStudioEvents_DockWindowDeactivateEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowDockEventHandler(object sender, _IDockStudioEvents_DockWindowDockEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowEnterFocusEventHandler(object sender, _IDockStudioEvents_DockWindowEnterFocusEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowExitFocusEventHandler(object sender, _IDockStudioEvents_DockWindowExitFocusEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowExpandEventHandler(object sender, _IDockStudioEvents_DockWindowExpandEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowFloatEventHandler(object sender, _IDockStudioEvents_DockWindowFloatEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowHideEventHandler(object sender, _IDockStudioEvents_DockWindowHideEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowHidingEventHandler(object sender, _IDockStudioEvents_DockWindowHidingEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowResizeEventHandler(object sender, _IDockStudioEvents_DockWindowResizeEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowScrollHorizontalEventHandler(object sender, _IDockStudioEvents_DockWindowScrollHorizontalEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowScrollVerticalEventHandler(object sender, _IDockStudioEvents_DockWindowScrollVerticalEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowShowEventHandler(object sender, _IDockStudioEvents_DockWindowShowEvent e);
    
    public delegate void _IDockStudioEvents_DockWindowShowingEventHandler(object sender, _IDockStudioEvents_DockWindowShowingEvent e);
    
    /// <summary>
    /// The document-window group follows the dock-window names one for one, except that it has no
    /// collapse, expand, dock or float delegates. Each document delegate takes its own argument
    /// class and is not interchangeable with its dock counterpart.
    /// </summary>
    public delegate void _IDockStudioEvents_DocumentWindowActivateEventHandler(object sender, _IDockStudioEvents_DocumentWindowActivateEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowAfterResizeEventHandler(object sender, _IDockStudioEvents_DocumentWindowAfterResizeEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowBeforeResizeEventHandler(object sender, _IDockStudioEvents_DocumentWindowBeforeResizeEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowContextClickEventHandler(object sender, _IDockStudioEvents_DocumentWindowContextClickEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowDblClickEventHandler(object sender, _IDockStudioEvents_DocumentWindowDblClickEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowDeactivateEventHandler(object sender, _IDockStudioEvents_DocumentWindowDeactivateEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowEnterFocusEventHandler(object sender, _IDockStudioEvents_DocumentWindowEnterFocusEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowExitFocusEventHandler(object sender, _IDockStudioEvents_DocumentWindowExitFocusEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowHideEventHandler(object sender, _IDockStudioEvents_DocumentWindowHideEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowHidingEventHandler(object sender, _IDockStudioEvents_DocumentWindowHidingEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowResizeEventHandler(object sender, _IDockStudioEvents_DocumentWindowResizeEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler(object sender, _IDockStudioEvents_DocumentWindowScrollHorizontalEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowScrollVerticalEventHandler(object sender, _IDockStudioEvents_DocumentWindowScrollVerticalEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowShowEventHandler(object sender, _IDockStudioEvents_DocumentWindowShowEvent e);
    
    public delegate void _IDockStudioEvents_DocumentWindowShowingEventHandler(object sender, _IDockStudioEvents_DocumentWindowShowingEvent e);
    
    /// <summary>
    /// The popup-window group is smaller still. It has resize, context and double click, scrolling,
    /// and show and hide pairs, but no activation or focus delegates.
    /// </summary>
    public delegate void _IDockStudioEvents_PopupWindowAfterResizeEventHandler(object sender, _IDockStudioEvents_PopupWindowAfterResizeEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowBeforeResizeEventHandler(object sender, _IDockStudioEvents_PopupWindowBeforeResizeEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowContextClickEventHandler(object sender, _IDockStudioEvents_PopupWindowContextClickEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowDblClickEventHandler(object sender, _IDockStudioEvents_PopupWindowDblClickEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowHideEventHandler(object sender, _IDockStudioEvents_PopupWindowHideEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowHidingEventHandler(object sender, _IDockStudioEvents_PopupWindowHidingEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowResizeEventHandler(object sender, _IDockStudioEvents_PopupWindowResizeEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowScrollHorizontalEventHandler(object sender, _IDockStudioEvents_PopupWindowScrollHorizontalEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowScrollVerticalEventHandler(object sender, _IDockStudioEvents_PopupWindowScrollVerticalEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowShowEventHandler(object sender, _IDockStudioEvents_PopupWindowShowEvent e);
    
    public delegate void _IDockStudioEvents_PopupWindowShowingEventHandler(object sender, _IDockStudioEvents_PopupWindowShowingEvent e);
    
    /// <summary>
    /// The last delegate and the only one with the SystemCommand prefix. Its argument type is
    /// separate from the CommandClick one above.
    /// </summary>
    public delegate void _IDockStudioEvents_SystemCommandClickEventHandler(object sender, _IDockStudioEvents_SystemCommandClickEvent e);
}
