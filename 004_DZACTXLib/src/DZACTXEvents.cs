/*
 * Gives .NET code events for the zip component's _dzactxEvents source interface, whose handlers
 * take every argument by reference so they can write answers back. _dzactxEvents_Event declares
 * seven events. The provider implements each one explicitly by forwarding add and remove to its
 * add_ and remove_ methods. Finalize takes the provider's lock, unadvises every sink still listed
 * and then releases the connection point.
 */
namespace DZACTXLib
{
    using System;
    using System.Runtime.InteropServices;
    using System.Threading;

    /// <summary>
    /// The managed face of the _dzactxEvents source interface: adding a handler to one of these
    /// events advises a sink through _dzactxEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_dzactxEvents), typeof(_dzactxEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _dzactxEvents_Event
    {
        /// <summary>
        /// Code that holds the provider only as _dzactxEvents_Event subscribes through these
        /// declarations; the example does exactly this.
        /// </summary>
        event _dzactxEvents_ZipMajorStatusEventHandler ZipMajorStatus;
        event _dzactxEvents_ZipMinorStatusEventHandler ZipMinorStatus;
        event _dzactxEvents_ZipMessageCallbackEventHandler ZipMessageCallback;
        event _dzactxEvents_ZipRenameCallbackEventHandler ZipRenameCallback;
        event _dzactxEvents_ZipMemToMemCallbackEventHandler ZipMemToMemCallback;
        event _dzactxEvents_ZipMemToMemCallback1EventHandler ZipMemToMemCallback1;
        event _dzactxEvents_ZipRenameCallbackEXEventHandler ZipRenameCallbackEX;
    }

    internal sealed partial class _dzactxEvents_EventProvider
    {
        /// <summary>
        /// The implementation is explicit, so these events are reachable only through a
        /// _dzactxEvents_Event reference. Each accessor adds nothing beyond the call it forwards,
        /// so the add_ and remove_ rules apply unchanged.
        /// </summary>
        event _dzactxEvents_ZipMajorStatusEventHandler _dzactxEvents_Event.ZipMajorStatus
        {
            add { this.add_ZipMajorStatus(value); }
            remove { this.remove_ZipMajorStatus(value); }
        }

        event _dzactxEvents_ZipMinorStatusEventHandler _dzactxEvents_Event.ZipMinorStatus
        {
            add { this.add_ZipMinorStatus(value); }
            remove { this.remove_ZipMinorStatus(value); }
        }

        event _dzactxEvents_ZipMessageCallbackEventHandler _dzactxEvents_Event.ZipMessageCallback
        {
            add { this.add_ZipMessageCallback(value); }
            remove { this.remove_ZipMessageCallback(value); }
        }

        event _dzactxEvents_ZipRenameCallbackEventHandler _dzactxEvents_Event.ZipRenameCallback
        {
            add { this.add_ZipRenameCallback(value); }
            remove { this.remove_ZipRenameCallback(value); }
        }

        event _dzactxEvents_ZipMemToMemCallbackEventHandler _dzactxEvents_Event.ZipMemToMemCallback
        {
            add { this.add_ZipMemToMemCallback(value); }
            remove { this.remove_ZipMemToMemCallback(value); }
        }

        event _dzactxEvents_ZipMemToMemCallback1EventHandler _dzactxEvents_Event.ZipMemToMemCallback1
        {
            add { this.add_ZipMemToMemCallback1(value); }
            remove { this.remove_ZipMemToMemCallback1(value); }
        }

        event _dzactxEvents_ZipRenameCallbackEXEventHandler _dzactxEvents_Event.ZipRenameCallbackEX
        {
            add { this.add_ZipRenameCallbackEX(value); }
            remove { this.remove_ZipRenameCallbackEX(value); }
        }

        /// <summary>
        /// The cleanup that Dispose runs: unadvises every sink still connected and releases the
        /// connection point. Like a finalizer it does not throw, so a failing COM call here is dropped.
        /// </summary>
        private void Finalize()
        {
            // Entering before the try keeps the finally from exiting a lock that was never taken.
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint != null)
                {
                    // Each entry is cast to _dzactxEvents_SinkHelper for its cookie. If any
                    // Unadvise throws, the loop ends, the sinks after it stay advised and the
                    // release is skipped.
                    foreach (_dzactxEvents_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    // This releases the wrapper only after all Unadvise calls. A non-COM object
                    // makes it throw ArgumentException, which the empty catch discards.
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

    /// <summary>
    /// Each [In, Out] ref parameter is marshaled both ways, so a value the handler assigns reaches
    /// the caller. The strings travel as BSTRs.
    /// </summary>
    [ComVisible(false)]
    public delegate void _dzactxEvents_ZipMinorStatusEventHandler([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ItemName, [In, Out] ref int Percent, [In, Out] ref int Cancel);
    /// <summary>
    /// rc is the handler's reply slot. In the example the handler writes 6 and the component reads
    /// it from message[6].
    /// </summary>
    [ComVisible(false)]
    public delegate void _dzactxEvents_ZipMessageCallbackEventHandler([In, Out] ref int MsgID, [In, Out] ref int mbType, [In, Out] ref int p1, [In, Out] ref int p2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sz1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sz2, [In, Out] ref int rc);
    [ComVisible(false)]
    public delegate void _dzactxEvents_ZipRenameCallbackEventHandler([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ItemName, [In, Out] ref int iDate, [In, Out] ref int iTime, [In, Out] ref int lAttrib, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string OrigItemName, [In, Out] ref int rc);
    [ComVisible(false)]
    public delegate void _dzactxEvents_ZipMemToMemCallbackEventHandler([In, Out] ref int lAction, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string lpMemBuf, [In, Out] ref int pdwSize, [In, Out] ref int dwTotalReadL, [In, Out] ref int dwTotalReadH, [In, Out] ref int dwTotalWrittenL, [In, Out] ref int dwTotalWrittenH, [In, Out] ref int plRet);
    /// <summary>
    /// This matches ZipMemToMemCallback except that lpMemBuf arrives as a ref Array instead of a
    /// BSTR string.
    /// </summary>
    [ComVisible(false)]
    public delegate void _dzactxEvents_ZipMemToMemCallback1EventHandler([In, Out] ref int lAction, [In, Out] ref Array lpMemBuf, [In, Out] ref int pdwSize, [In, Out] ref int dwTotalReadL, [In, Out] ref int dwTotalReadH, [In, Out] ref int dwTotalWrittenL, [In, Out] ref int dwTotalWrittenH, [In, Out] ref int plRet);
    /// <summary>
    /// This matches ZipRenameCallback with lOrigSizeL and lOrigSizeH inserted before rc, so rc sits
    /// two positions later.
    /// </summary>
    [ComVisible(false)]
    public delegate void _dzactxEvents_ZipRenameCallbackEXEventHandler([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ItemName, [In, Out] ref int iDate, [In, Out] ref int iTime, [In, Out] ref int lAttrib, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string OrigItemName, [In, Out] ref int lOrigSizeL, [In, Out] ref int lOrigSizeH, [In, Out] ref int rc);
}
