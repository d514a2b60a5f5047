/*
 * Wraps a COM scroll-information object whose SetScrollInfo sends up to six VARIANT values to the
 * COM server in one call.
 */
namespace QuataRel
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), Guid("5D8D009D-D213-4D26-AAB4-E3E595A4B4CD"), DefaultMember("_Default"), ComImport]
    public class ScrollInfoClass : IScrollInfo, ScrollInfo
    {
        /// <summary>
        /// Every argument is optional, and an omitted one is sent as a missing-argument VARIANT. So
        /// a caller can set only Position by naming that argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void SetScrollInfo([In, Optional, MarshalAs(UnmanagedType.Struct)] object Min, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Max, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Page, [In, Optional, MarshalAs(UnmanagedType.Struct)] object SmallChange, [In, Optional, MarshalAs(UnmanagedType.Struct)] object LargeChange, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Position);
    }
}
