/*
 * Receives notifications through the _IDockStudioEvents interface and passes each one on to a
 * delegate held in a matching public field. Every interface method works the same way. It reads
 * its own field, and if a handler is attached, it invokes that handler with the caller's arguments
 * in the same order. With no handler attached, the call returns with no effect and no error. The
 * delegate fields are the only shared state, and each method reads its field afresh on every call,
 * so handlers attached or removed between notifications take effect on the next call.
 */
using System.Runtime.InteropServices;

namespace QuataRel
{
    /// <summary>
    /// FHidden marks the type as hidden in a type library. ClassInterface(None) stops the runtime
    /// from generating a class interface, so COM callers reach this object only through the
    /// interfaces it implements, here _IDockStudioEvents.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IDockStudioEvents_SinkHelper : _IDockStudioEvents
    {
        /// <summary>
        /// There is one delegate field per interface method, each typed so its parameters match
        /// that method's signature. A null field means the matching notification is dropped. A
        /// field built by combining several handlers runs all of them in the order they were
        /// combined.
        /// </summary>
        public _IDockStudioEvents_DockWindowCollapseEventHandler m_DockWindowCollapseDelegate;

        /// <summary>
        /// Collapse and Expand use separate fields, so a handler can follow one direction without
        /// being called for the other.
        /// </summary>
        public _IDockStudioEvents_DockWindowExpandEventHandler m_DockWindowExpandDelegate;

        /// <summary>
        /// The command bar dock and float notifications each have their own field, just as the dock
        /// window dock and float notifications do at the end of the list.
        /// </summary>
        public _IDockStudioEvents_CommandBarDockEventHandler m_CommandBarDockDelegate;

        public _IDockStudioEvents_CommandBarFloatEventHandler m_CommandBarFloatDelegate;

        /// <summary>
        /// Got-focus and lost-focus handlers receive both the Command and the CommandBarControl
        /// involved, unlike the click handlers, which receive only the Command.
        /// </summary>
        public _IDockStudioEvents_CommandGotFocusEventHandler m_CommandGotFocusDelegate;

        public _IDockStudioEvents_CommandLostFocusEventHandler m_CommandLostFocusDelegate;

        /// <summary>
        /// Hiding a command's popup has its own field, separate from CommandShowPopup and
        /// CommandDropDown further down.
        /// </summary>
        public _IDockStudioEvents_CommandHidePopupEventHandler m_CommandHidePopupDelegate;

        /// <summary>
        /// There are five double-click fields. The bar and command handlers get an object plus an
        /// EventBoolean. The three window handlers also get a hit-test value for their window kind.
        /// </summary>
        public _IDockStudioEvents_CommandBarDblClickEventHandler m_CommandBarDblClickDelegate;

        public _IDockStudioEvents_CommandDblClickEventHandler m_CommandDblClickDelegate;

        public _IDockStudioEvents_DockWindowDblClickEventHandler m_DockWindowDblClickDelegate;

        public _IDockStudioEvents_DocumentWindowDblClickEventHandler
            m_DocumentWindowDblClickDelegate;

        public _IDockStudioEvents_PopupWindowDblClickEventHandler m_PopupWindowDblClickDelegate;

        /// <summary>
        /// Both system change fields hold delegates with no parameters, matching the argument-less
        /// interface methods they serve.
        /// </summary>
        public _IDockStudioEvents_SystemColorChangeEventHandler m_SystemColorChangeDelegate;

        public _IDockStudioEvents_SystemSettingChangeEventHandler m_SystemSettingChangeDelegate;

        /// <summary>
        /// The application command handler receives three enumeration values: the command, the
        /// device and the key state.
        /// </summary>
        public _IDockStudioEvents_ApplicationCommandEventHandler m_ApplicationCommandDelegate;

        /// <summary>
        /// Dock, document and popup windows each have a before-resize and an after-resize field,
        /// six in all. These are separate from the three plain resize fields near the end of the
        /// list.
        /// </summary>
        public _IDockStudioEvents_DockWindowBeforeResizeEventHandler
            m_DockWindowBeforeResizeDelegate;

        public _IDockStudioEvents_DockWindowAfterResizeEventHandler m_DockWindowAfterResizeDelegate;

        public _IDockStudioEvents_DocumentWindowBeforeResizeEventHandler
            m_DocumentWindowBeforeResizeDelegate;

        public _IDockStudioEvents_DocumentWindowAfterResizeEventHandler
            m_DocumentWindowAfterResizeDelegate;

        public _IDockStudioEvents_PopupWindowBeforeResizeEventHandler
            m_PopupWindowBeforeResizeDelegate;

        public _IDockStudioEvents_PopupWindowAfterResizeEventHandler m_PopupWindowAfterResizeDelegate;

        /// <summary>
        /// A plain command click passes only the Command. The system command click field further
        /// down adds an EventBoolean.
        /// </summary>
        public _IDockStudioEvents_CommandClickEventHandler m_CommandClickDelegate;

        /// <summary>
        /// The visibility notifications come in pairs across dock windows, document windows,
        /// command bars and popup windows. Each -ing field gets an extra EventBoolean that its
        /// past-tense partner does not.
        /// </summary>
        public _IDockStudioEvents_DockWindowHidingEventHandler m_DockWindowHidingDelegate;

        public _IDockStudioEvents_DockWindowHideEventHandler m_DockWindowHideDelegate;

        /// <summary>
        /// The client area resize field takes no arguments, unlike the per-window resize fields.
        /// </summary>
        public _IDockStudioEvents_ClientResizeEventHandler m_ClientResizeDelegate;

        public _IDockStudioEvents_DocumentWindowHidingEventHandler m_DocumentWindowHidingDelegate;

        public _IDockStudioEvents_DocumentWindowHideEventHandler m_DocumentWindowHideDelegate;

        /// <summary>
        /// Activation and deactivation exist only for dock windows and document windows. Popup
        /// windows and command bars have no such fields.
        /// </summary>
        public _IDockStudioEvents_DockWindowActivateEventHandler m_DockWindowActivateDelegate;

        public _IDockStudioEvents_DockWindowDeactivateEventHandler m_DockWindowDeactivateDelegate;

        public _IDockStudioEvents_DocumentWindowActivateEventHandler m_DocumentWindowActivateDelegate;

        public _IDockStudioEvents_DocumentWindowDeactivateEventHandler
            m_DocumentWindowDeactivateDelegate;

        public _IDockStudioEvents_CommandBarHidingEventHandler m_CommandBarHidingDelegate;

        public _IDockStudioEvents_CommandBarHideEventHandler m_CommandBarHideDelegate;

        /// <summary>
        /// The highlight handler gets the Command and a CommandHighlightStateConstants value.
        /// </summary>
        public _IDockStudioEvents_CommandHighlightEventHandler m_CommandHighlightDelegate;

        /// <summary>
        /// The change handler gets the Command, an EventString and an EventBoolean, in that order.
        /// </summary>
        public _IDockStudioEvents_CommandChangeEventHandler m_CommandChangeDelegate;

        /// <summary>
        /// Key down and key up pass two EventInteger values after the Command, while key press
        /// passes one.
        /// </summary>
        public _IDockStudioEvents_CommandKeyDownEventHandler m_CommandKeyDownDelegate;

        public _IDockStudioEvents_CommandKeyPressEventHandler m_CommandKeyPressDelegate;

        public _IDockStudioEvents_CommandKeyUpEventHandler m_CommandKeyUpDelegate;

        /// <summary>
        /// Entering customize mode passes an EventBoolean, but exiting it passes nothing.
        /// </summary>
        public _IDockStudioEvents_CustomizeModeEnterEventHandler m_CustomizeModeEnterDelegate;

        public _IDockStudioEvents_CustomizeModeExitEventHandler m_CustomizeModeExitDelegate;

        /// <summary>
        /// The four drag fields follow one customize drag. Start and finish pass a
        /// CustomizeDragInfo with an EventBoolean, the drag step passes only the CustomizeDragInfo,
        /// and cancel passes nothing.
        /// </summary>
        public _IDockStudioEvents_CustomizeDragStartEventHandler m_CustomizeDragStartDelegate;

        public _IDockStudioEvents_CustomizeDragEventHandler m_CustomizeDragDelegate;

        public _IDockStudioEvents_CustomizeDragFinishEventHandler m_CustomizeDragFinishDelegate;

        public _IDockStudioEvents_CustomizeDragCancelEventHandler m_CustomizeDragCancelDelegate;

        /// <summary>
        /// Context clicks on a command bar or a command pass a ContextTypeConstants value and an
        /// EventBoolean after the object.
        /// </summary>
        public _IDockStudioEvents_CommandBarContextClickEventHandler
            m_CommandBarContextClickDelegate;

        public _IDockStudioEvents_CommandContextClickEventHandler m_CommandContextClickDelegate;

        /// <summary>
        /// The customize-control fields track edits to controls. Deleted, created and selected pass
        /// one control, copied passes two controls, and moved passes the target CommandBar and the
        /// control.
        /// </summary>
        public _IDockStudioEvents_CustomizeControlDeletedEventHandler
            m_CustomizeControlDeletedDelegate;

        public _IDockStudioEvents_CustomizeControlCopiedEventHandler
            m_CustomizeControlCopiedDelegate;

        public _IDockStudioEvents_CustomizeControlMovedEventHandler m_CustomizeControlMovedDelegate;

        public _IDockStudioEvents_CustomizeControlCreatedEventHandler
            m_CustomizeControlCreatedDelegate;

        /// <summary>
        /// This field serves SystemCommandClick, which passes an EventBoolean after the Command.
        /// </summary>
        public _IDockStudioEvents_SystemCommandClickEventHandler m_SystemCommandClickDelegate;

        public _IDockStudioEvents_CommandBarShowingEventHandler m_CommandBarShowingDelegate;

        public _IDockStudioEvents_CommandBarShowEventHandler m_CommandBarShowDelegate;

        public _IDockStudioEvents_DockWindowShowingEventHandler m_DockWindowShowingDelegate;

        public _IDockStudioEvents_DockWindowShowEventHandler m_DockWindowShowDelegate;

        public _IDockStudioEvents_DocumentWindowShowingEventHandler m_DocumentWindowShowingDelegate;

        public _IDockStudioEvents_DocumentWindowShowEventHandler m_DocumentWindowShowDelegate;

        /// <summary>
        /// There are scroll fields for both axes on document, dock and popup windows, six in all,
        /// each receiving only the window.
        /// </summary>
        public _IDockStudioEvents_DocumentWindowScrollVerticalEventHandler
            m_DocumentWindowScrollVerticalDelegate;

        public _IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler
            m_DocumentWindowScrollHorizontalDelegate;

        public _IDockStudioEvents_DockWindowScrollVerticalEventHandler m_DockWindowScrollVerticalDelegate;

        public _IDockStudioEvents_DockWindowScrollHorizontalEventHandler
            m_DockWindowScrollHorizontalDelegate;

        public _IDockStudioEvents_CustomizeControlSelectedEventHandler
            m_CustomizeControlSelectedDelegate;

        /// <summary>
        /// The general context click has no window argument. It receives a
        /// DockStudioHitTestConstants value in the window's place, followed by the context type and
        /// an EventBoolean.
        /// </summary>
        public _IDockStudioEvents_ContextClickEventHandler m_ContextClickDelegate;

        /// <summary>
        /// The dock window and document window context click handlers take four arguments: the
        /// window, a hit-test value, the context type and an EventBoolean.
        /// </summary>
        public _IDockStudioEvents_DockWindowContextClickEventHandler m_DockWindowContextClickDelegate;

        public _IDockStudioEvents_DocumentWindowContextClickEventHandler
            m_DocumentWindowContextClickDelegate;

        /// <summary>
        /// The hot key handler gets the Command, the HotKey and an EventBoolean.
        /// </summary>
        public _IDockStudioEvents_CommandHotKeyPressEventHandler m_CommandHotKeyPressDelegate;

        /// <summary>
        /// Enter-focus and exit-focus fields exist for dock windows and document windows, each
        /// receiving only the window.
        /// </summary>
        public _IDockStudioEvents_DockWindowEnterFocusEventHandler m_DockWindowEnterFocusDelegate;

        public _IDockStudioEvents_DockWindowExitFocusEventHandler m_DockWindowExitFocusDelegate;

        public _IDockStudioEvents_DocumentWindowEnterFocusEventHandler
            m_DocumentWindowEnterFocusDelegate;

        public _IDockStudioEvents_DocumentWindowExitFocusEventHandler
            m_DocumentWindowExitFocusDelegate;

        /// <summary>
        /// Showing a command's popup and dropping it down use separate fields, each passing only
        /// the Command.
        /// </summary>
        public _IDockStudioEvents_CommandShowPopupEventHandler m_CommandShowPopupDelegate;

        public _IDockStudioEvents_CommandDropDownEventHandler m_CommandDropDownDelegate;

        public _IDockStudioEvents_PopupWindowHidingEventHandler m_PopupWindowHidingDelegate;

        public _IDockStudioEvents_PopupWindowHideEventHandler m_PopupWindowHideDelegate;

        public _IDockStudioEvents_PopupWindowShowingEventHandler m_PopupWindowShowingDelegate;

        public _IDockStudioEvents_PopupWindowShowEventHandler m_PopupWindowShowDelegate;

        public _IDockStudioEvents_PopupWindowScrollVerticalEventHandler
            m_PopupWindowScrollVerticalDelegate;

        public _IDockStudioEvents_PopupWindowScrollHorizontalEventHandler
            m_PopupWindowScrollHorizontalDelegate;

        /// <summary>
        /// The popup window context click field has the same four-argument shape as the dock window
        /// and document window versions.
        /// </summary>
        public _IDockStudioEvents_PopupWindowContextClickEventHandler m_PopupWindowContextClickDelegate;

        /// <summary>
        /// These three fields serve the plain resize notifications, one per window kind, each
        /// passing only the window.
        /// </summary>
        public _IDockStudioEvents_DockWindowResizeEventHandler m_DockWindowResizeDelegate;

        public _IDockStudioEvents_DocumentWindowResizeEventHandler m_DocumentWindowResizeDelegate;

        public _IDockStudioEvents_PopupWindowResizeEventHandler m_PopupWindowResizeDelegate;

        /// <summary>
        /// Dock and float for dock windows pass only the DockWindow, mirroring the command bar
        /// pair.
        /// </summary>
        public _IDockStudioEvents_DockWindowDockEventHandler m_DockWindowDockDelegate;

        public _IDockStudioEvents_DockWindowFloatEventHandler m_DockWindowFloatDelegate;

        /// <summary>
        /// The constructor sets this integer to zero, and none of the handler methods in this class
        /// read or change it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// This is the first of the forwarding methods, and all the others have the same shape:
        /// test the field, then invoke it. No value is returned and nothing is logged.
        /// </summary>
        public void DockWindowCollapse(DockWindow a)
        {
            // The field is read at call time, so a handler assigned after construction is picked
            // up without re-registering anything with this object.
            if (m_DockWindowCollapseDelegate != null)
            {
                // Invoke runs every handler combined into the field, in order. An exception from a
                // handler is not caught here, so it leaves this method, and any handlers later in
                // the chain do not run.
                m_DockWindowCollapseDelegate.Invoke(a);
                // Returning right after the call means the handler's call is the last thing this
                // method does.
                return;
            }
        }

        /// <summary>
        /// The expand notification is forwarded with the same single DockWindow argument as
        /// collapse.
        /// </summary>
        public void DockWindowExpand(DockWindow a)
        {
            if (m_DockWindowExpandDelegate != null)
            {
                m_DockWindowExpandDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The CommandBar argument is passed on unchanged to the dock handler.
        /// </summary>
        public void CommandBarDock(CommandBar a)
        {
            if (m_CommandBarDockDelegate != null)
            {
                m_CommandBarDockDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The float handler receives the same kind of argument as the dock handler above.
        /// </summary>
        public void CommandBarFloat(CommandBar a)
        {
            if (m_CommandBarFloatDelegate != null)
            {
                m_CommandBarFloatDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// Both the Command and the CommandBarControl reach the handler, in the same order the
        /// interface method received them.
        /// </summary>
        public void CommandGotFocus(Command a, CommandBarControl b)
        {
            if (m_CommandGotFocusDelegate != null)
            {
                m_CommandGotFocusDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// This has the same two-argument pattern as the got-focus method, but goes to its own
        /// field.
        /// </summary>
        public void CommandLostFocus(Command a, CommandBarControl b)
        {
            if (m_CommandLostFocusDelegate != null)
            {
                m_CommandLostFocusDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// This is the only method here about hiding a command's popup, and it passes only the
        /// Command.
        /// </summary>
        public void CommandHidePopup(Command a)
        {
            if (m_CommandHidePopupDelegate != null)
            {
                m_CommandHidePopupDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The EventBoolean object is handed on as the second argument without being read or
        /// changed by this method.
        /// </summary>
        public void CommandBarDblClick(CommandBar a, EventBoolean b)
        {
            if (m_CommandBarDblClickDelegate != null)
            {
                m_CommandBarDblClickDelegate.Invoke(a, b);
                return;
            }
        }

        public void CommandDblClick(Command a, EventBoolean b)
        {
            if (m_CommandDblClickDelegate != null)
            {
                m_CommandDblClickDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The hit-test value and EventBoolean follow the window in the handler call, in the same
        /// order as in the interface method.
        /// </summary>
        public void DockWindowDblClick(DockWindow a, DockWindowHitTestConstants b,
            EventBoolean c)
        {
            if (m_DockWindowDblClickDelegate != null)
            {
                m_DockWindowDblClickDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The document window version uses DocumentWindowHitTestConstants in place of the dock
        /// window hit-test type.
        /// </summary>
        public void DocumentWindowDblClick(DocumentWindow a,
            DocumentWindowHitTestConstants b, EventBoolean c)
        {
            if (m_DocumentWindowDblClickDelegate != null)
            {
                m_DocumentWindowDblClickDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The popup version uses PopupWindowHitTestConstants, keeping the same three-argument
        /// shape.
        /// </summary>
        public void PopupWindowDblClick(PopupWindow a, PopupWindowHitTestConstants b,
            EventBoolean c)
        {
            if (m_PopupWindowDblClickDelegate != null)
            {
                m_PopupWindowDblClickDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// This has no arguments to forward, so the handler receives only the fact that the call
        /// happened.
        /// </summary>
        public void SystemColorChange()
        {
            if (m_SystemColorChangeDelegate != null)
            {
                m_SystemColorChangeDelegate.Invoke();
                return;
            }
        }

        /// <summary>
        /// This has the same shape as the color change method, but reads a different field.
        /// </summary>
        public void SystemSettingChange()
        {
            if (m_SystemSettingChangeDelegate != null)
            {
                m_SystemSettingChangeDelegate.Invoke();
                return;
            }
        }

        /// <summary>
        /// All three enumeration values go through in their original order: command, device, key
        /// state.
        /// </summary>
        public void ApplicationCommand(ApplicationCommandConstants a,
            ApplicationDeviceConstants b, ApplicationKeyStateConstants c)
        {
            if (m_ApplicationCommandDelegate != null)
            {
                m_ApplicationCommandDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The before-resize handler is called with the dock window only. Nothing here records a
        /// size to compare against the after-resize call.
        /// </summary>
        public void DockWindowBeforeResize(DockWindow a)
        {
            if (m_DockWindowBeforeResizeDelegate != null)
            {
                m_DockWindowBeforeResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The after-resize handler for dock windows is independent of the before-resize one, so
        /// either can be attached alone.
        /// </summary>
        public void DockWindowAfterResize(DockWindow a)
        {
            if (m_DockWindowAfterResizeDelegate != null)
            {
                m_DockWindowAfterResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the before-resize notification for document windows.
        /// </summary>
        public void DocumentWindowBeforeResize(DocumentWindow a)
        {
            if (m_DocumentWindowBeforeResizeDelegate != null)
            {
                m_DocumentWindowBeforeResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the after-resize notification for document windows.
        /// </summary>
        public void DocumentWindowAfterResize(DocumentWindow a)
        {
            if (m_DocumentWindowAfterResizeDelegate != null)
            {
                m_DocumentWindowAfterResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the before-resize notification for popup windows.
        /// </summary>
        public void PopupWindowBeforeResize(PopupWindow a)
        {
            if (m_PopupWindowBeforeResizeDelegate != null)
            {
                m_PopupWindowBeforeResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the after-resize notification for popup windows.
        /// </summary>
        public void PopupWindowAfterResize(PopupWindow a)
        {
            if (m_PopupWindowAfterResizeDelegate != null)
            {
                m_PopupWindowAfterResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The Command is the only argument passed on.
        /// </summary>
        public void CommandClick(Command a)
        {
            if (m_CommandClickDelegate != null)
            {
                m_CommandClickDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The -ing form passes the VisibleStateChangedConstants value and an EventBoolean. The
        /// matching hide method below passes only the state value.
        /// </summary>
        public void DockWindowHiding(DockWindow a, VisibleStateChangedConstants b,
            EventBoolean c)
        {
            if (m_DockWindowHidingDelegate != null)
            {
                m_DockWindowHidingDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The hide notification receives the window and the state value, but no EventBoolean.
        /// </summary>
        public void DockWindowHide(DockWindow a, VisibleStateChangedConstants b)
        {
            if (m_DockWindowHideDelegate != null)
            {
                m_DockWindowHideDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The client resize notification has no arguments to pass on.
        /// </summary>
        public void ClientResize()
        {
            if (m_ClientResizeDelegate != null)
            {
                m_ClientResizeDelegate.Invoke();
                return;
            }
        }

        /// <summary>
        /// This mirrors the dock window hiding method, but for document windows.
        /// </summary>
        public void DocumentWindowHiding(DocumentWindow a, VisibleStateChangedConstants b,
            EventBoolean c)
        {
            if (m_DocumentWindowHidingDelegate != null)
            {
                m_DocumentWindowHidingDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// This mirrors the dock window hide method, but for document windows.
        /// </summary>
        public void DocumentWindowHide(DocumentWindow a, VisibleStateChangedConstants b)
        {
            if (m_DocumentWindowHideDelegate != null)
            {
                m_DocumentWindowHideDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The DockWindow is the only thing passed to the activate handler.
        /// </summary>
        public void DockWindowActivate(DockWindow a)
        {
            if (m_DockWindowActivateDelegate != null)
            {
                m_DockWindowActivateDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// Deactivate goes to a separate field from activate, so a handler for one does not see the
        /// other.
        /// </summary>
        public void DockWindowDeactivate(DockWindow a)
        {
            if (m_DockWindowDeactivateDelegate != null)
            {
                m_DockWindowDeactivateDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the activate notification for document windows.
        /// </summary>
        public void DocumentWindowActivate(DocumentWindow a)
        {
            if (m_DocumentWindowActivateDelegate != null)
            {
                m_DocumentWindowActivateDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the deactivate notification for document windows.
        /// </summary>
        public void DocumentWindowDeactivate(DocumentWindow a)
        {
            if (m_DocumentWindowDeactivateDelegate != null)
            {
                m_DocumentWindowDeactivateDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The command bar hiding notification has the same three-argument form as the window
        /// hiding methods.
        /// </summary>
        public void CommandBarHiding(CommandBar a, VisibleStateChangedConstants b,
            EventBoolean c)
        {
            if (m_CommandBarHidingDelegate != null)
            {
                m_CommandBarHidingDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The command bar hide notification carries the state value without an EventBoolean.
        /// </summary>
        public void CommandBarHide(CommandBar a, VisibleStateChangedConstants b)
        {
            if (m_CommandBarHideDelegate != null)
            {
                m_CommandBarHideDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The highlight state value is forwarded as the second argument.
        /// </summary>
        public void CommandHighlight(Command a, CommandHighlightStateConstants b)
        {
            if (m_CommandHighlightDelegate != null)
            {
                m_CommandHighlightDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The EventString comes before the EventBoolean in both the interface method and the
        /// handler call.
        /// </summary>
        public void CommandChange(Command a, EventString b, EventBoolean c)
        {
            if (m_CommandChangeDelegate != null)
            {
                m_CommandChangeDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// Both EventInteger arguments pass through in their original order after the Command.
        /// </summary>
        public void CommandKeyDown(Command a, EventInteger b, EventInteger c)
        {
            if (m_CommandKeyDownDelegate != null)
            {
                m_CommandKeyDownDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// Key press carries one EventInteger, not the two that key down and key up carry.
        /// </summary>
        public void CommandKeyPress(Command a, EventInteger b)
        {
            if (m_CommandKeyPressDelegate != null)
            {
                m_CommandKeyPressDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// Key up has the same argument shape as key down, but a separate field.
        /// </summary>
        public void CommandKeyUp(Command a, EventInteger b, EventInteger c)
        {
            if (m_CommandKeyUpDelegate != null)
            {
                m_CommandKeyUpDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The single EventBoolean is the only argument for entering customize mode.
        /// </summary>
        public void CustomizeModeEnter(EventBoolean a)
        {
            if (m_CustomizeModeEnterDelegate != null)
            {
                m_CustomizeModeEnterDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// Exiting customize mode passes no arguments.
        /// </summary>
        public void CustomizeModeExit()
        {
            if (m_CustomizeModeExitDelegate != null)
            {
                m_CustomizeModeExitDelegate.Invoke();
                return;
            }
        }

        /// <summary>
        /// Drag start forwards the drag info and an EventBoolean.
        /// </summary>
        public void CustomizeDragStart(CustomizeDragInfo a, EventBoolean b)
        {
            if (m_CustomizeDragStartDelegate != null)
            {
                m_CustomizeDragStartDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The in-progress drag notification forwards only the drag info.
        /// </summary>
        public void CustomizeDrag(CustomizeDragInfo a)
        {
            if (m_CustomizeDragDelegate != null)
            {
                m_CustomizeDragDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// Drag finish has the same two-argument shape as drag start.
        /// </summary>
        public void CustomizeDragFinish(CustomizeDragInfo a, EventBoolean b)
        {
            if (m_CustomizeDragFinishDelegate != null)
            {
                m_CustomizeDragFinishDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// Cancelling a drag passes no drag info, unlike start, drag and finish.
        /// </summary>
        public void CustomizeDragCancel()
        {
            if (m_CustomizeDragCancelDelegate != null)
            {
                m_CustomizeDragCancelDelegate.Invoke();
                return;
            }
        }

        /// <summary>
        /// The context type and EventBoolean follow the CommandBar in the handler call.
        /// </summary>
        public void CommandBarContextClick(CommandBar a, ContextTypeConstants b,
            EventBoolean c)
        {
            if (m_CommandBarContextClickDelegate != null)
            {
                m_CommandBarContextClickDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// This is the same as the command bar context click, but for a Command.
        /// </summary>
        public void CommandContextClick(Command a, ContextTypeConstants b, EventBoolean c)
        {
            if (m_CommandContextClickDelegate != null)
            {
                m_CommandContextClickDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The deleted control is passed alone.
        /// </summary>
        public void CustomizeControlDeleted(CommandBarControl a)
        {
            if (m_CustomizeControlDeletedDelegate != null)
            {
                m_CustomizeControlDeletedDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// Two controls are forwarded, in the order the interface method received them.
        /// </summary>
        public void CustomizeControlCopied(CommandBarControl a, CommandBarControl b)
        {
            if (m_CustomizeControlCopiedDelegate != null)
            {
                m_CustomizeControlCopiedDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The CommandBar comes first and the control second.
        /// </summary>
        public void CustomizeControlMoved(CommandBar a, CommandBarControl b)
        {
            if (m_CustomizeControlMovedDelegate != null)
            {
                m_CustomizeControlMovedDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The created control is passed alone.
        /// </summary>
        public void CustomizeControlCreated(CommandBarControl a)
        {
            if (m_CustomizeControlCreatedDelegate != null)
            {
                m_CustomizeControlCreatedDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The system command click carries an EventBoolean that the plain command click does not.
        /// </summary>
        public void SystemCommandClick(Command a, EventBoolean b)
        {
            if (m_SystemCommandClickDelegate != null)
            {
                m_SystemCommandClickDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// This is the showing notification for command bars, with the three-argument -ing shape.
        /// </summary>
        public void CommandBarShowing(CommandBar a, VisibleStateChangedConstants b,
            EventBoolean c)
        {
            if (m_CommandBarShowingDelegate != null)
            {
                m_CommandBarShowingDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The command bar show notification carries the window and state value only.
        /// </summary>
        public void CommandBarShow(CommandBar a, VisibleStateChangedConstants b)
        {
            if (m_CommandBarShowDelegate != null)
            {
                m_CommandBarShowDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The dock window showing notification includes the EventBoolean.
        /// </summary>
        public void DockWindowShowing(DockWindow a, VisibleStateChangedConstants b,
            EventBoolean c)
        {
            if (m_DockWindowShowingDelegate != null)
            {
                m_DockWindowShowingDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The dock window show notification omits the EventBoolean.
        /// </summary>
        public void DockWindowShow(DockWindow a, VisibleStateChangedConstants b)
        {
            if (m_DockWindowShowDelegate != null)
            {
                m_DockWindowShowDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The document window showing notification includes the EventBoolean.
        /// </summary>
        public void DocumentWindowShowing(DocumentWindow a, VisibleStateChangedConstants b,
            EventBoolean c)
        {
            if (m_DocumentWindowShowingDelegate != null)
            {
                m_DocumentWindowShowingDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The document window show notification omits the EventBoolean.
        /// </summary>
        public void DocumentWindowShow(DocumentWindow a, VisibleStateChangedConstants b)
        {
            if (m_DocumentWindowShowDelegate != null)
            {
                m_DocumentWindowShowDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// This is the vertical scroll notification for document windows, passing only the window.
        /// </summary>
        public void DocumentWindowScrollVertical(DocumentWindow a)
        {
            if (m_DocumentWindowScrollVerticalDelegate != null)
            {
                m_DocumentWindowScrollVerticalDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the horizontal scroll notification for document windows.
        /// </summary>
        public void DocumentWindowScrollHorizontal(DocumentWindow a)
        {
            if (m_DocumentWindowScrollHorizontalDelegate != null)
            {
                m_DocumentWindowScrollHorizontalDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the vertical scroll notification for dock windows.
        /// </summary>
        public void DockWindowScrollVertical(DockWindow a)
        {
            if (m_DockWindowScrollVerticalDelegate != null)
            {
                m_DockWindowScrollVerticalDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the horizontal scroll notification for dock windows.
        /// </summary>
        public void DockWindowScrollHorizontal(DockWindow a)
        {
            if (m_DockWindowScrollHorizontalDelegate != null)
            {
                m_DockWindowScrollHorizontalDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// Selecting a control during customize passes that control alone.
        /// </summary>
        public void CustomizeControlSelected(CommandBarControl a)
        {
            if (m_CustomizeControlSelectedDelegate != null)
            {
                m_CustomizeControlSelectedDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The first argument is a hit-test value, not a window object.
        /// </summary>
        public void ContextClick(DockStudioHitTestConstants a, ContextTypeConstants b,
            EventBoolean c)
        {
            if (m_ContextClickDelegate != null)
            {
                m_ContextClickDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// Four arguments pass through unchanged. This is one of the three methods here with four
        /// parameters.
        /// </summary>
        public void DockWindowContextClick(DockWindow a, DockWindowHitTestConstants b,
            ContextTypeConstants c, EventBoolean d)
        {
            if (m_DockWindowContextClickDelegate != null)
            {
                m_DockWindowContextClickDelegate.Invoke(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// The document window variant of the four-argument context click.
        /// </summary>
        public void DocumentWindowContextClick(DocumentWindow a,
            DocumentWindowHitTestConstants b, ContextTypeConstants c, EventBoolean d)
        {
            if (m_DocumentWindowContextClickDelegate != null)
            {
                m_DocumentWindowContextClickDelegate.Invoke(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// The Command, HotKey and EventBoolean are forwarded in that order.
        /// </summary>
        public void CommandHotKeyPress(Command a, HotKey b, EventBoolean c)
        {
            if (m_CommandHotKeyPressDelegate != null)
            {
                m_CommandHotKeyPressDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// This is the enter-focus notification for dock windows.
        /// </summary>
        public void DockWindowEnterFocus(DockWindow a)
        {
            if (m_DockWindowEnterFocusDelegate != null)
            {
                m_DockWindowEnterFocusDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the exit-focus notification for dock windows.
        /// </summary>
        public void DockWindowExitFocus(DockWindow a)
        {
            if (m_DockWindowExitFocusDelegate != null)
            {
                m_DockWindowExitFocusDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the enter-focus notification for document windows.
        /// </summary>
        public void DocumentWindowEnterFocus(DocumentWindow a)
        {
            if (m_DocumentWindowEnterFocusDelegate != null)
            {
                m_DocumentWindowEnterFocusDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the exit-focus notification for document windows.
        /// </summary>
        public void DocumentWindowExitFocus(DocumentWindow a)
        {
            if (m_DocumentWindowExitFocusDelegate != null)
            {
                m_DocumentWindowExitFocusDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// Showing a command's popup is separate from hiding it, which the earlier CommandHidePopup
        /// method handles.
        /// </summary>
        public void CommandShowPopup(Command a)
        {
            if (m_CommandShowPopupDelegate != null)
            {
                m_CommandShowPopupDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The drop-down notification passes only the Command.
        /// </summary>
        public void CommandDropDown(Command a)
        {
            if (m_CommandDropDownDelegate != null)
            {
                m_CommandDropDownDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The popup window hiding notification includes the EventBoolean.
        /// </summary>
        public void PopupWindowHiding(PopupWindow a, VisibleStateChangedConstants b,
            EventBoolean c)
        {
            if (m_PopupWindowHidingDelegate != null)
            {
                m_PopupWindowHidingDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The popup window hide notification omits the EventBoolean.
        /// </summary>
        public void PopupWindowHide(PopupWindow a, VisibleStateChangedConstants b)
        {
            if (m_PopupWindowHideDelegate != null)
            {
                m_PopupWindowHideDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// The popup window showing notification includes the EventBoolean.
        /// </summary>
        public void PopupWindowShowing(PopupWindow a, VisibleStateChangedConstants b,
            EventBoolean c)
        {
            if (m_PopupWindowShowingDelegate != null)
            {
                m_PopupWindowShowingDelegate.Invoke(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The popup window show notification omits the EventBoolean.
        /// </summary>
        public void PopupWindowShow(PopupWindow a, VisibleStateChangedConstants b)
        {
            if (m_PopupWindowShowDelegate != null)
            {
                m_PopupWindowShowDelegate.Invoke(a, b);
                return;
            }
        }

        /// <summary>
        /// This is the vertical scroll notification for popup windows.
        /// </summary>
        public void PopupWindowScrollVertical(PopupWindow a)
        {
            if (m_PopupWindowScrollVerticalDelegate != null)
            {
                m_PopupWindowScrollVerticalDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the horizontal scroll notification for popup windows.
        /// </summary>
        public void PopupWindowScrollHorizontal(PopupWindow a)
        {
            if (m_PopupWindowScrollHorizontalDelegate != null)
            {
                m_PopupWindowScrollHorizontalDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the last of the three four-argument context click methods, using the popup
        /// hit-test type.
        /// </summary>
        public void PopupWindowContextClick(PopupWindow a, PopupWindowHitTestConstants b,
            ContextTypeConstants c, EventBoolean d)
        {
            if (m_PopupWindowContextClickDelegate != null)
            {
                m_PopupWindowContextClickDelegate.Invoke(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// The plain resize notification for dock windows is distinct from its before-resize and
        /// after-resize counterparts.
        /// </summary>
        public void DockWindowResize(DockWindow a)
        {
            if (m_DockWindowResizeDelegate != null)
            {
                m_DockWindowResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the plain resize notification for document windows.
        /// </summary>
        public void DocumentWindowResize(DocumentWindow a)
        {
            if (m_DocumentWindowResizeDelegate != null)
            {
                m_DocumentWindowResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the plain resize notification for popup windows.
        /// </summary>
        public void PopupWindowResize(PopupWindow a)
        {
            if (m_PopupWindowResizeDelegate != null)
            {
                m_PopupWindowResizeDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the dock notification for dock windows, passing only the window.
        /// </summary>
        public void DockWindowDock(DockWindow a)
        {
            if (m_DockWindowDockDelegate != null)
            {
                m_DockWindowDockDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// This is the float notification for dock windows, and the last forwarding method.
        /// </summary>
        public void DockWindowFloat(DockWindow a)
        {
            if (m_DockWindowFloatDelegate != null)
            {
                m_DockWindowFloatDelegate.Invoke(a);
                return;
            }
        }

        /// <summary>
        /// The internal constructor means only code in this assembly can create the object.
        /// </summary>
        internal _IDockStudioEvents_SinkHelper()
        {
            // C# already starts int fields at zero and delegate fields at null, so every
            // assignment in this constructor restates the default. Removing them would not change
            // how a new instance behaves.
            m_dwCookie = 0;
            m_DockWindowCollapseDelegate = null;
            m_DockWindowExpandDelegate = null;
            m_CommandBarDockDelegate = null;
            m_CommandBarFloatDelegate = null;
            m_CommandGotFocusDelegate = null;
            m_CommandLostFocusDelegate = null;
            m_CommandHidePopupDelegate = null;
            m_CommandBarDblClickDelegate = null;
            m_CommandDblClickDelegate = null;
            m_DockWindowDblClickDelegate = null;
            m_DocumentWindowDblClickDelegate = null;
            m_PopupWindowDblClickDelegate = null;
            m_SystemColorChangeDelegate = null;
            m_SystemSettingChangeDelegate = null;
            m_ApplicationCommandDelegate = null;
            m_DockWindowBeforeResizeDelegate = null;
            m_DockWindowAfterResizeDelegate = null;
            m_DocumentWindowBeforeResizeDelegate = null;
            m_DocumentWindowAfterResizeDelegate = null;
            m_PopupWindowBeforeResizeDelegate = null;
            m_PopupWindowAfterResizeDelegate = null;
            m_CommandClickDelegate = null;
            m_DockWindowHidingDelegate = null;
            m_DockWindowHideDelegate = null;
            m_ClientResizeDelegate = null;
            m_DocumentWindowHidingDelegate = null;
            m_DocumentWindowHideDelegate = null;
            m_DockWindowActivateDelegate = null;
            m_DockWindowDeactivateDelegate = null;
            m_DocumentWindowActivateDelegate = null;
            m_DocumentWindowDeactivateDelegate = null;
            m_CommandBarHidingDelegate = null;
            m_CommandBarHideDelegate = null;
            m_CommandHighlightDelegate = null;
            m_CommandChangeDelegate = null;
            m_CommandKeyDownDelegate = null;
            m_CommandKeyPressDelegate = null;
            m_CommandKeyUpDelegate = null;
            m_CustomizeModeEnterDelegate = null;
            m_CustomizeModeExitDelegate = null;
            m_CustomizeDragStartDelegate = null;
            m_CustomizeDragDelegate = null;
            m_CustomizeDragFinishDelegate = null;
            m_CustomizeDragCancelDelegate = null;
            m_CommandBarContextClickDelegate = null;
            m_CommandContextClickDelegate = null;
            m_CustomizeControlDeletedDelegate = null;
            m_CustomizeControlCopiedDelegate = null;
            m_CustomizeControlMovedDelegate = null;
            m_CustomizeControlCreatedDelegate = null;
            m_SystemCommandClickDelegate = null;
            m_CommandBarShowingDelegate = null;
            m_CommandBarShowDelegate = null;
            m_DockWindowShowingDelegate = null;
            m_DockWindowShowDelegate = null;
            m_DocumentWindowShowingDelegate = null;
            m_DocumentWindowShowDelegate = null;
            m_DocumentWindowScrollVerticalDelegate = null;
            m_DocumentWindowScrollHorizontalDelegate = null;
            m_DockWindowScrollVerticalDelegate = null;
            m_DockWindowScrollHorizontalDelegate = null;
            m_CustomizeControlSelectedDelegate = null;
            m_ContextClickDelegate = null;
            m_DockWindowContextClickDelegate = null;
            m_DocumentWindowContextClickDelegate = null;
            m_CommandHotKeyPressDelegate = null;
            m_DockWindowEnterFocusDelegate = null;
            m_DockWindowExitFocusDelegate = null;
            m_DocumentWindowEnterFocusDelegate = null;
            m_DocumentWindowExitFocusDelegate = null;
            m_CommandShowPopupDelegate = null;
            m_CommandDropDownDelegate = null;
            m_PopupWindowHidingDelegate = null;
            m_PopupWindowHideDelegate = null;
            m_PopupWindowShowingDelegate = null;
            m_PopupWindowShowDelegate = null;
            m_PopupWindowScrollVerticalDelegate = null;
            m_PopupWindowScrollHorizontalDelegate = null;
            m_PopupWindowContextClickDelegate = null;
            m_DockWindowResizeDelegate = null;
            m_DocumentWindowResizeDelegate = null;
            m_PopupWindowResizeDelegate = null;
            m_DockWindowDockDelegate = null;
            // After construction, all notifications are dropped until the holder assigns handlers
            // to the fields.
            m_DockWindowFloatDelegate = null;
        }
    }
}
