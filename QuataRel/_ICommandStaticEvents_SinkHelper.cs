/*
 * Receives calls through _ICommandStaticEvents and forwards each one to its matching public
 * delegate field, passing the arguments through unchanged. A caller stores the handler it wants in
 * that field, along with a registration cookie in m_dwCookie. The constructor starts every field
 * at null or 0.
 */
namespace QuataRel
{
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ICommandStaticEvents_SinkHelper : _ICommandStaticEvents
    {
        public _ICommandStaticEvents_ClickEventHandler m_ClickDelegate;
        public _ICommandStaticEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandStaticEvents_DblClickEventHandler m_DblClickDelegate;
        public int m_dwCookie;

        internal _ICommandStaticEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ClickDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_DblClickDelegate = null;
        }

        public void Click()
        {
            // Because of this null check, an event with no stored handler does nothing, and the
            // other two methods behave the same way.
            if (this.m_ClickDelegate != null)
            {
                this.m_ClickDelegate();
            }
        }

        public void ContextClick(ContextTypeConstants ContextType, EventBoolean ShowDefault)
        {
            if (this.m_ContextClickDelegate != null)
            {
                this.m_ContextClickDelegate(ContextType, ShowDefault);
            }
        }

        public void DblClick(EventBoolean ShowDefault)
        {
            if (this.m_DblClickDelegate != null)
            {
                this.m_DblClickDelegate(ShowDefault);
            }
        }
    }
}
