/*
 * Lets .NET code save and restore a layout through a COM object, to and from a file, a string, a
 * VARIANT-wrapped value or a module resource. Every member is an extern runtime call forwarded to
 * the COM server, so no logic runs in managed code. The save and load members take matching
 * element, style and behaviour masks. Every mask parameter defaults to 0, and every format
 * parameter defaults to binary.
 */
namespace QuataRel
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes new LayoutClass() create the COM coclass with that CLSID.
    /// ClassInterfaceType.None means no class interface is generated, so the members are reached
    /// through the implemented interfaces.
    /// </summary>
    [Guid("AC77EDDF-9B7D-4BFB-B3AD-DC1E2144AB98"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class LayoutClass : ILayout, Layout
    {
        /// <summary>
        /// A C# caller may pass only Filename, which gives a binary save with all three masks at 0.
        /// The DispId fixes the dispatch ID that late-bound callers use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void SaveToFile([In, MarshalAs(UnmanagedType.BStr)] string Filename, [In] LayoutFormatConstants Format = LayoutFormatConstants.dsxpLayoutFormatBinary, [In] LayoutElementConstants ElementsToSave = LayoutElementConstants.dsxpLayoutElementDefault, [In] LayoutElementStyleConstants StylesToSave = LayoutElementStyleConstants.dsxpLayoutElementStyleDefault, [In] LayoutElementBehaviourConstants BehavioursToSave = LayoutElementBehaviourConstants.dsxpLayoutElementBehaviourDefault);
        /// <summary>
        /// Takes its parameters in the same order as SaveToFile, so a caller can pass back the
        /// exact values used for the save.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void LoadFromFile([In, MarshalAs(UnmanagedType.BStr)] string Filename, [In] LayoutFormatConstants Format = LayoutFormatConstants.dsxpLayoutFormatBinary, [In] LayoutElementConstants ElementsToLoad = LayoutElementConstants.dsxpLayoutElementDefault, [In] LayoutElementStyleConstants StylesToLoad = LayoutElementStyleConstants.dsxpLayoutElementStyleDefault, [In] LayoutElementBehaviourConstants BehavioursToLoad = LayoutElementBehaviourConstants.dsxpLayoutElementBehaviourDefault);
        /// <summary>
        /// Unlike the file and string members, this has no format parameter. The result comes back
        /// as a VARIANT unwrapped into object, and the COM server sets its runtime type, so callers
        /// must check or cast it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object SaveToByteArray([In] LayoutElementConstants ElementsToSave = LayoutElementConstants.dsxpLayoutElementDefault, [In] LayoutElementStyleConstants StylesToSave = LayoutElementStyleConstants.dsxpLayoutElementStyleDefault, [In] LayoutElementBehaviourConstants BehavioursToSave = LayoutElementBehaviourConstants.dsxpLayoutElementBehaviourDefault);
        /// <summary>
        /// ByteArray is marshalled as a VARIANT, so it takes an object in the same shape
        /// SaveToByteArray returns, not a typed array.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void LoadFromByteArray([In, MarshalAs(UnmanagedType.Struct)] object ByteArray, [In] LayoutElementConstants ElementsToLoad = LayoutElementConstants.dsxpLayoutElementDefault, [In] LayoutElementStyleConstants StylesToLoad = LayoutElementStyleConstants.dsxpLayoutElementStyleDefault, [In] LayoutElementBehaviourConstants BehavioursToLoad = LayoutElementBehaviourConstants.dsxpLayoutElementBehaviourDefault);
        /// <summary>
        /// hInstance is a 32-bit int. Type and ID travel as BSTR strings rather than as integer
        /// resource identifiers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void LoadFromResource([In] int hInstance, [In, MarshalAs(UnmanagedType.BStr)] string Type, [In, MarshalAs(UnmanagedType.BStr)] string ID, [In] LayoutFormatConstants Format = LayoutFormatConstants.dsxpLayoutFormatBinary, [In] LayoutElementConstants ElementsToLoad = LayoutElementConstants.dsxpLayoutElementDefault, [In] LayoutElementStyleConstants StylesToLoad = LayoutElementStyleConstants.dsxpLayoutElementStyleDefault, [In] LayoutElementBehaviourConstants BehavioursToLoad = LayoutElementBehaviourConstants.dsxpLayoutElementBehaviourDefault);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string SaveToString([In] LayoutFormatConstants Format = LayoutFormatConstants.dsxpLayoutFormatBinary, [In] LayoutElementConstants ElementsToSave = LayoutElementConstants.dsxpLayoutElementDefault, [In] LayoutElementStyleConstants StylesToSave = LayoutElementStyleConstants.dsxpLayoutElementStyleDefault, [In] LayoutElementBehaviourConstants BehavioursToSave = LayoutElementBehaviourConstants.dsxpLayoutElementBehaviourDefault);
        /// <summary>
        /// Format defaults to binary here as in SaveToString, so pass the same Format value used
        /// when saving to keep the pair consistent.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void LoadFromString([In, MarshalAs(UnmanagedType.BStr)] string String, [In] LayoutFormatConstants Format = LayoutFormatConstants.dsxpLayoutFormatBinary, [In] LayoutElementConstants ElementsToLoad = LayoutElementConstants.dsxpLayoutElementDefault, [In] LayoutElementStyleConstants StylesToLoad = LayoutElementStyleConstants.dsxpLayoutElementStyleDefault, [In] LayoutElementBehaviourConstants BehavioursToLoad = LayoutElementBehaviourConstants.dsxpLayoutElementBehaviourDefault);
    }
}
