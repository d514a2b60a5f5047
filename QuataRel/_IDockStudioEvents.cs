/*
 * Declares a dispatch-only callback interface whose members report events on commands, command
 * bars, dock, document and popup windows, customize mode and system changes. Every member returns
 * void and takes only interface pointers or enumeration values. Several members come in pairs: one
 * takes an EventBoolean CancelDefault argument on top of the arguments of its partner. Because the
 * interface is IDispatch-based, a call reaches a member through its DispId number rather than
 * through its name or its position in the declaration.
 */
namespace QuataRel {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this Guid ties the declaration to an existing COM interface identity, so the
    /// Guid has to stay unchanged for calls to reach this type. InterfaceIsIDispatch routes every
    /// call through IDispatch::Invoke. The TypeLibType flags mark the interface as hidden and
    /// dispatchable.
    /// </summary>
    [ComImport]
    [Guid("63E35A04-1963-4371-BC70-009983817A43")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _IDockStudioEvents {
        
        /// <summary>
        /// DispIds run consecutively from 1 to 84, and each number rather than the method name
        /// selects the member on an IDispatch call. Renumbering a member or giving two members the
        /// same number sends calls to the wrong handler or to none.
        /// </summary>
        [DispId(1)]
        void CommandClick([In] [MarshalAs(UnmanagedType.Interface)] Command Command);
        
        /// <summary>
        /// Has the same window and Reason arguments as DockWindowHide (DispId 2 below), plus an
        /// EventBoolean CancelDefault object.
        /// </summary>
        [DispId(2)]
        void DockWindowHiding([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] VisibleStateChangedConstants Reason, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(3)]
        void DockWindowHide([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] VisibleStateChangedConstants Reason);
        
        /// <summary>
        /// Takes no arguments, so a handler gets no reference to any window and must query state on
        /// its own.
        /// </summary>
        [DispId(4)]
        void ClientResize();
        
        /// <summary>
        /// Mirrors DockWindowHiding for DocumentWindow and pairs with DocumentWindowHide (DispId 6)
        /// in the same way.
        /// </summary>
        [DispId(5)]
        void DocumentWindowHiding([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] VisibleStateChangedConstants Reason, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(6)]
        void DocumentWindowHide([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] VisibleStateChangedConstants Reason);
        
        /// <summary>
        /// DispIds 7 to 10 form two activate and deactivate pairs, each carrying only the window.
        /// </summary>
        [DispId(7)]
        void DockWindowActivate([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(8)]
        void DockWindowDeactivate([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(9)]
        void DocumentWindowActivate([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        [DispId(10)]
        void DocumentWindowDeactivate([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        /// <summary>
        /// Same shape as DockWindowHiding, applied to a CommandBar; pairs with CommandBarHide
        /// (DispId 12).
        /// </summary>
        [DispId(11)]
        void CommandBarHiding([In] [MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] VisibleStateChangedConstants Reason, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(12)]
        void CommandBarHide([In] [MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] VisibleStateChangedConstants Reason);
        
        /// <summary>
        /// The highlight state arrives as a CommandHighlightStateConstants enumeration value, not
        /// as an object.
        /// </summary>
        [DispId(13)]
        void CommandHighlight([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] CommandHighlightStateConstants HighlightState);
        
        /// <summary>
        /// Text is passed as an EventString interface pointer rather than a plain string, next to a
        /// CancelDefault object.
        /// </summary>
        [DispId(14)]
        void CommandChange([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [MarshalAs(UnmanagedType.Interface)] EventString Text, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        /// <summary>
        /// KeyCode and Shift carry both [In] and [Out], marking them as data that flows both ways,
        /// while Command is [In] only.
        /// </summary>
        [DispId(15)]
        void CommandKeyDown([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [Out] [MarshalAs(UnmanagedType.Interface)] EventInteger KeyCode, [In] [Out] [MarshalAs(UnmanagedType.Interface)] EventInteger Shift);
        
        /// <summary>
        /// Takes a single two-way EventInteger for the key value instead of the KeyCode and Shift
        /// pair.
        /// </summary>
        [DispId(16)]
        void CommandKeyPress([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [Out] [MarshalAs(UnmanagedType.Interface)] EventInteger KeyAscii);
        
        /// <summary>
        /// Has the same signature as CommandKeyDown (DispId 15).
        /// </summary>
        [DispId(17)]
        void CommandKeyUp([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [Out] [MarshalAs(UnmanagedType.Interface)] EventInteger KeyCode, [In] [Out] [MarshalAs(UnmanagedType.Interface)] EventInteger Shift);
        
        /// <summary>
        /// Takes only a CancelDefault object. The matching CustomizeModeExit (DispId 19) takes
        /// nothing.
        /// </summary>
        [DispId(18)]
        void CustomizeModeEnter([In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(19)]
        void CustomizeModeExit();
        
        /// <summary>
        /// DispIds 20 to 23 share one CustomizeDragInfo type across a drag. Only the start and
        /// finish members take CancelDefault, and the cancel member takes no arguments.
        /// </summary>
        [DispId(20)]
        void CustomizeDragStart([In] [MarshalAs(UnmanagedType.Interface)] CustomizeDragInfo DragInfo, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(21)]
        void CustomizeDrag([In] [MarshalAs(UnmanagedType.Interface)] CustomizeDragInfo DragInfo);
        
        [DispId(22)]
        void CustomizeDragFinish([In] [MarshalAs(UnmanagedType.Interface)] CustomizeDragInfo DragInfo, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(23)]
        void CustomizeDragCancel();
        
        /// <summary>
        /// The context type is a ContextTypeConstants value, the same enumeration used by the other
        /// context-click members.
        /// </summary>
        [DispId(24)]
        void CommandBarContextClick([In] [MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] ContextTypeConstants ContextType, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(25)]
        void CommandContextClick([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] ContextTypeConstants ContextType, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        /// <summary>
        /// DispIds 26 to 29 and 41 report customize-mode changes to individual CommandBarControl
        /// objects.
        /// </summary>
        [DispId(26)]
        void CustomizeControlDeleted([In] [MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);
        
        [DispId(27)]
        void CustomizeControlCopied([In] [MarshalAs(UnmanagedType.Interface)] CommandBarControl SourceControl, [In] [MarshalAs(UnmanagedType.Interface)] CommandBarControl NewControl);
        
        /// <summary>
        /// Passes the command bar the control was moved from together with the control itself.
        /// </summary>
        [DispId(28)]
        void CustomizeControlMoved([In] [MarshalAs(UnmanagedType.Interface)] CommandBar OriginalCommandBar, [In] [MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);
        
        [DispId(29)]
        void CustomizeControlCreated([In] [MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);
        
        /// <summary>
        /// Unlike CommandClick (DispId 1), this member also takes a CancelDefault object.
        /// </summary>
        [DispId(30)]
        void SystemCommandClick([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        /// <summary>
        /// DispIds 31 to 36 repeat the showing and show pattern for command bars, dock windows and
        /// document windows, with Reason and CancelDefault arranged as in the hiding members.
        /// </summary>
        [DispId(31)]
        void CommandBarShowing([In] [MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] VisibleStateChangedConstants Reason, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(32)]
        void CommandBarShow([In] [MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] VisibleStateChangedConstants Reason);
        
        [DispId(33)]
        void DockWindowShowing([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] VisibleStateChangedConstants Reason, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(34)]
        void DockWindowShow([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] VisibleStateChangedConstants Reason);
        
        [DispId(35)]
        void DocumentWindowShowing([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] VisibleStateChangedConstants Reason, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(36)]
        void DocumentWindowShow([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] VisibleStateChangedConstants Reason);
        
        /// <summary>
        /// DispIds 37 to 40 give separate vertical and horizontal scroll members, each carrying
        /// only the window.
        /// </summary>
        [DispId(37)]
        void DocumentWindowScrollVertical([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        [DispId(38)]
        void DocumentWindowScrollHorizontal([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        [DispId(39)]
        void DockWindowScrollVertical([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(40)]
        void DockWindowScrollHorizontal([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(41)]
        void CustomizeControlSelected([In] [MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);
        
        /// <summary>
        /// Takes no window argument; the hit location arrives as a DockStudioHitTestConstants
        /// value.
        /// </summary>
        [DispId(42)]
        void ContextClick([In] DockStudioHitTestConstants Hit, [In] ContextTypeConstants ContextType, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        /// <summary>
        /// Adds a DockWindowHitTestConstants value to the ContextClick arguments, and
        /// DocumentWindowContextClick (DispId 44) does the same with its own hit-test enumeration.
        /// </summary>
        [DispId(43)]
        void DockWindowContextClick([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] DockWindowHitTestConstants Hit, [In] ContextTypeConstants ContextType, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(44)]
        void DocumentWindowContextClick([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] DocumentWindowHitTestConstants Hit, [In] ContextTypeConstants ContextType, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        /// <summary>
        /// Passes both the Command and the HotKey object, so a handler can tell which key
        /// combination was used.
        /// </summary>
        [DispId(45)]
        void CommandHotKeyPress([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [MarshalAs(UnmanagedType.Interface)] HotKey HotKey, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        /// <summary>
        /// DispIds 46 to 49 form enter and exit focus pairs for dock and document windows.
        /// </summary>
        [DispId(46)]
        void DockWindowEnterFocus([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(47)]
        void DockWindowExitFocus([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(48)]
        void DocumentWindowEnterFocus([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        [DispId(49)]
        void DocumentWindowExitFocus([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        /// <summary>
        /// CommandShowPopup and CommandDropDown (DispId 51) carry only the Command. The related
        /// CommandHidePopup sits apart at DispId 70.
        /// </summary>
        [DispId(50)]
        void CommandShowPopup([In] [MarshalAs(UnmanagedType.Interface)] Command Command);
        
        [DispId(51)]
        void CommandDropDown([In] [MarshalAs(UnmanagedType.Interface)] Command Command);
        
        /// <summary>
        /// DispIds 52 to 58 apply the hiding, showing, scroll and context-click patterns to
        /// PopupWindow with its own hit-test enumeration.
        /// </summary>
        [DispId(52)]
        void PopupWindowHiding([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] VisibleStateChangedConstants Reason, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(53)]
        void PopupWindowHide([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] VisibleStateChangedConstants Reason);
        
        [DispId(54)]
        void PopupWindowShowing([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] VisibleStateChangedConstants Reason, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(55)]
        void PopupWindowShow([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] VisibleStateChangedConstants Reason);
        
        [DispId(56)]
        void PopupWindowScrollVertical([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow);
        
        [DispId(57)]
        void PopupWindowScrollHorizontal([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow);
        
        [DispId(58)]
        void PopupWindowContextClick([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] PopupWindowHitTestConstants Hit, [In] ContextTypeConstants ContextType, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        /// <summary>
        /// DispIds 59 to 61 are single resize members. The before and after variants at DispIds 79
        /// to 84 are separate members, so both kinds keep their own numbers.
        /// </summary>
        [DispId(59)]
        void DockWindowResize([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(60)]
        void DocumentWindowResize([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        [DispId(61)]
        void PopupWindowResize([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow);
        
        /// <summary>
        /// DispIds 62 to 65 report dock, float, collapse and expand changes on a DockWindow with no
        /// extra arguments.
        /// </summary>
        [DispId(62)]
        void DockWindowDock([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(63)]
        void DockWindowFloat([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(64)]
        void DockWindowCollapse([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(65)]
        void DockWindowExpand([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        /// <summary>
        /// CommandBarDock and CommandBarFloat (DispId 67) mirror the dock window pair for command
        /// bars.
        /// </summary>
        [DispId(66)]
        void CommandBarDock([In] [MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar);
        
        [DispId(67)]
        void CommandBarFloat([In] [MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar);
        
        /// <summary>
        /// Both focus members pass the Command and the specific CommandBarControl, since one
        /// command can be represented by more than one control.
        /// </summary>
        [DispId(68)]
        void CommandGotFocus([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);
        
        [DispId(69)]
        void CommandLostFocus([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);
        
        [DispId(70)]
        void CommandHidePopup([In] [MarshalAs(UnmanagedType.Interface)] Command Command);
        
        /// <summary>
        /// DispIds 71 to 75 are double-click members. Each takes CancelDefault, and the window
        /// variants also take a hit-test value.
        /// </summary>
        [DispId(71)]
        void CommandBarDblClick([In] [MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(72)]
        void CommandDblClick([In] [MarshalAs(UnmanagedType.Interface)] Command Command, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(73)]
        void DockWindowDblClick([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] DockWindowHitTestConstants Hit, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(74)]
        void DocumentWindowDblClick([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] DocumentWindowHitTestConstants Hit, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        [DispId(75)]
        void PopupWindowDblClick([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] PopupWindowHitTestConstants Hit, [In] [MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
        
        /// <summary>
        /// SystemColorChange and SystemSettingChange (DispId 77) take no arguments.
        /// </summary>
        [DispId(76)]
        void SystemColorChange();
        
        [DispId(77)]
        void SystemSettingChange();
        
        /// <summary>
        /// The only member whose arguments are all enumerations: the application command, the input
        /// device and the key state.
        /// </summary>
        [DispId(78)]
        void ApplicationCommand([In] ApplicationCommandConstants AppCommand, [In] ApplicationDeviceConstants Device, [In] ApplicationKeyStateConstants KeyState);
        
        /// <summary>
        /// Before and after resize members for dock, document and popup windows continue through
        /// DispId 84, the highest number in the interface.
        /// </summary>
        [DispId(79)]
        void DockWindowBeforeResize([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(80)]
        void DockWindowAfterResize([In] [MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);
        
        [DispId(81)]
        void DocumentWindowBeforeResize([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        [DispId(82)]
        void DocumentWindowAfterResize([In] [MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);
        
        [DispId(83)]
        void PopupWindowBeforeResize([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow);
        
        [DispId(84)]
        void PopupWindowAfterResize([In] [MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow);
    }
}
