/*
 * Wraps a COM collection of popup windows in which forms are added, fetched, moved, swapped and
 * cloned. Each item is named by a VARIANT argument, and foreach works through GetEnumerator.
 */
namespace QuataRel
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), ComImport, Guid("257343E4-5339-4EE2-A79D-944F76AB47F3")]
    public class PopupWindowsClass : IPopupWindows, PopupWindows, IEnumerable
    {
        /// <summary>
        /// Dispatch ID -4 is the standard new-enumerator slot. The custom marshaler turns the
        /// returned IEnumVARIANT into an IEnumerator, so the collection works with foreach.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void Swap([In, MarshalAs(UnmanagedType.Struct)] object Index1, [In, MarshalAs(UnmanagedType.Struct)] object Index2);
        /// <summary>
        /// All three arguments are optional: Name defaults to an empty string. If Form or
        /// InsertBefore is omitted, a missing-argument VARIANT is sent in its place.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PopupWindowForm AddForm([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, IDispatchConstant, MarshalAs(UnmanagedType.IDispatch)] object Form, [In, Optional, MarshalAs(UnmanagedType.Struct)] object InsertBefore);
        /// <summary>
        /// Index is a VARIANT, so any value the COM server accepts as an identifier can be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PopupWindowForm GetForm([In, MarshalAs(UnmanagedType.Struct)] object Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void Move([In, MarshalAs(UnmanagedType.Struct)] object MoveID, [In, Optional, MarshalAs(UnmanagedType.Struct)] object MoveToBeforeID);
        /// <summary>
        /// Returns the copy through the PopupWindow interface, not as a PopupWindowForm.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(11)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PopupWindow Clone([In, MarshalAs(UnmanagedType.Struct)] object SourceID, [In, MarshalAs(UnmanagedType.BStr)] string CopyName, [In, Optional, MarshalAs(UnmanagedType.Struct)] object InsertBefore);
    }
}
