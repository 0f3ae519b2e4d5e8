/*
 * Connects .NET delegates to the COM events of an ActiveX control and declares the COM interfaces
 * and enums used with it. `_dzactxEvents_EventProvider` takes the control as a connection point
 * container. Each `add_` call lazily finds the event connection point and registers a new
 * `_dzactxEvents_SinkHelper` through `Advise`. That helper holds a single delegate and the cookie
 * `Advise` returned. When the control fires a dispatch id from `_dzactxEvents`, the matching sink
 * method forwards its by-reference arguments to that delegate. Each `remove_` call unadvises one
 * matching helper and releases the connection point once the last helper is gone. All `add_` and
 * `remove_` calls lock on the provider instance.
 */
namespace DZACTXLib
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    /// <summary>
    /// COM event sink that the control calls through the dispatch-only `_dzactxEvents` interface.
    /// `ClassInterfaceType.None` means no class interface is generated, so COM reaches the object
    /// only through the interface it implements. An instance made by one `add_` method has just one
    /// delegate field set, so only that event reaches managed code and the other six methods return
    /// without doing anything.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _dzactxEvents_SinkHelper : _dzactxEvents
    {
        // Methods
        internal _dzactxEvents_SinkHelper()
        {
            // A new helper starts with cookie 0 and no handlers, so every dispatch method is a
            // no-op until the provider assigns one delegate after `Advise` returns.
            this.m_dwCookie = 0;
            this.m_ZipMajorStatusDelegate = null;
            this.m_ZipMinorStatusDelegate = null;
            this.m_ZipMessageCallbackDelegate = null;
            this.m_ZipRenameCallbackDelegate = null;
            this.m_ZipMemToMemCallbackDelegate = null;
            this.m_ZipMemToMemCallback1Delegate = null;
            this.m_ZipRenameCallbackEXDelegate = null;
        }

        /// <summary>
        /// Runs for dispatch id 1. The null check matters because the control may fire between
        /// `Advise` and the assignment of the delegate, and because helpers created for other
        /// events leave this field null. Values the handler writes into the ref arguments go back
        /// to the control.
        /// </summary>
        public void ZipMajorStatus(ref string ItemName, ref int Percent, ref int Cancel)
        {
            if (this.m_ZipMajorStatusDelegate != null)
            {
                this.m_ZipMajorStatusDelegate(ref ItemName, ref Percent, ref Cancel);
            }
        }

        /// <summary>
        /// Runs for dispatch id 5. The buffer arrives as a BSTR-marshalled string, and every
        /// argument is in/out, so the handler can replace the buffer, size and result values the
        /// control reads back.
        /// </summary>
        public void ZipMemToMemCallback(ref int lAction, ref string lpMemBuf, ref int pdwSize, ref int dwTotalReadL, ref int dwTotalReadH, ref int dwTotalWrittenL, ref int dwTotalWrittenH, ref int plRet)
        {
            if (this.m_ZipMemToMemCallbackDelegate != null)
            {
                this.m_ZipMemToMemCallbackDelegate(ref lAction, ref lpMemBuf, ref pdwSize, ref dwTotalReadL, ref dwTotalReadH, ref dwTotalWrittenL, ref dwTotalWrittenH, ref plRet);
            }
        }

        /// <summary>
        /// Runs for dispatch id 6. It mirrors `ZipMemToMemCallback`, except that the buffer comes
        /// in as a `System.Array`, which the handler may replace through the ref parameter.
        /// </summary>
        public void ZipMemToMemCallback1(ref int lAction, ref Array lpMemBuf, ref int pdwSize, ref int dwTotalReadL, ref int dwTotalReadH, ref int dwTotalWrittenL, ref int dwTotalWrittenH, ref int plRet)
        {
            if (this.m_ZipMemToMemCallback1Delegate != null)
            {
                this.m_ZipMemToMemCallback1Delegate(ref lAction, ref lpMemBuf, ref pdwSize, ref dwTotalReadL, ref dwTotalReadH, ref dwTotalWrittenL, ref dwTotalWrittenH, ref plRet);
            }
        }

        /// <summary>
        /// Runs for dispatch id 3 and forwards the two integer and two string message arguments,
        /// plus the `rc` value, which the handler may overwrite for the control to read.
        /// </summary>
        public void ZipMessageCallback(ref int MsgID, ref int mbType, ref int p1, ref int p2, ref string sz1, ref string sz2, ref int rc)
        {
            if (this.m_ZipMessageCallbackDelegate != null)
            {
                this.m_ZipMessageCallbackDelegate(ref MsgID, ref mbType, ref p1, ref p2, ref sz1, ref sz2, ref rc);
            }
        }

        /// <summary>
        /// Runs for dispatch id 2. It has the same shape as `ZipMajorStatus` but is routed to its
        /// own delegate field, so a handler added for one of these events never receives the other.
        /// </summary>
        public void ZipMinorStatus(ref string ItemName, ref int Percent, ref int Cancel)
        {
            if (this.m_ZipMinorStatusDelegate != null)
            {
                this.m_ZipMinorStatusDelegate(ref ItemName, ref Percent, ref Cancel);
            }
        }

        /// <summary>
        /// Runs for dispatch id 4. Name, date, time and attribute values the handler changes are
        /// passed back to the control, together with `rc`.
        /// </summary>
        public void ZipRenameCallback(ref string ItemName, ref int iDate, ref int iTime, ref int lAttrib, ref string OrigItemName, ref int rc)
        {
            if (this.m_ZipRenameCallbackDelegate != null)
            {
                this.m_ZipRenameCallbackDelegate(ref ItemName, ref iDate, ref iTime, ref lAttrib, ref OrigItemName, ref rc);
            }
        }

        /// <summary>
        /// Runs for dispatch id 7. It carries the same values as `ZipRenameCallback` plus
        /// `lOrigSizeL` and `lOrigSizeH`, all passed back to the control after the handler returns.
        /// </summary>
        public void ZipRenameCallbackEX(ref string ItemName, ref int iDate, ref int iTime, ref int lAttrib, ref string OrigItemName, ref int lOrigSizeL, ref int lOrigSizeH, ref int rc)
        {
            if (this.m_ZipRenameCallbackEXDelegate != null)
            {
                this.m_ZipRenameCallbackEXDelegate(ref ItemName, ref iDate, ref iTime, ref lAttrib, ref OrigItemName, ref lOrigSizeL, ref lOrigSizeH, ref rc);
            }
        }

        // Fields
        public _dzactxEvents_ZipMajorStatusEventHandler m_ZipMajorStatusDelegate;
        /// <summary>
        /// The provider sets at most one of these delegate fields on a given helper, and its
        /// `remove_` methods compare against that field to find the helper to unadvise.
        /// </summary>
        public _dzactxEvents_ZipMemToMemCallbackEventHandler m_ZipMemToMemCallbackDelegate;
        public _dzactxEvents_ZipMemToMemCallback1EventHandler m_ZipMemToMemCallback1Delegate;
        public _dzactxEvents_ZipMessageCallbackEventHandler m_ZipMessageCallbackDelegate;
        public _dzactxEvents_ZipMinorStatusEventHandler m_ZipMinorStatusDelegate;
        public _dzactxEvents_ZipRenameCallbackEventHandler m_ZipRenameCallbackDelegate;
        public _dzactxEvents_ZipRenameCallbackEXEventHandler m_ZipRenameCallbackEXDelegate;
        /// <summary>
        /// Connection cookie returned by `Advise`. The matching `remove_` method passes it to
        /// `Unadvise` to detach this helper from the control.
        /// </summary>
        public int m_dwCookie;
    }

    internal sealed partial class _dzactxEvents_EventProvider : _dzactxEvents_Event, IDisposable
    {
        // Fields
        private IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// The control object, held as a container so `Init` can look up the event connection point
        /// whenever none is currently held.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One entry per successful `add_` call, in order of addition. It is null before the first
        /// add and again after the last helper is removed. It is non-null exactly while
        /// `m_ConnectionPoint` is non-null.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        // Methods
        public _dzactxEvents_EventProvider(object container)
        {
            // The cast throws `InvalidCastException` if the control does not implement
            // `IConnectionPointContainer`. Nothing is advised here; connection happens lazily on
            // the first `add_` call.
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Each call advises a separate sink with the control, so adding the same handler twice
        /// creates two helpers and two cookies. The handler then runs twice per event until it has
        /// been removed twice.
        /// </summary>
        public void add_ZipMajorStatus(_dzactxEvents_ZipMajorStatusEventHandler handler)
        {
            // Locking on the provider instance serializes every `add_` and `remove_` call, so
            // `m_ConnectionPoint` and the helper list change together.
            Monitor.Enter(this);
            try
            {
                // A null connection point means either nothing has been added yet or the last
                // handler was removed. `Init` then fetches a fresh point and an empty list.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // A fresh sink per handler lets each subscription have its own cookie, so one can
                // be unadvised without disturbing the others.
                _dzactxEvents_SinkHelper helper = new _dzactxEvents_SinkHelper();
                int pdwCookie = 0;
                // If `Advise` throws, the helper is never stored and the lock is still released by
                // the `finally` block.
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                // The cookie is kept so the matching `remove_` method can `Unadvise` exactly this
                // sink.
                helper.m_dwCookie = pdwCookie;
                helper.m_ZipMajorStatusDelegate = handler;
                // The helper is stored only after `Advise` succeeded, so every list entry holds a
                // live cookie.
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                // Released in `finally`, so an exception from `Init` or `Advise` does not leave
                // the provider locked.
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same lazy init, per-handler sink and cookie bookkeeping as `add_ZipMajorStatus`, with
        /// the handler stored in the memory-to-memory string-buffer delegate field.
        /// </summary>
        public void add_ZipMemToMemCallback(_dzactxEvents_ZipMemToMemCallbackEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _dzactxEvents_SinkHelper helper = new _dzactxEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ZipMemToMemCallbackDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as the other `add_` methods. The handler goes into the field served by
        /// dispatch id 6, the array-buffer variant.
        /// </summary>
        public void add_ZipMemToMemCallback1(_dzactxEvents_ZipMemToMemCallback1EventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _dzactxEvents_SinkHelper helper = new _dzactxEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ZipMemToMemCallback1Delegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a new sink whose only handler receives dispatch id 3 messages. The locking,
        /// lazy `Init` and cookie handling match `add_ZipMajorStatus`.
        /// </summary>
        public void add_ZipMessageCallback(_dzactxEvents_ZipMessageCallbackEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _dzactxEvents_SinkHelper helper = new _dzactxEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ZipMessageCallbackDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same as `add_ZipMajorStatus`, but the handler is stored in the minor-status field, so it
        /// fires only for dispatch id 2.
        /// </summary>
        public void add_ZipMinorStatus(_dzactxEvents_ZipMinorStatusEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _dzactxEvents_SinkHelper helper = new _dzactxEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ZipMinorStatusDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as the other `add_` methods, filling the delegate field that dispatch id 4
        /// forwards to.
        /// </summary>
        public void add_ZipRenameCallback(_dzactxEvents_ZipRenameCallbackEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _dzactxEvents_SinkHelper helper = new _dzactxEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ZipRenameCallbackDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as the other `add_` methods, filling the delegate field that dispatch id 7
        /// forwards to.
        /// </summary>
        public void add_ZipRenameCallbackEX(_dzactxEvents_ZipRenameCallbackEXEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _dzactxEvents_SinkHelper helper = new _dzactxEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ZipRenameCallbackEXDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Runs the finalization logic right away, then tells the garbage collector not to run it
        /// again for this instance.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Called only under the lock, and only when `m_ConnectionPoint` is null. It sets the
        /// connection point and the fresh helper list together, keeping them in step.
        /// </summary>
        private void Init()
        {
            IConnectionPoint point = null;
            // Interface id of the outgoing event interface, built from its raw 16-byte GUID
            // layout.
            Guid riid = new Guid(new byte[] { 0xe3, 0x9b, 0x11, 7, 0x6b, 0x87, 0xd1, 0x11, 0x94, 0, 0, 0xa0, 0x24, 0x8f, 0x2e, 240 });
            // `FindConnectionPoint` returns the control's connection point for that interface id.
            // The `add_` method that called `Init` then uses it for `Advise`.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out point);
            this.m_ConnectionPoint = point;
            // A new empty list replaces any earlier one. This is only reached after the last
            // `remove_` set both fields to null, so no live helper is lost.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Detaches at most one subscription: the first helper whose `ZipMajorStatus` delegate
        /// equals `handler`. `Delegate.Equals` compares target and method, so a newly created
        /// delegate to the same method on the same object still matches. Example: adding `h` twice
        /// gives helpers [A, B]; the first remove drops A and keeps the connection, and the second
        /// drops B and releases it.
        /// </summary>
        public void remove_ZipMajorStatus(_dzactxEvents_ZipMajorStatusEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // A null list means nothing is subscribed, so removing an unknown handler or
                // calling remove before any add does nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    // The count is taken before any removal. It also tells whether this helper is
                    // the last one: a count of 1 means the list becomes empty.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _dzactxEvents_SinkHelper helper = (_dzactxEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null test skips helpers created by other `add_` methods, whose
                        // `ZipMajorStatus` field is always null.
                        if ((helper.m_ZipMajorStatusDelegate != null) && helper.m_ZipMajorStatusDelegate.Equals(handler))
                        {
                            // The method returns right after removing the entry, so the shifted
                            // indices and the now outdated `count` are never used by another loop
                            // pass.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Stops the control from calling this helper. Other helpers keep their
                            // own cookies and stay connected.
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // `count` is the size before removal, so a value of 1 means the list
                            // is now empty and the connection point can be let go.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only the first match is removed, so a handler added twice needs two
                            // remove calls.
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same single-match search and last-helper cleanup as `remove_ZipMajorStatus`, comparing
        /// against the string-buffer memory callback field.
        /// </summary>
        public void remove_ZipMemToMemCallback(_dzactxEvents_ZipMemToMemCallbackEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _dzactxEvents_SinkHelper helper = (_dzactxEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZipMemToMemCallbackDelegate != null) && helper.m_ZipMemToMemCallbackDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same single-match removal as `remove_ZipMajorStatus`, checking only the array-buffer
        /// memory callback field, so helpers for other events are left alone.
        /// </summary>
        public void remove_ZipMemToMemCallback1(_dzactxEvents_ZipMemToMemCallback1EventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _dzactxEvents_SinkHelper helper = (_dzactxEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZipMemToMemCallback1Delegate != null) && helper.m_ZipMemToMemCallback1Delegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper whose message callback equals `handler`, unadvises it, and
        /// releases the connection point if it was the only helper.
        /// </summary>
        public void remove_ZipMessageCallback(_dzactxEvents_ZipMessageCallbackEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _dzactxEvents_SinkHelper helper = (_dzactxEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZipMessageCallbackDelegate != null) && helper.m_ZipMessageCallbackDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same single-match search and last-helper cleanup as `remove_ZipMajorStatus`, comparing
        /// against the minor-status field.
        /// </summary>
        public void remove_ZipMinorStatus(_dzactxEvents_ZipMinorStatusEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _dzactxEvents_SinkHelper helper = (_dzactxEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZipMinorStatusDelegate != null) && helper.m_ZipMinorStatusDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same single-match removal as `remove_ZipMajorStatus`, comparing against the rename
        /// callback field.
        /// </summary>
        public void remove_ZipRenameCallback(_dzactxEvents_ZipRenameCallbackEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _dzactxEvents_SinkHelper helper = (_dzactxEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZipRenameCallbackDelegate != null) && helper.m_ZipRenameCallbackDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same single-match removal as `remove_ZipMajorStatus`, comparing against the extended
        /// rename callback field.
        /// </summary>
        public void remove_ZipRenameCallbackEX(_dzactxEvents_ZipRenameCallbackEXEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _dzactxEvents_SinkHelper helper = (_dzactxEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZipRenameCallbackEXDelegate != null) && helper.m_ZipRenameCallbackEXDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
    }

    /// <summary>
    /// The twenty members take implicit values 0 through 19 in order, so each value equals the
    /// number in its name.
    /// </summary>
    public enum CompFactor
    {
        COMPFACTOR_0,
        COMPFACTOR_1,
        COMPFACTOR_2,
        COMPFACTOR_3,
        COMPFACTOR_4,
        COMPFACTOR_5,
        COMPFACTOR_6,
        COMPFACTOR_7,
        COMPFACTOR_8,
        COMPFACTOR_9,
        COMPFACTOR_10,
        COMPFACTOR_11,
        COMPFACTOR_12,
        COMPFACTOR_13,
        COMPFACTOR_14,
        COMPFACTOR_15,
        COMPFACTOR_16,
        COMPFACTOR_17,
        COMPFACTOR_18,
        COMPFACTOR_19
    }

    /// <summary>
    /// Implicit values 0 through 7 in declaration order, so `ZIP_NOACTION` is 0 and
    /// `ZIP_MEMTOFILE_STREAM` is 7.
    /// </summary>
    public enum DZACTION
    {
        ZIP_NOACTION,
        ZIP_FRESHEN,
        ZIP_DELETE,
        ZIP_UPDATE,
        ZIP_ADD,
        ZIP_MEMTOFILE,
        ZIP_MEMTOMEM,
        ZIP_MEMTOFILE_STREAM
    }

    /// <summary>
    /// Dual interface of the control. Calls go through vtable slots in declaration order and also
    /// map to the listed dispatch ids, so the method order must not change.
    /// </summary>
    [ComImport, Guid("0E9D0E4E-7AB8-11D1-9400-00A0248F2EF0"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Idzactxctrl
    {
        /// <summary>
        /// -552 is the standard COM dispatch id reserved for showing a control's About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-552)]
        void About();
        /// <summary>
        /// Dispatch id 0x3e9, which is 1001. The argument is marshalled as a VARIANT
        /// (`UnmanagedType.Struct`), so any boxed value can be passed.
        /// </summary>
        [DispId(0x3e9), MethodImpl(MethodImplOptions.InternalCall)]
        void SetFileSizeArrayDim([MarshalAs(UnmanagedType.Struct)] object newDim);
        /// <summary>
        /// Dispatch id 0x3ea, which is 1002. Both the value and the index are marshalled as
        /// VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x3ea)]
        void SetFileSizeArrayValue([MarshalAs(UnmanagedType.Struct)] object value, [MarshalAs(UnmanagedType.Struct)] object index);
    }

    /// <summary>
    /// Apart from `MV_NONE`, each member is a distinct single bit (1, 2 and 0x100 through 0x8000),
    /// so members can be combined with bitwise OR.
    /// </summary>
    public enum MULTIVOLCONTROL
    {
        MV_NONE = 0,
        MV_FORMAT = 1,
        MV_LOWDENSE = 2,
        MV_WIPE = 0x100,
        MV_SUBDIR = 0x200,
        MV_SYSHIDE = 0x400,
        MV_CDFIRST = 0x1000,
        MV_FSA64 = 0x2000,
        MV_TOHD = 0x4000,
        MV_USEMULTI = 0x8000
    }

    /// <summary>
    /// Apart from `ZA_NONE`, each member is one separate bit, so attribute sets can be combined and
    /// tested with bitwise operators. For example, `ZA_READONLY` | `ZA_HIDDEN` is 3.
    /// </summary>
    public enum ZATTR
    {
        ZA_NONE = 0,
        ZA_READONLY = 1,
        ZA_HIDDEN = 2,
        ZA_SYSTEM = 4,
        ZA_VOLUME = 8,
        ZA_SUBDIR = 0x10,
        ZA_ARCHIVE = 0x20,
        ZA_ENCRYPT = 0x8000,
        ZA_LFNAME = 0x10000
    }

    /// <summary>
    /// Consecutive codes from 0 to 0x15 (21), with `ZE_OK` as 0. Hex and decimal literals are
    /// mixed, but there are no gaps, so each value is one more than the one before.
    /// </summary>
    public enum ZIPRESPONSE
    {
        ZE_OK = 0,
        ZE_BUSY = 1,
        ZE_EOF = 2,
        ZE_FORM = 3,
        ZE_MEM = 4,
        ZE_LOGIC = 5,
        ZE_BIG = 6,
        ZE_NOTE = 7,
        ZE_TEST = 8,
        ZE_ABORT = 9,
        ZE_TEMP = 10,
        ZE_READ = 11,
        ZE_NONE = 12,
        ZE_NAME = 13,
        ZE_WRITE = 14,
        ZE_CREAT = 15,
        ZE_PARMS = 0x10,
        ZE_INCOMPLETE = 0x11,
        ZE_OPEN = 0x12,
        ZE_MEDIA = 0x13,
        ZE_MVPARMS = 20,
        ZE_MVUSAGE = 0x15
    }

    /// <summary>
    /// Apart from `ZSO_NONE`, each member is a distinct bit from 1 up to 0x8000, so options combine
    /// with bitwise OR. For example, `ZSO_RELATIVEPATHFLAG` | `ZSO_SKIPLOCKEDFILES` is 0x41.
    /// </summary>
    public enum ZIPSUBOPTION
    {
        ZSO_NONE = 0,
        ZSO_RELATIVEPATHFLAG = 1,
        ZSO_MINORCANCEL = 2,
        ZSO_EXTERNALPROG = 4,
        ZSO_EXTERNALPROGCANCEL = 8,
        ZSO_IGNORELONGNAMES = 0x10,
        ZSO_MANGLELONGNAMES = 0x20,
        ZSO_SKIPLOCKEDFILES = 0x40,
        ZSO_FORCEREMOVABLE = 0x80,
        ZSO_LOGZIPRESULTS = 0x100,
        ZSO_JUSTARCHIVED = 0x200,
        ZSO_RESETARCHIVED = 0x400,
        ZSO_ANSI_NAMES = 0x800,
        ZSO_MODIFY_DATA = 0x1000,
        ZSO_RENAME_EARLY = 0x2000,
        ZSO_INHIBITPUMP = 0x4000,
        ZSO_DONTCHECKNAMES = 0x8000
    }

    /// <summary>
    /// A separate bit set from `ZIPSUBOPTION`. Its members use bits 1 through 0x10 and can be
    /// OR-combined the same way.
    /// </summary>
    public enum ZIPSUBOPTION2
    {
        ZSO2_NONE = 0,
        ZSO2_DELNORECURSE = 1,
        ZSO2_EXTRENAME = 2,
        ZSO2_RESV1 = 4,
        ZSO2_RESV2 = 8,
        ZSO2_ALWAYSCOMPRESS = 0x10
    }

    /// <summary>
    /// Outgoing event interface the control calls on each advised sink. It is dispatch-only, so the
    /// control selects a method by its dispatch id (1 to 7), not by its position in the interface.
    /// </summary>
    [ComImport, Guid("07119BE3-876B-11D1-9400-00A0248F2EF0"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _dzactxEvents
    {
        /// <summary>
        /// Every parameter is `[In, Out]` by reference, so changes a handler makes are marshalled
        /// back into the control's arguments when the call returns. Strings travel as BSTRs.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ZipMajorStatus([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ItemName, [In, Out] ref int Percent, [In, Out] ref int Cancel);
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ZipMinorStatus([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ItemName, [In, Out] ref int Percent, [In, Out] ref int Cancel);
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ZipMessageCallback([In, Out] ref int MsgID, [In, Out] ref int mbType, [In, Out] ref int p1, [In, Out] ref int p2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sz1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sz2, [In, Out] ref int rc);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(4)]
        void ZipRenameCallback([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ItemName, [In, Out] ref int iDate, [In, Out] ref int iTime, [In, Out] ref int lAttrib, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string OrigItemName, [In, Out] ref int rc);
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ZipMemToMemCallback([In, Out] ref int lAction, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string lpMemBuf, [In, Out] ref int pdwSize, [In, Out] ref int dwTotalReadL, [In, Out] ref int dwTotalReadH, [In, Out] ref int dwTotalWrittenL, [In, Out] ref int dwTotalWrittenH, [In, Out] ref int plRet);
        /// <summary>
        /// Unlike dispatch id 5, the buffer here is a SAFEARRAY surfaced as `System.Array`, which
        /// the handler may read, fill or replace.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(6)]
        void ZipMemToMemCallback1([In, Out] ref int lAction, [In, Out] ref Array lpMemBuf, [In, Out] ref int pdwSize, [In, Out] ref int dwTotalReadL, [In, Out] ref int dwTotalReadH, [In, Out] ref int dwTotalWrittenL, [In, Out] ref int dwTotalWrittenH, [In, Out] ref int plRet);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(7)]
        void ZipRenameCallbackEX([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ItemName, [In, Out] ref int iDate, [In, Out] ref int iTime, [In, Out] ref int lAttrib, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string OrigItemName, [In, Out] ref int lOrigSizeL, [In, Out] ref int lOrigSizeH, [In, Out] ref int rc);
    }

    /// <summary>
    /// Handler type for dispatch id 1. Its parameters match `ZipMajorStatus` exactly, so the sink
    /// can pass its ref arguments straight through. `ComVisible(false)` keeps it out of COM
    /// exports.
    /// </summary>
    [ComVisible(false)]
    public delegate void _dzactxEvents_ZipMajorStatusEventHandler([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ItemName, [In, Out] ref int Percent, [In, Out] ref int Cancel);
}
