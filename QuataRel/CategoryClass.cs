/*
 * Wraps a COM-created category object. Delete is forwarded by the runtime to that object, and the
 * member named _Default is declared as its default member.
 */
namespace QuataRel
{
    using System;
    using System.ComponentModel;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("0E9885E9-1170-48ED-B956-0BEEB75C56AF"), DefaultMember("_Default"), ClassInterface(ClassInterfaceType.None)]
    public class CategoryClass : ICategory, Category
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        public virtual extern void Delete();
    }
}
