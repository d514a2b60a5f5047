/*
 * Declares managed proxies for COM classes in a type library, so .NET code can create and drive
 * command bar collections, combo boxes, custom popups, edit boxes, list items and their
 * collections, MRU file lists, and the enums those calls take. Each class carries
 * ComImportAttribute and a Guid, so `new` asks COM to create the object with that class id. Each
 * extern InternalCall method has no managed body; the runtime forwards the call to the COM object,
 * and MarshalAs decides how strings, VARIANTs and interface pointers cross. Classes that list
 * ComSourceInterfaces also raise COM events through the named event interface.
 */
namespace QuataRel {
    
    #region Classes

    /// <summary>
    /// Wraps the COM command bar collection. It implements System.Collections.IEnumerable, so
    /// foreach works, and every item comes from GetEnumerator below. With ClassInterfaceType.None,
    /// no extra class interface is generated, so callers reach the object only through the
    /// interfaces it implements.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("CD9DCD2C-FE79-40F7-987A-C60C7811B3BC")]
    public class CommandBarsClass : ICommandBars, CommandBars, System.Collections.IEnumerable {
        
        /// <summary>
        /// DispId -4 is the standard COM DISPID_NEWENUM. The runtime fetches the object's
        /// IEnumVARIANT, and EnumeratorToEnumVariantMarshaler wraps it as an IEnumerator, so
        /// foreach yields each item typed as object and callers must cast it. The marshaler is
        /// named by full assembly identity, so that assembly must load at runtime or enumeration
        /// fails. FHidden only hides the member from type browsers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Both indexes travel as VARIANTs because they are typed object with UnmanagedType.Struct.
        /// The managed side checks neither their type nor their range; the COM object decides how
        /// to read an int or a string and what to do with a bad one. Compare
        /// CommandListItemsClass.Swap, which accepts only ints.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void Swap([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index2);
        
        /// <summary>
        /// All three arguments are optional. If omitted, Name is sent as "" and Visible as false.
        /// InsertBefore has no default value, so when C# leaves it out it passes Type.Missing,
        /// which marshals as a "parameter not found" VARIANT. For example, AddToolBar() sends "",
        /// false and a missing InsertBefore. The new bar comes back as an interface pointer typed
        /// CommandBarToolBar.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(200)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarToolBar AddToolBar([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool Visible, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object InsertBefore);
        
        /// <summary>
        /// Has the same argument shape and omission rules as AddToolBar: Name "", Visible false,
        /// InsertBefore missing. It differs only in its dispatch id and in returning a
        /// CommandBarMenuBar, so the three Add methods must keep their distinct DispIds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(201)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarMenuBar AddMenuBar([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool Visible, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object InsertBefore);
        
        /// <summary>
        /// Looks up an existing bar by a key passed as a VARIANT and returns it as a
        /// CommandBarToolBar interface. The lookup and its failure behaviour happen on the COM
        /// side; nothing is validated here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(250)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarToolBar GetToolBar([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Menu bar counterpart of GetToolBar. It passes the key as a VARIANT and returns the
        /// result as a CommandBarMenuBar interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(251)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarMenuBar GetMenuBar([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Status bar counterpart of AddToolBar, with the same defaults: AddStatusBar() sends "",
        /// false and a missing InsertBefore.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarStatusBar AddStatusBar([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool Visible, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object InsertBefore);
        
        /// <summary>
        /// Reads a status bar by a VARIANT key and returns it as a CommandBarStatusBar interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarStatusBar GetStatusBar([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Getter of a COM property that takes a parameter. C# cannot declare parameterized
        /// properties, so SpecialName marks this as an accessor and callers invoke it as a method,
        /// e.g. get_DefaultDockSiteStyle(dockSite). The DockSite enum value selects which style
        /// object is returned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(25)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarDockSiteStyle get_DefaultDockSiteStyle([System.Runtime.InteropServices.InAttribute()] CommandBarDockSiteConstants DockSite);
        
        /// <summary>
        /// MoveID is required and MoveToBeforeID is optional with no default. Calling Move(id)
        /// therefore sends a missing VARIANT as the second argument, and the COM object decides
        /// where the bar goes in that case.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void Move([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object MoveID, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object MoveToBeforeID);
        
        /// <summary>
        /// SourceID and CopyName are required; InsertBefore follows the same missing-VARIANT rule
        /// as in the Add methods. The result is typed as the base CommandBar interface, so callers
        /// needing a toolbar, menu bar or status bar must cast it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBar Clone([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object SourceID, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CopyName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object InsertBefore);
        
        /// <summary>
        /// Uses C# default-parameter syntax, which emits Optional plus a DefaultParameterValue.
        /// Align() therefore sends dsxpCommandBarDockSiteDefault, and the enum travels as its
        /// integer value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern void Align([System.Runtime.InteropServices.InAttribute()] CommandBarDockSiteConstants DockSite = CommandBarDockSiteConstants.dsxpCommandBarDockSiteDefault);
    }
    
    /// <summary>
    /// DefaultMemberAttribute names "_Default" as the member used for default-member access through
    /// reflection and late binding. The ComSourceInterfaces string holds event interface names
    /// separated and ended by null characters. The runtime reads it to link handlers attached
    /// through _ICommandComboBoxEvents_Event to the COM object's connection point.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("QuataRel._ICommandComboBoxEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("14E6450D-982B-44C3-9076-34F41FEDAEFA")]
    public class CommandComboBoxClass : ICommandComboBox, CommandComboBox, _ICommandComboBoxEvents_Event {
        
        /// <summary>
        /// Dispatch id -801 is shared by Delete on the combo box, custom popup, edit and MRU list
        /// classes. CommandListItemClass.Delete uses 2 instead, so ids must not be copied between
        /// classes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        public virtual extern void Delete();
        
        /// <summary>
        /// The two floats are passed by value to the COM object as popup coordinates. Nothing here
        /// checks them or defines their units.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void ShowDescriptionPopup([System.Runtime.InteropServices.InAttribute()] float X, [System.Runtime.InteropServices.InAttribute()] float Y);
        
        /// <summary>
        /// FHidden keeps this out of type browsers. Flags goes through unchanged as a 32-bit int.
        /// The same id 99 appears on each control class here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(99)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void _Reserved01([System.Runtime.InteropServices.InAttribute()] int Flags);
        
        /// <summary>
        /// Copies the control onto the given CommandBar, which is passed as an interface pointer.
        /// If BeforeIndex is omitted, -1 is sent. The copy comes back as the base CommandBarControl
        /// interface, and callers cast it to the concrete control type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(98)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarControl _CopyTo([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CommandBar CommandBar, [System.Runtime.InteropServices.InAttribute()] int BeforeIndex = -1);
    }
    
    /// <summary>
    /// Unlike the combo, edit and MRU classes, this one declares no DefaultMemberAttribute. Besides
    /// the shared control members, it adds ShowPopup and three sizes of image, each read and
    /// written per image state.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("QuataRel._ICommandCustomPopupEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("E70827A1-72F1-4B9E-A195-AD903230601C")]
    public class CommandCustomPopupClass : ICommandCustomPopup, CommandCustomPopup, _ICommandCustomPopupEvents_Event {
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        public virtual extern void Delete();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void ShowDescriptionPopup([System.Runtime.InteropServices.InAttribute()] float X, [System.Runtime.InteropServices.InAttribute()] float Y);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(99)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void _Reserved01([System.Runtime.InteropServices.InAttribute()] int Flags);
        
        /// <summary>
        /// Same contract as _CopyTo on the other control classes: an omitted BeforeIndex becomes
        /// -1, and a CommandBarControl is returned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(98)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarControl _CopyTo([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CommandBar CommandBar, [System.Runtime.InteropServices.InAttribute()] int BeforeIndex = -1);
        
        /// <summary>
        /// X and Y are both optional VARIANTs with no default. ShowPopup() sends two missing
        /// VARIANTs, and ShowPopup(x) sends only X, leaving Y missing. Where the popup then appears
        /// is decided by the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(103)]
        public virtual extern void ShowPopup([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object X, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Y);
        
        /// <summary>
        /// Reads the Image property for one image state; Index picks the slot and defaults to
        /// dsxpCommandImageIndexNormal (0). The getter and set_Image share DispId 13, which makes
        /// them the get and put halves of one COM property.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern Image get_Image([System.Runtime.InteropServices.InAttribute()] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        
        /// <summary>
        /// Following the COM property-put order, the value comes last and the index first. Because
        /// the optional Index comes before the required ppVal, a caller who wants the default must
        /// name the value, e.g. set_Image(ppVal: img), which sends Index 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual extern void set_Image([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Image ppVal);
        
        /// <summary>
        /// Returns the property as a BSTR, converted to a managed string. FNonBrowsable hides it
        /// from property browsers but it can still be called. It pairs with set_MediumImageID under
        /// DispId 16.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string get_MediumImageID([System.Runtime.InteropServices.InAttribute()] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        
        /// <summary>
        /// Setter for DispId 16. The string is marshaled as a BSTR, and an omitted Index means
        /// dsxpCommandImageIndexNormal, passed by naming pVal.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
        public virtual extern void set_MediumImageID([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string pVal);
        
        /// <summary>
        /// Reads the medium Image object for one state under DispId 15. This is a separate COM
        /// property from the string one under DispId 16, so setting one is not shown to change the
        /// other.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern Image get_MediumImage([System.Runtime.InteropServices.InAttribute()] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        
        /// <summary>
        /// Put half of DispId 15. The Image travels as an interface pointer, and Index defaults to
        /// the normal state as in set_Image.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void set_MediumImage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Image ppVal);
        
        /// <summary>
        /// String getter for DispId 18 with the same BSTR and FNonBrowsable treatment as
        /// get_MediumImageID, but for the large image slot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string get_LargeImageID([System.Runtime.InteropServices.InAttribute()] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        
        /// <summary>
        /// Put half of DispId 18. Index is optional and comes before the required pVal, as in the
        /// other setters.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
        public virtual extern void set_LargeImageID([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string pVal);
        
        /// <summary>
        /// Reads the large Image object for one state under DispId 17; Index defaults to 0, the
        /// normal state.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern Image get_LargeImage([System.Runtime.InteropServices.InAttribute()] CommandImageIndexConstants Index = CommandImageIndexConstants.dsxpCommandImageIndexNormal);
        
        /// <summary>
        /// Put half of DispId 17. Because the get and set share that id, changing either DispId
        /// would split the property.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void set_LargeImage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(CommandImageIndexConstants.dsxpCommandImageIndexNormal)] CommandImageIndexConstants Index, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Image ppVal);
    }
    
    /// <summary>
    /// Has the same member set and attribute pattern as CommandComboBoxClass. Its events come from
    /// _ICommandEditEvents through _ICommandEditEvents_Event.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("QuataRel._ICommandEditEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("16D5A27F-A755-4A6A-8D65-6E761AE25D03")]
    public class CommandEditClass : ICommandEdit, CommandEdit, _ICommandEditEvents_Event {
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        public virtual extern void Delete();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void ShowDescriptionPopup([System.Runtime.InteropServices.InAttribute()] float X, [System.Runtime.InteropServices.InAttribute()] float Y);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(99)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void _Reserved01([System.Runtime.InteropServices.InAttribute()] int Flags);
        
        /// <summary>
        /// An omitted BeforeIndex becomes -1, and the copy is returned as a CommandBarControl
        /// interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(98)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarControl _CopyTo([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CommandBar CommandBar, [System.Runtime.InteropServices.InAttribute()] int BeforeIndex = -1);
    }
    
    /// <summary>
    /// DefaultMemberAttribute names Caption, so default-member access on this item resolves to its
    /// Caption rather than to a _Default member. No event source interface is declared.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Reflection.DefaultMemberAttribute("Caption")]
    [System.Runtime.InteropServices.GuidAttribute("73535BF6-6183-45A6-AC31-1712AE289F62")]
    public class CommandListItemClass : ICommandListItem, CommandListItem {
        
        /// <summary>
        /// Uses dispatch id 2, not the -801 used by Delete on the control classes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void Delete();
    }
    
    /// <summary>
    /// Wraps the list item collection. foreach goes through GetEnumerator, and each item must be
    /// cast from object.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("5082DDA1-4967-494C-BBAE-835B6D286EF5")]
    public class CommandListItemsClass : ICommandListItems, CommandListItems, System.Collections.IEnumerable {
        
        /// <summary>
        /// DISPID_NEWENUM again: the runtime wraps the COM IEnumVARIANT in an IEnumerator through
        /// the custom marshaler, as in CommandBarsClass.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Takes plain ints rather than VARIANTs, so only numeric positions can be passed. Whether
        /// they count from 0 or 1, and how out-of-range values are handled, is up to the COM
        /// object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void Swap([System.Runtime.InteropServices.InAttribute()] int Index1, [System.Runtime.InteropServices.InAttribute()] int Index2);
        
        /// <summary>
        /// Both criteria are optional VARIANTs with no default. Exists(Caption: "x") sends the
        /// caption plus a missing Value, and Exists() sends two missing VARIANTs. The bool result
        /// is marshaled from the COM return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern bool Exists([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Caption, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Value);
        
        /// <summary>
        /// Dispatch id 11 empties the collection on the COM side. Interface pointers to items
        /// already held by callers stay as they are on the managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual extern void Clear();
        
        /// <summary>
        /// If omitted, Caption and Value are sent as "", Image as a missing VARIANT, and
        /// BeforeIndex as -1. For example, AddItem("Open") sends "Open", "", missing, -1. The new
        /// item is returned as a CommandListItem interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandListItem AddItem([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Caption, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Image, [System.Runtime.InteropServices.InAttribute()] int BeforeIndex = -1);
    }
    
    /// <summary>
    /// Has the same control pattern as the combo and edit classes, with default member _Default and
    /// events from _ICommandMRUFileListEvents attached through _ICommandMRUFileListEvents_Event.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("QuataRel._ICommandMRUFileListEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("51CFB277-78E5-48AE-9BE4-FBBF33BB5BFA")]
    public class CommandMRUFileListClass : ICommandMRUFileList, CommandMRUFileList, _ICommandMRUFileListEvents_Event {
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        public virtual extern void Delete();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void ShowDescriptionPopup([System.Runtime.InteropServices.InAttribute()] float X, [System.Runtime.InteropServices.InAttribute()] float Y);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(99)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void _Reserved01([System.Runtime.InteropServices.InAttribute()] int Flags);
        
        /// <summary>
        /// Same as the other _CopyTo members: BeforeIndex -1 when omitted, and a base
        /// CommandBarControl returned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(98)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CommandBarControl _CopyTo([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CommandBar CommandBar, [System.Runtime.InteropServices.InAttribute()] int BeforeIndex = -1);
    }
    #endregion
    
    #region Enumerations
    
    /// <summary>
    /// The Guid gives the enum its type library identity. The values cross to COM as plain ints, so
    /// the numbers must stay as declared.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("4A50F134-A58A-49F5-8488-41FFAF7CDA8C")]
    public enum CommandCaptionStyleConstants {
        
        /// <summary>
        /// This is the only negative member. A zero-initialized field or
        /// default(CommandCaptionStyleConstants) holds dsxpCommandCaptionStyleDefault, not Inherit,
        /// so Inherit must be set explicitly.
        /// </summary>
        dsxpCommandCaptionStyleInherit = -1,
        
        dsxpCommandCaptionStyleDefault = 0,
        
        dsxpCommandCaptionStyleCaptionOnly = 1,
        
        dsxpCommandCaptionStyleCaptionOnlyInMenus = 2,
        
        /// <summary>
        /// Highest defined value. Casting a larger int to this enum still compiles, and the COM
        /// object decides how it is handled.
        /// </summary>
        dsxpCommandCaptionStyleCaptionAndImage = 3,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("EF2CC619-F49F-4C8E-8793-D90BAB097243")]
    public enum CommandComboBoxDropDownStyleConstants {
        
        /// <summary>
        /// -1 again sits outside the 0-based range, so the zero default of a new variable is
        /// ImageAndText.
        /// </summary>
        dsxpCommandComboBoxDropDownStyleInherit = -1,
        
        dsxpCommandComboBoxDropDownStyleImageAndText = 0,
        
        dsxpCommandComboBoxDropDownStyleTextOnly = 1,
        
        dsxpCommandComboBoxDropDownStyleImageOnly = 2,
    }
    
    /// <summary>
    /// Has only two states, 0 and 1, with Normal as the zero default.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("5BBF0749-9CB0-4800-89AD-78E3403D88A4")]
    public enum CommandHighlightStateConstants {
        
        dsxpCommandHighlightStateNormal = 0,
        
        dsxpCommandHighlightStateHot = 1,
    }
    
    /// <summary>
    /// Supplies the Index for the image accessors on CommandCustomPopupClass, where omitted indexes
    /// become dsxpCommandImageIndexNormal, the 0 member.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("E163689A-38E8-42D4-BF83-9A9F64A3F0B2")]
    public enum CommandImageIndexConstants {
        
        /// <summary>
        /// Zero, so it is both the C# default value of the enum and the DefaultParameterValue used
        /// by every image getter and setter above.
        /// </summary>
        dsxpCommandImageIndexNormal = 0,
        
        dsxpCommandImageIndexHighlight = 1,
        
        dsxpCommandImageIndexPressed = 2,
        
        dsxpCommandImageIndexDisabled = 3,
        
        /// <summary>
        /// Highest image index, 4. The five members run 0 to 4 with no gaps.
        /// </summary>
        dsxpCommandImageIndexLowColor = 4,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("97637CFA-4E72-4B78-AC2F-BD3CF559BA3E")]
    public enum CommandLabelStyleConstants {
        
        /// <summary>
        /// Follows the same pattern of -1 for Inherit and 0 for the zero-initialized state, here
        /// dsxpCommandLabelStyleNone.
        /// </summary>
        dsxpCommandLabelStyleInherit = -1,
        
        dsxpCommandLabelStyleNone = 0,
        
        dsxpCommandLabelStyleLabel = 1,
    }
    
    /// <summary>
    /// Its values run from -1 to 5 with no gaps, and a zero-initialized variable holds
    /// dsxpCommandPopupAnimationStyleNone.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("8A0A2C76-FE12-42EC-A6ED-22560913F4D1")]
    public enum CommandPopupAnimationStyleConstants {
        
        dsxpCommandPopupAnimationStyleInherit = -1,
        
        dsxpCommandPopupAnimationStyleNone = 0,
        
        dsxpCommandPopupAnimationStyleSystemDefault = 1,
        
        dsxpCommandPopupAnimationStyleRandom = 2,
        
        dsxpCommandPopupAnimationStyleUnfold = 3,
        
        dsxpCommandPopupAnimationStyleSlide = 4,
        
        /// <summary>
        /// Highest value, 5. Values outside -1 to 5 compile through a cast but are not among the
        /// declared members.
        /// </summary>
        dsxpCommandPopupAnimationStyleFade = 5,
    }
    #endregion
}
