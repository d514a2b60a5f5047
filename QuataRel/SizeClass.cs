/*
 * Wraps a COM size object whose Size method sends Width and Height, as 32-bit floats, through
 * dispatch ID 3.
 */
namespace QuataRel
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), Guid("19101E5E-DE4F-44F2-AA88-3D74EAED14D1"), DefaultMember("_Default"), ComImport]
    public class SizeClass : ISize, Size
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Size([In] float Width, [In] float Height);
    }
}
