/*
 * Declares the managed view of a COM collection that creates and looks up command objects of many
 * kinds, such as tool buttons, popups, edits, combo boxes, progress items and lists. Every call
 * goes straight to the COM object through the runtime, so the interface holds no state of its own.
 * Each Add method takes string arguments as BSTR and placement arguments as VARIANT, and returns
 * the new command's COM interface. Each Get method takes a VARIANT Index and returns a typed
 * interface for an existing command. Enumeration turns the COM enumerator into a .NET IEnumerator,
 * so callers can use foreach.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace QuataRel
{
    /// <summary>
    /// The interface has no InterfaceType attribute, so the runtime treats it as dual and maps each
    /// method to a vtable slot in declaration order after the IDispatch slots; reordering,
    /// inserting or removing members shifts those slots. Late-bound callers use the DispId values
    /// instead, so those must match the type library too.
    /// </summary>
    [ComImport]
    [Guid("B3F54391-CEBF-42D2-A236-E115EDE4BC4F")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommands : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard OLE id for a collection enumerator; the custom marshaler wraps
        /// the returned IEnumVARIANT as an IEnumerator, and "new" hides the IEnumerable member so
        /// foreach binds here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// Both indexes are passed as VARIANTs, so the caller can supply any value type the COM
        /// object accepts as a command index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(4)]
        void Swap([In] [MarshalAs(UnmanagedType.Struct)] object Index1, [In] [MarshalAs(UnmanagedType.Struct)] object Index2);

        /// <summary>
        /// Omitted string arguments arrive as empty BSTRs through their default value. Omitted
        /// object arguments have no default, so C# passes Type.Missing for them on a ComImport
        /// interface, which reaches the COM side as an unset optional VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandToolButton AddToolButton(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Takes the same five arguments as AddToolButton in the same order, differing only in
        /// DispId and in the interface type returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandPopupMenu AddPopupMenu(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Same argument shape as AddToolButton; the result is marshalled as a CommandPopup
        /// interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandPopup AddPopup(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Takes a Label and a Text in place of a single Caption, so it has six arguments;
        /// positional callers must count them differently from the Caption-based Add methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandEdit AddEdit(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Label,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Text,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Same five-argument shape as AddToolButton, returning a CommandSplitPopupMenu.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandSplitPopupMenu AddSplitPopupMenu(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Shares AddEdit's six-argument layout (Name, Label, Text, Image, Category, InsertBefore).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandComboBox AddComboBox(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Label,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Text,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Has no Image argument, so the third positional argument here is Category, not Image as
        /// in AddToolButton.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandWindowList AddWindowList(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Like AddWindowList, it takes four arguments with no Image, so Category comes third.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandMRUFileList AddMRUFileList(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// The Add DispIds jump from 17 to 300 here; each id is fixed by the type library and
        /// cannot be renumbered for neatness.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(300)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandStatic AddStatic(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Same five-argument shape as AddToolButton; its paired getter uses the next DispId, 307.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(306)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandSplitCustomPopup AddSplitCustomPopup(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Same five-argument shape as AddToolButton; its paired getter uses the next DispId, 313.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(312)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandCustomPopup AddCustomPopup(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Caption,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Image,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// The Get methods from 250 to 257 follow the order of the Add methods 10 to 17; each one
        /// returns the same command already in the collection, cast to a specific interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(250)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandToolButton GetToolButton([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Index is a VARIANT, so whatever key form the COM collection accepts passes through
        /// without conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(251)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandPopupMenu GetPopupMenu([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Returns the command at Index as a CommandPopup interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(252)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandPopup GetPopup([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Returns the command at Index as a CommandEdit interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(253)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandEdit GetEdit([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Returns the command at Index as a CommandSplitPopupMenu interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(254)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandSplitPopupMenu GetSplitPopupMenu([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Returns the command at Index as a CommandComboBox interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(255)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandComboBox GetComboBox([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Returns the command at Index as a CommandWindowList interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(256)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandWindowList GetWindowList([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Returns the command at Index as a CommandMRUFileList interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(257)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandMRUFileList GetMRUFileList([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Pairs with AddStatic (300) by taking the next DispId, 301.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(301)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandStatic GetStatic([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Pairs with AddSplitCustomPopup (306) by taking the next DispId, 307.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(307)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandSplitCustomPopup GetSplitCustomPopup([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Pairs with AddCustomPopup (312) by taking the next DispId, 313.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(313)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandCustomPopup GetCustomPopup([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Min, Max and Value are plain ints with defaults, so a call such as AddProgress("p")
        /// sends Label "", Min 0, Max 100, Value 0 and Text "", with Category and InsertBefore as
        /// Type.Missing. It takes no Image argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(314)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandProgress AddProgress(
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Name,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Label,
            [In] [Optional] [DefaultParameterValue(0)] int Min,
            [In] [Optional] [DefaultParameterValue(100)] int Max,
            [In] [Optional] [DefaultParameterValue(0)] int Value,
            [In] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] string Text,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object Category,
            [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);

        /// <summary>
        /// Pairs with AddProgress (314) by taking DispId 315 and returns the same CommandProgress
        /// interface type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(315)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandProgress GetProgress([In] [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// MoveToBeforeID is optional with no default, so leaving it out passes Type.Missing rather
        /// than null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void Move([In] [MarshalAs(UnmanagedType.Struct)] object MoveID, [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object MoveToBeforeID);

        /// <summary>
        /// Returns the general Command interface rather than a typed one, unlike the Add methods.
        /// CopyName is required, and InsertBefore is optional as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Command Clone([In] [MarshalAs(UnmanagedType.Struct)] object SourceID, [In] [MarshalAs(UnmanagedType.BStr)] string CopyName, [In] [Optional] [MarshalAs(UnmanagedType.Struct)] object InsertBefore);
    }
}
