/*
 * Gives early-bound COM access to a native list-items collection: the runtime forwards every call
 * to the object behind the interface Guid, so no method has a managed body. Because the interface
 * extends IEnumerable and marshals its enumerator, a foreach over an instance walks the native
 * items.
 */
namespace QuataRel
{
    using System;
    using System.Collections;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    [ComImport, Guid("533A3BDB-0104-4701-96BB-5FB42F2BC1D2"), TypeLibType((short) 0x10d0)]
    public interface ICommandListItems : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enum id; the custom marshaler wraps the enumerator the
        /// native object returns so managed code can use it as an IEnumerator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-4), TypeLibFunc((short) 0x40)][return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40), DispId(3)]
        void Swap([In] int Index1, [In] int Index2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40), DispId(4)]
        bool Exists([Optional, In, MarshalAs(UnmanagedType.Struct)] object Caption, [In, MarshalAs(UnmanagedType.Struct), Optional] object Value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)]
        void Clear();
        /// <summary>
        /// When a caller omits the optional arguments, Caption and Value go as empty BSTRs and
        /// BeforeIndex goes as -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)][DispId(10)]
        CommandListItem AddItem([In, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr), Optional] string Caption, [Optional, In, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Value, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In] int BeforeIndex = -1);
    }
}
