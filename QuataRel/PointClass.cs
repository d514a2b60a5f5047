/*
 * Wraps a COM point object whose Move sends Left and Top, as 32-bit floats, to the COM server
 * through dispatch ID 3.
 */
namespace QuataRel
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), Guid("4D93CBF9-5169-4222-B001-FB290132CE96"), DefaultMember("_Default"), ComImport]
    public class PointClass : IPoint, Point
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Move([In] float Left, [In] float Top);
    }
}
