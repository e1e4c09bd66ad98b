/*
 * Exposes the player control to managed code as a COM-imported class whose extern methods the
 * runtime forwards to the control, and turns the control's outgoing event calls into .NET delegate
 * calls. Subscribing through the event provider first finds the control's connection point, on the
 * first subscription only. It then creates one sink helper per handler, advises it and keeps the
 * returned cookie. When the control raises an event it calls every advised sink, and each sink
 * invokes only the delegate it was created for. Unsubscribing unadvises the matching sink, and
 * removing the last sink releases the connection point so the next subscription starts fresh.
 */
namespace RaldaNia
{
	using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("4B3476C6-185A-4D19-BB09-718B565FA67B"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("RaldaNia._DX360VideoPlayerLiteEvents\0\0")]
    public partial class X360VideoPlayerLiteClass : _DX360VideoPlayerLite, X360VideoPlayerLite, _DX360VideoPlayerLiteEvents_Event
    {
        /// <summary>
        /// None of these extern methods has a managed body: the runtime dispatches each call to the
        /// COM object by its DispId. The BStr return attribute makes the runtime convert the COM
        /// string into a managed string.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDurationHHMMSS();
        [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Pause();
        [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Stop();
        [DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern short GetSliderMax();
        [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetSliderPosition();
        [DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetSliderPosition(int Position);
        [DispId(11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetDuration();
        [DispId(12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetPlaybackRate();
        [DispId(13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetPlaybackRate(double PlaybackRate);
        [DispId(14), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetPosition();
        [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetPositionHHMMSS();
        [DispId(0x10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetPosition(double Position);
        [DispId(0x11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetAudioBalance();
        [DispId(0x12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetAudioBalance(int Balance);
        [DispId(0x13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern short GetAudioVolume();
        [DispId(20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetAudioVolume(short Volume);
        [DispId(0x15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetVideoHeight();
        [DispId(0x16), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetVideoWidth();
        [DispId(0x17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Play();
        [DispId(0x18), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetCurrentImage([MarshalAs(UnmanagedType.BStr)] string FilePath);
        [DispId(0x19), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void FlipVideo();
        [DispId(0x1a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void LoadMediaFile([MarshalAs(UnmanagedType.BStr)] string FilePath);
        [DispId(0x1b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void MirrorVideo();
        [DispId(-552), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// ClassInterfaceType.None means COM sees only the implemented event interface on this object.
    /// One instance is created per subscription, and only one of its seven delegate fields is ever
    /// set. The control calls every event method on every advised helper, and the null checks turn
    /// calls meant for other subscriptions into no-ops.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)] 
    public sealed class _DX360VideoPlayerLiteEvents_SinkHelper : _DX360VideoPlayerLiteEvents
    {
        /// <summary>
        /// Exactly one of these delegate fields is assigned by the event provider after
        /// construction. The rest stay null for the helper's whole life.
        /// </summary>
        public _DX360VideoPlayerLiteEvents_OnFinishEventHandler m_OnFinishDelegate;
        public _DX360VideoPlayerLiteEvents_OnPlayingEventHandler m_OnPlayingDelegate;
        public _DX360VideoPlayerLiteEvents_MouseUpEventHandler m_MouseUpDelegate;
        public _DX360VideoPlayerLiteEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        public _DX360VideoPlayerLiteEvents_MouseDownEventHandler m_MouseDownDelegate;
        public _DX360VideoPlayerLiteEvents_DblClickEventHandler m_DblClickDelegate;
        public _DX360VideoPlayerLiteEvents_ClickEventHandler m_ClickDelegate;
        /// <summary>
        /// Token returned by Advise for this helper, later passed to Unadvise to disconnect exactly
        /// this sink.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// When this helper was created for a different event, the delegate is null and the call
        /// does nothing.
        /// </summary>
        public void OnFinish()
        {
            if (m_OnFinishDelegate != null) m_OnFinishDelegate();
        }
        
        public void OnPlaying()
        {
            if (m_OnPlayingDelegate != null) m_OnPlayingDelegate();
        }
        
        /// <summary>
        /// The button, shift state and coordinates are passed through to the handler unchanged. The
        /// same holds for MouseMove and MouseDown.
        /// </summary>
        public void MouseUp(short Button, short Shift, int x, int y)
        {
            if (m_MouseUpDelegate != null) m_MouseUpDelegate(Button, Shift, x, y);
        }
        
        public void MouseMove(short Button, short Shift, int x, int y)
        {
            if (m_MouseMoveDelegate != null) m_MouseMoveDelegate(Button, Shift, x, y);
        }
        
        public void MouseDown(short Button, short Shift, int x, int y)
        {
            if (m_MouseDownDelegate != null) m_MouseDownDelegate(Button, Shift, x, y);
        }
        
        /// <summary>
        /// Double-click and click carry no arguments, so their handlers take none.
        /// </summary>
        public void DblClick()
        {
            if (m_DblClickDelegate != null) m_DblClickDelegate();
        }
        
        public void Click()
        {
            if (m_ClickDelegate != null) m_ClickDelegate();
        }
        
        /// <summary>
        /// Internal, so only code in this assembly, namely the event provider, creates helpers.
        /// Every field starts cleared, which is the same as the defaults, and the provider fills in
        /// the cookie and one delegate after Advise.
        /// </summary>
        internal _DX360VideoPlayerLiteEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnFinishDelegate = null;
            m_OnPlayingDelegate = null;
            m_MouseUpDelegate = null;
            m_MouseMoveDelegate = null;
            m_MouseDownDelegate = null;
            m_DblClickDelegate = null;
            m_ClickDelegate = null;
        }
    }

    /// <summary>
    /// Values are fixed explicitly so they cross COM as the same integers, 0 and 1.
    /// </summary>
    [Guid("CAF81E91-F6F8-4702-BC32-7FE8C3A18B82")]
    public enum Appearance : int
    {
        Flat = 0,
        Style3D = 1,
    }

    internal sealed partial class _DX360VideoPlayerLiteEvents_EventProvider : _DX360VideoPlayerLiteEvents_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor. It is the object queried for the connection point every
        /// time Init runs.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds every live sink helper across all seven events, in subscription order. It is null
        /// before the first Init and again after the last helper is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected. Every add method checks it and calls Init, so the connection
        /// point is created lazily on the first subscription.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Requires the container from the constructor. It is only called from the add methods,
        /// inside their lock, so two threads cannot both initialize.
        /// </summary>
        private void Init()
        {
            // The connection point is requested from the container by the GUID of the outgoing
            // event interface.
            Guid eventsGuid = typeof(_DX360VideoPlayerLiteEvents).GUID;
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out m_ConnectionPoint);
            // A fresh list replaces any earlier one, which matters when Init runs again after the
            // last handler was removed and the list was dropped.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Every call creates and advises a new helper, even for a handler already added. Adding
        /// the same delegate twice therefore makes it run twice per event and takes two removes to
        /// undo.
        /// </summary>
        public void add_OnFinish(_DX360VideoPlayerLiteEvents_OnFinishEventHandler handler)
        {
            lock(this) {
                if (m_ConnectionPoint == null) Init();
                _DX360VideoPlayerLiteEvents_SinkHelper helper = new _DX360VideoPlayerLiteEvents_SinkHelper();
                // Advise connects the helper to the control before its delegate is stored. Both
                // steps happen under the lock, so other add and remove calls never see a
                // half-built helper in the list.
                m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_OnFinishDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Scans the helpers in order and removes only the first whose OnFinish delegate equals the
        /// handler. Delegate equality compares the target and method, so a newly created delegate
        /// for the same method and object matches. A handler that matches nothing leaves everything
        /// unchanged.
        /// </summary>
        public void remove_OnFinish(_DX360VideoPlayerLiteEvents_OnFinishEventHandler handler)
        {
            lock(this) {
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _DX360VideoPlayerLiteEvents_SinkHelper helper = (_DX360VideoPlayerLiteEvents_SinkHelper) m_aEventSinkHelpers[index];
                    // The null check skips helpers created for other events, whose OnFinish slot
                    // is empty.
                    if ((helper.m_OnFinishDelegate != null) && (helper.m_OnFinishDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // The count was read before RemoveAt, so a count of 1 means the list is
                        // now empty. The connection point is released (only a COM object has a
                        // reference count to release) and both fields are cleared, and the next
                        // add goes through Init again.
                        if (count==1) {
                            if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        // Stops after one removal. Besides limiting removal to one handler, this
                        // avoids indexing past the list, which shrank by RemoveAt while count kept
                        // the old length.
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnFinish, storing the handler in the OnPlaying slot of a new advised
        /// helper.
        /// </summary>
        public void add_OnPlaying(_DX360VideoPlayerLiteEvents_OnPlayingEventHandler handler)
        {
            lock(this) {
                if (m_ConnectionPoint == null) Init();
                _DX360VideoPlayerLiteEvents_SinkHelper helper = new _DX360VideoPlayerLiteEvents_SinkHelper();
                m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_OnPlayingDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search and teardown as remove_OnFinish, matching on the OnPlaying slot instead.
        /// </summary>
        public void remove_OnPlaying(_DX360VideoPlayerLiteEvents_OnPlayingEventHandler handler)
        {
            lock(this) {
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _DX360VideoPlayerLiteEvents_SinkHelper helper = (_DX360VideoPlayerLiteEvents_SinkHelper) m_aEventSinkHelpers[index];
                    if ((helper.m_OnPlayingDelegate != null) && (helper.m_OnPlayingDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count==1) {
                            if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnFinish, storing the handler in the MouseUp slot.
        /// </summary>
        public void add_MouseUp(_DX360VideoPlayerLiteEvents_MouseUpEventHandler handler)
        {
            lock(this) {
                if (m_ConnectionPoint == null) Init();
                _DX360VideoPlayerLiteEvents_SinkHelper helper = new _DX360VideoPlayerLiteEvents_SinkHelper();
                m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_MouseUpDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search and teardown as remove_OnFinish, matching on the MouseUp slot.
        /// </summary>
        public void remove_MouseUp(_DX360VideoPlayerLiteEvents_MouseUpEventHandler handler)
        {
            lock(this) {
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _DX360VideoPlayerLiteEvents_SinkHelper helper = (_DX360VideoPlayerLiteEvents_SinkHelper) m_aEventSinkHelpers[index];
                    if ((helper.m_MouseUpDelegate != null) && (helper.m_MouseUpDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count==1) {
                            if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnFinish, storing the handler in the MouseMove slot, which the
        /// control may call many times as the pointer moves.
        /// </summary>
        public void add_MouseMove(_DX360VideoPlayerLiteEvents_MouseMoveEventHandler handler)
        {
            lock(this) {
                if (m_ConnectionPoint == null) Init();
                _DX360VideoPlayerLiteEvents_SinkHelper helper = new _DX360VideoPlayerLiteEvents_SinkHelper();
                m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_MouseMoveDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search and teardown as remove_OnFinish, matching on the MouseMove slot.
        /// </summary>
        public void remove_MouseMove(_DX360VideoPlayerLiteEvents_MouseMoveEventHandler handler)
        {
            lock(this) {
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _DX360VideoPlayerLiteEvents_SinkHelper helper = (_DX360VideoPlayerLiteEvents_SinkHelper) m_aEventSinkHelpers[index];
                    if ((helper.m_MouseMoveDelegate != null) && (helper.m_MouseMoveDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count==1) {
                            if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnFinish, storing the handler in the MouseDown slot.
        /// </summary>
        public void add_MouseDown(_DX360VideoPlayerLiteEvents_MouseDownEventHandler handler)
        {
            lock(this) {
                if (m_ConnectionPoint == null) Init();
                _DX360VideoPlayerLiteEvents_SinkHelper helper = new _DX360VideoPlayerLiteEvents_SinkHelper();
                m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_MouseDownDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search and teardown as remove_OnFinish, matching on the MouseDown slot.
        /// </summary>
        public void remove_MouseDown(_DX360VideoPlayerLiteEvents_MouseDownEventHandler handler)
        {
            lock(this) {
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _DX360VideoPlayerLiteEvents_SinkHelper helper = (_DX360VideoPlayerLiteEvents_SinkHelper) m_aEventSinkHelpers[index];
                    if ((helper.m_MouseDownDelegate != null) && (helper.m_MouseDownDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count==1) {
                            if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnFinish, storing the handler in the DblClick slot.
        /// </summary>
        public void add_DblClick(_DX360VideoPlayerLiteEvents_DblClickEventHandler handler)
        {
            lock(this) {
                if (m_ConnectionPoint == null) Init();
                _DX360VideoPlayerLiteEvents_SinkHelper helper = new _DX360VideoPlayerLiteEvents_SinkHelper();
                m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_DblClickDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search and teardown as remove_OnFinish, matching on the DblClick slot.
        /// </summary>
        public void remove_DblClick(_DX360VideoPlayerLiteEvents_DblClickEventHandler handler)
        {
            lock(this) {
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _DX360VideoPlayerLiteEvents_SinkHelper helper = (_DX360VideoPlayerLiteEvents_SinkHelper) m_aEventSinkHelpers[index];
                    if ((helper.m_DblClickDelegate != null) && (helper.m_DblClickDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count==1) {
                            if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnFinish, storing the handler in the Click slot.
        /// </summary>
        public void add_Click(_DX360VideoPlayerLiteEvents_ClickEventHandler handler)
        {
            lock(this) {
                if (m_ConnectionPoint == null) Init();
                _DX360VideoPlayerLiteEvents_SinkHelper helper = new _DX360VideoPlayerLiteEvents_SinkHelper();
                m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ClickDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search and teardown as remove_OnFinish, matching on the Click slot.
        /// </summary>
        public void remove_Click(_DX360VideoPlayerLiteEvents_ClickEventHandler handler)
        {
            lock(this) {
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _DX360VideoPlayerLiteEvents_SinkHelper helper = (_DX360VideoPlayerLiteEvents_SinkHelper) m_aEventSinkHelpers[index];
                    if ((helper.m_ClickDelegate != null) && (helper.m_ClickDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count==1) {
                            if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Only stores the container. No connection point is looked up until the first handler is
        /// added. The cast throws InvalidCastException if the object does not implement the
        /// connection point container interface.
        /// </summary>
        public _DX360VideoPlayerLiteEvents_EventProvider(object ConnectionPointContainer)
        {
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer) ConnectionPointContainer;
        }
        
        /// <summary>
        /// Unadvises every sink helper still advised and releases the connection point. As a
        /// finalizer's cleanup it throws nothing.
        /// </summary>
        public void Finalize()
        {
            lock(this) {
                try {
                    if (m_ConnectionPoint != null) {
                        foreach (_DX360VideoPlayerLiteEvents_SinkHelper helper in m_aEventSinkHelpers)
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (Marshal.IsComObject(m_ConnectionPoint)) Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                } catch (Exception) { }
            }
        }
        
        /// <summary>
        /// Runs the finalizer's cleanup right away, then tells the garbage collector not to run the
        /// finalizer again for this object.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            GC.SuppressFinalize(this);
        }
    }
}
