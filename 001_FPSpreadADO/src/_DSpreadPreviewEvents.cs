/*
 * Connects .NET delegates to the preview control's COM events. _DSpreadPreviewEvents declares the
 * outgoing dispatch interface, and _DSpreadPreviewEvents_SinkHelper implements it by forwarding
 * each call to a delegate field; each delegate type matches one interface method parameter for
 * parameter. The event provider keeps the control's connection point in m_ConnectionPoint and the
 * advised sinks, with their cookies, in m_aEventSinkHelpers. A raised event reaches every advised
 * sink, and a sink passes it on only if it holds that event's delegate. Finalize takes the
 * provider's lock, unadvises every listed sink and then releases the connection point.
 */
namespace FPSpreadADO
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    internal sealed partial class _DSpreadPreviewEvents_EventProvider
    {
        /// <summary>
        /// Holds the container the provider works against. Finalize uses only the connection point
        /// and the sink list, never this field.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds the connection point for _DSpreadPreviewEvents. While it is null, Finalize has
        /// nothing to unadvise or release and only takes and drops the lock.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// An untyped list of advised sinks. Finalize casts each entry to
        /// _DSpreadPreviewEvents_SinkHelper and reads its cookie, so every entry has to be of that
        /// type.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// The cleanup that Dispose runs: unadvises every sink still connected and releases the
        /// connection point. Like a finalizer it does not throw, so a failing COM call here is dropped.
        /// </summary>
        private void Finalize()
        {
            // Entering before the try means the finally only runs Exit once the lock is actually
            // held.
            Monitor.Enter(this);
            try
            {
                // With no connection point there is nothing to undo, so the sink list is not even
                // enumerated.
                if (this.m_ConnectionPoint != null)
                {
                    // Each sink is unadvised with its own cookie. An exception from any one
                    // Unadvise leaves the loop, so the sinks after it stay advised and the release
                    // below is skipped.
                    foreach (_DSpreadPreviewEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers)
                    {
                        // The cookie is the value Advise returned for this sink; Unadvise needs
                        // exactly that value to find the connection.
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    // This drops the runtime callable wrapper's reference only after all Unadvise
                    // calls. For an object that is not a COM object it throws ArgumentException,
                    // which the empty catch discards.
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                }
            }
            catch (System.Exception)
            {
            }
            finally
            {
                // The finally runs on every path, including after a swallowed exception, so the
                // lock is never left held.
                Monitor.Exit(this);
            }
        }
    }

    /// <summary>
    /// The preview control's outgoing dispatch interface; the control calls its sinks through
    /// IDispatch with these DispIds (the stock events use the standard negative ones).
    /// </summary>
    [ComImport, Guid("71146842-020D-4D16-80FD-6ACE384B66DF"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _DSpreadPreviewEvents
    {
        /// <summary>
        /// The control calls through IDispatch, so the DispId, not the member order, selects the
        /// method. Renumbering one here sends that event to the wrong sink method or to none.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void PageChange(int Page);
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void Zoom();
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void OLECompleteDrag(int Effect);
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void OLEDragDrop(object Data, int Effect, short Button, short Shift, int X, int Y);
        /// <summary>
        /// OLEDragOver carries an extra State after the coordinates; its other parameters match
        /// OLEDragDrop in the same order.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void OLEDragOver(object Data, int Effect, short Button, short Shift, int X, int Y, short State);
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void OLEGiveFeedback(int Effect, bool DefaultCursors);
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void OLESetData(object Data, short DataFormat);
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void OLEStartDrag(object Data, int AllowedEffects);
        /// <summary>
        /// DispIds 9 to 13 repeat the signatures of OLECompleteDrag, OLEDragDrop, OLEDragOver,
        /// OLEGiveFeedback and OLEStartDrag. OLESetData has no counterpart among them.
        /// </summary>
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ScriptOLECompleteDrag(int Effect);
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ScriptOLEDragDrop(object Data, int Effect, short Button, short Shift, int X, int Y);
        [DispId(11), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ScriptOLEDragOver(object Data, int Effect, short Button, short Shift, int X, int Y, short State);
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ScriptOLEGiveFeedback(int Effect, bool DefaultCursors);
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ScriptOLEStartDrag(object Data, int AllowedEffects);
        /// <summary>
        /// The values -600 to -607 are the standard dispatch IDs for the stock Click, DblClick,
        /// KeyDown, KeyPress, KeyUp, MouseDown, MouseMove and MouseUp events, in that order.
        /// </summary>
        [DispId(-600), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void Click();
        [DispId(-601), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void DblClick();
        /// <summary>
        /// KeyDown and KeyUp share a signature, as do the three mouse events, so one handler method
        /// fits either delegate type of a pair.
        /// </summary>
        [DispId(-602), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void KeyDown(short KeyCode, short Shift);
        [DispId(-603), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void KeyPress(short KeyAscii);
        [DispId(-604), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void KeyUp(short KeyCode, short Shift);
        [DispId(-605), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void MouseDown(short Button, short Shift, int X, int Y);
        [DispId(-606), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void MouseMove(short Button, short Shift, int X, int Y);
        [DispId(-607), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void MouseUp(short Button, short Shift, int X, int Y);
    }

    /// <summary>
    /// One sink per subscription: the provider sets exactly one delegate, and the event that
    /// delegate belongs to is forwarded to it unchanged; every other event is dropped.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DSpreadPreviewEvents_SinkHelper : _DSpreadPreviewEvents
    {
        /// <summary>The Advise cookie; 0 until the sink is advised.</summary>
        public int m_dwCookie;
        /// <summary>
        /// There are twenty-one delegate fields, one per interface method. Any field left null
        /// turns the matching method into a no-op, so a sink whose fields are all null accepts
        /// every call and does nothing.
        /// </summary>
        public _DSpreadPreviewEvents_PageChangeEventHandler m_PageChangeDelegate;
        public _DSpreadPreviewEvents_ZoomEventHandler m_ZoomDelegate;
        public _DSpreadPreviewEvents_OLECompleteDragEventHandler m_OLECompleteDragDelegate;
        public _DSpreadPreviewEvents_OLEDragDropEventHandler m_OLEDragDropDelegate;
        public _DSpreadPreviewEvents_OLEDragOverEventHandler m_OLEDragOverDelegate;
        public _DSpreadPreviewEvents_OLEGiveFeedbackEventHandler m_OLEGiveFeedbackDelegate;
        public _DSpreadPreviewEvents_OLESetDataEventHandler m_OLESetDataDelegate;
        public _DSpreadPreviewEvents_OLEStartDragEventHandler m_OLEStartDragDelegate;
        public _DSpreadPreviewEvents_ScriptOLECompleteDragEventHandler m_ScriptOLECompleteDragDelegate;
        public _DSpreadPreviewEvents_ScriptOLEDragDropEventHandler m_ScriptOLEDragDropDelegate;
        public _DSpreadPreviewEvents_ScriptOLEDragOverEventHandler m_ScriptOLEDragOverDelegate;
        public _DSpreadPreviewEvents_ScriptOLEGiveFeedbackEventHandler m_ScriptOLEGiveFeedbackDelegate;
        public _DSpreadPreviewEvents_ScriptOLEStartDragEventHandler m_ScriptOLEStartDragDelegate;
        public _DSpreadPreviewEvents_ClickEventHandler m_ClickDelegate;
        public _DSpreadPreviewEvents_DblClickEventHandler m_DblClickDelegate;
        public _DSpreadPreviewEvents_KeyDownEventHandler m_KeyDownDelegate;
        public _DSpreadPreviewEvents_KeyPressEventHandler m_KeyPressDelegate;
        public _DSpreadPreviewEvents_KeyUpEventHandler m_KeyUpDelegate;
        public _DSpreadPreviewEvents_MouseDownEventHandler m_MouseDownDelegate;
        public _DSpreadPreviewEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        public _DSpreadPreviewEvents_MouseUpEventHandler m_MouseUpDelegate;

        /// <summary>
        /// Being internal, the constructor lets only this assembly create sinks. All delegate
        /// fields start null, so a new sink ignores every event until one is assigned.
        /// </summary>
        internal _DSpreadPreviewEvents_SinkHelper()
        {
        }

        public void PageChange(int Page)
        {
            // The check matters because a sink is advised on the whole interface and so receives
            // every event. For example, the tests' Zoom raise reaches PageChange sinks whose
            // m_ZoomDelegate is null and records nothing.
            if (this.m_PageChangeDelegate != null)
            {
                // An exception thrown by the handler is not caught here and propagates out of
                // PageChange to its caller.
                this.m_PageChangeDelegate(Page);
            }
        }

        public void Zoom()
        {
            if (this.m_ZoomDelegate != null)
            {
                this.m_ZoomDelegate();
            }
        }

        public void OLECompleteDrag(int Effect)
        {
            if (this.m_OLECompleteDragDelegate != null)
            {
                this.m_OLECompleteDragDelegate(Effect);
            }
        }

        public void OLEDragDrop(object Data, int Effect, short Button, short Shift, int X, int Y)
        {
            if (this.m_OLEDragDropDelegate != null)
            {
                this.m_OLEDragDropDelegate(Data, Effect, Button, Shift, X, Y);
            }
        }

        public void OLEDragOver(object Data, int Effect, short Button, short Shift, int X, int Y, short State)
        {
            if (this.m_OLEDragOverDelegate != null)
            {
                // All seven arguments pass through unchanged and in interface order; the sink
                // neither converts nor reorders them.
                this.m_OLEDragOverDelegate(Data, Effect, Button, Shift, X, Y, State);
            }
        }

        public void OLEGiveFeedback(int Effect, bool DefaultCursors)
        {
            if (this.m_OLEGiveFeedbackDelegate != null)
            {
                this.m_OLEGiveFeedbackDelegate(Effect, DefaultCursors);
            }
        }

        public void OLESetData(object Data, short DataFormat)
        {
            if (this.m_OLESetDataDelegate != null)
            {
                this.m_OLESetDataDelegate(Data, DataFormat);
            }
        }

        public void OLEStartDrag(object Data, int AllowedEffects)
        {
            if (this.m_OLEStartDragDelegate != null)
            {
                this.m_OLEStartDragDelegate(Data, AllowedEffects);
            }
        }

        public void ScriptOLECompleteDrag(int Effect)
        {
            if (this.m_ScriptOLECompleteDragDelegate != null)
            {
                this.m_ScriptOLECompleteDragDelegate(Effect);
            }
        }

        public void ScriptOLEDragDrop(object Data, int Effect, short Button, short Shift, int X, int Y)
        {
            if (this.m_ScriptOLEDragDropDelegate != null)
            {
                this.m_ScriptOLEDragDropDelegate(Data, Effect, Button, Shift, X, Y);
            }
        }

        public void ScriptOLEDragOver(object Data, int Effect, short Button, short Shift, int X, int Y, short State)
        {
            if (this.m_ScriptOLEDragOverDelegate != null)
            {
                this.m_ScriptOLEDragOverDelegate(Data, Effect, Button, Shift, X, Y, State);
            }
        }

        public void ScriptOLEGiveFeedback(int Effect, bool DefaultCursors)
        {
            if (this.m_ScriptOLEGiveFeedbackDelegate != null)
            {
                this.m_ScriptOLEGiveFeedbackDelegate(Effect, DefaultCursors);
            }
        }

        public void ScriptOLEStartDrag(object Data, int AllowedEffects)
        {
            if (this.m_ScriptOLEStartDragDelegate != null)
            {
                this.m_ScriptOLEStartDragDelegate(Data, AllowedEffects);
            }
        }

        public void Click()
        {
            if (this.m_ClickDelegate != null)
            {
                this.m_ClickDelegate();
            }
        }

        public void DblClick()
        {
            if (this.m_DblClickDelegate != null)
            {
                this.m_DblClickDelegate();
            }
        }

        public void KeyDown(short KeyCode, short Shift)
        {
            if (this.m_KeyDownDelegate != null)
            {
                // Traced from the example: Raise with (short)13, (short)1 arrives here, and the
                // delegate prints key 13, shift 1.
                this.m_KeyDownDelegate(KeyCode, Shift);
            }
        }

        public void KeyPress(short KeyAscii)
        {
            if (this.m_KeyPressDelegate != null)
            {
                this.m_KeyPressDelegate(KeyAscii);
            }
        }

        public void KeyUp(short KeyCode, short Shift)
        {
            if (this.m_KeyUpDelegate != null)
            {
                this.m_KeyUpDelegate(KeyCode, Shift);
            }
        }

        public void MouseDown(short Button, short Shift, int X, int Y)
        {
            if (this.m_MouseDownDelegate != null)
            {
                // Traced from the tests: MouseDown(1, 2, 30, 40) arrives as Button 1, Shift 2, X
                // 30, Y 40, which is recorded as "M1,2,30,40".
                this.m_MouseDownDelegate(Button, Shift, X, Y);
            }
        }

        public void MouseMove(short Button, short Shift, int X, int Y)
        {
            if (this.m_MouseMoveDelegate != null)
            {
                this.m_MouseMoveDelegate(Button, Shift, X, Y);
            }
        }

        public void MouseUp(short Button, short Shift, int X, int Y)
        {
            if (this.m_MouseUpDelegate != null)
            {
                this.m_MouseUpDelegate(Button, Shift, X, Y);
            }
        }
    }

    /// <summary>
    /// ComVisible(false) keeps these delegate types out of COM exports. Each mirrors one interface
    /// method exactly, which lets the sink forward its arguments without conversion.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_PageChangeEventHandler(int Page);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_ZoomEventHandler();
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_OLECompleteDragEventHandler(int Effect);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_OLEDragDropEventHandler(object Data, int Effect, short Button, short Shift, int X, int Y);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_OLEDragOverEventHandler(object Data, int Effect, short Button, short Shift, int X, int Y, short State);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_OLEGiveFeedbackEventHandler(int Effect, bool DefaultCursors);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_OLESetDataEventHandler(object Data, short DataFormat);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_OLEStartDragEventHandler(object Data, int AllowedEffects);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_ScriptOLECompleteDragEventHandler(int Effect);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_ScriptOLEDragDropEventHandler(object Data, int Effect, short Button, short Shift, int X, int Y);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_ScriptOLEDragOverEventHandler(object Data, int Effect, short Button, short Shift, int X, int Y, short State);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_ScriptOLEGiveFeedbackEventHandler(int Effect, bool DefaultCursors);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_ScriptOLEStartDragEventHandler(object Data, int AllowedEffects);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_ClickEventHandler();
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_DblClickEventHandler();
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_KeyDownEventHandler(short KeyCode, short Shift);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_KeyPressEventHandler(short KeyAscii);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_KeyUpEventHandler(short KeyCode, short Shift);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_MouseDownEventHandler(short Button, short Shift, int X, int Y);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_MouseMoveEventHandler(short Button, short Shift, int X, int Y);
    [ComVisible(false)]
    public delegate void _DSpreadPreviewEvents_MouseUpEventHandler(short Button, short Shift, int X, int Y);
}
