/*
 * Wraps a COM popup-window form object that also raises events through _IPopupWindowFormEvents,
 * which .NET code subscribes to through the _Event interface. Delete is forwarded unchanged to the
 * COM server.
 */
namespace QuataRel
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [DefaultMember("Form"), Guid("E7E3AB00-F8EE-4CAE-9EE9-459A1C914853"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces(typeof(_IPopupWindowFormEvents)), ComImport]
    public class PopupWindowFormClass : IPopupWindowForm, PopupWindowForm, _IPopupWindowFormEvents_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-801)]
        public virtual extern void Delete();
    }
}
