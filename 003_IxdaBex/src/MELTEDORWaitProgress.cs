/*
 * Declares the managed COM interop surface of a wait-progress COM object. The coclass binds a dual
 * interface with Show and Hide to an event source interface whose single ButtonClick callback is
 * raised as a managed event. When the COM object fires ButtonClick, the sink helper receives the
 * call and forwards it to its stored delegate.
 */
namespace IxdaBex {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsMELTEDORWaitProgress_SinkHelper : __clsMELTEDORWaitProgress {
        
        /// <summary>
        /// Called with no arguments for each ButtonClick the COM object raises; while null, those
        /// callbacks are ignored.
        /// </summary>
        public __clsMELTEDORWaitProgress_ButtonClickEventHandler m_ButtonClickDelegate;
        
        public int m_dwCookie;
        
        public void ButtonClick() {
            // Without this check, a callback arriving before a handler is assigned would throw a
            // NullReferenceException back into the COM caller.
            if ((this.m_ButtonClickDelegate != null)) {
                this.m_ButtonClickDelegate();
                return;
            }
        }
        
        /// <summary>
        /// Starts with a zero cookie and no handler, so callbacks do nothing until a delegate is
        /// assigned.
        /// </summary>
        internal __clsMELTEDORWaitProgress_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_ButtonClickDelegate = null;
        }
    }
    
    [ComVisible(false)]
    public delegate void __clsMELTEDORWaitProgress_ButtonClickEventHandler();
    
    /// <summary>
    /// Dispatch-only interface, so the COM object reaches ButtonClick through IDispatch::Invoke
    /// with DispId 1.
    /// </summary>
    [ComImport()]
    [Guid("B913D199-1D78-4D72-8B9F-3CF8B996CD3E")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface __clsMELTEDORWaitProgress {
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void ButtonClick();
    }
    
    [ComImport()]
    [Guid("385FAAF6-26BC-4AEF-B0C3-6C8976839CD3")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _clsMELTEDORWaitProgress {
        
        /// <summary>
        /// Without PreserveSig, a failing HRESULT surfaces as a .NET exception, and the bool is the
        /// method's return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        bool Show([In, Out, Optional, MarshalAs(UnmanagedType.IDispatch)] ref object fOwner, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref stdole.StdFont oFont);
        
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Hide();
    }
    
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("IxdaBex.__clsMELTEDORWaitProgress\x00\x00")]
    [Guid("B1A49158-1279-4027-BA47-33D3900AB709")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport()]
    public class clsMELTEDORWaitProgressClass : _clsMELTEDORWaitProgress, clsMELTEDORWaitProgress, __clsMELTEDORWaitProgress_Event {
        
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Show([In, Out, Optional, MarshalAs(UnmanagedType.IDispatch)] ref object fOwner, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref stdole.StdFont oFont);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        public virtual extern bool Hide();
        
        public virtual extern event __clsMELTEDORWaitProgress_ButtonClickEventHandler ButtonClick;
    }
}
