namespace IxdaBex
{
    using System;
    using System.Runtime.InteropServices;
    using System.Threading;

    /// <summary>
    /// The managed face of the __clsMELTEDORWaitProgress source interface: adding a handler to the
    /// ButtonClick event advises a sink through __clsMELTEDORWaitProgress_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(__clsMELTEDORWaitProgress), typeof(__clsMELTEDORWaitProgress_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface __clsMELTEDORWaitProgress_Event
    {
        event __clsMELTEDORWaitProgress_ButtonClickEventHandler ButtonClick;
    }

    /// <summary>
    /// The coclass interface: the dialog's methods and its events; `new` creates
    /// clsMELTEDORWaitProgressClass.
    /// </summary>
    [ComImport]
    [Guid("385FAAF6-26BC-4AEF-B0C3-6C8976839CD3")]
    [CoClass(typeof(clsMELTEDORWaitProgressClass))]
    public interface clsMELTEDORWaitProgress : _clsMELTEDORWaitProgress, __clsMELTEDORWaitProgress_Event
    {
    }

    internal sealed partial class __clsMELTEDORWaitProgress_EventProvider
    {
        event __clsMELTEDORWaitProgress_ButtonClickEventHandler __clsMELTEDORWaitProgress_Event.ButtonClick
        {
            add { this.add_ButtonClick(value); }
            remove { this.remove_ButtonClick(value); }
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point. A finalizer
        /// must not throw, so a failing COM call here is dropped.
        /// </summary>
        ~__clsMELTEDORWaitProgress_EventProvider()
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint != null)
                {
                    foreach (__clsMELTEDORWaitProgress_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
    }
}
