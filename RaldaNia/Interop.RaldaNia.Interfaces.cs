/*
 * Declares the player control's COM contract for managed code. _DX360VideoPlayerLite lists the
 * control's properties and methods, and _DX360VideoPlayerLiteEvents lists the events the control
 * calls outward. Both are dispatch-only, so the runtime calls them through IDispatch by each
 * member's DispId, and those numbers must match the control's. X360VideoPlayerLite joins the
 * method interface with _DX360VideoPlayerLiteEvents_Event, whose add_ and remove_ pairs the
 * runtime routes to the event provider named in its ComEventInterface attribute. The sender-less
 * delegates are the handler types those pairs accept, one per event method.
 */
namespace RaldaNia {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// X360VideoPlayerLite carries the same GUID. FHidden keeps the interface out of type-library
    /// browsers, and FDispatchable marks it callable through IDispatch.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("2FDB6D98-0EAD-4DFA-9F59-E72D4CF40445")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _DX360VideoPlayerLite {
        
        /// <summary>
        /// Properties use DispIds 1 to 3 and methods start at 5. The runtime sends the number, not
        /// the name, so renaming a member is harmless but changing a DispId redirects the call.
        /// </summary>
        [DispIdAttribute(1)]
        bool XAspectRatio { get; set; }
        
        [DispIdAttribute(2)]
        bool XLoop { get; set; }
        
        [DispIdAttribute(3)]
        bool XMute { get; set; }
        
        /// <summary>
        /// BStr marshaling turns the control's COM string into a managed string on return, and the
        /// same holds for GetPositionHHMMSS.
        /// </summary>
        [DispIdAttribute(5)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        string GetDurationHHMMSS();
        
        [DispIdAttribute(6)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Pause();
        
        [DispIdAttribute(7)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Stop();
        
        /// <summary>
        /// The slider maximum is declared as a short and the slider position as an int.
        /// </summary>
        [DispIdAttribute(8)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetSliderMax();
        
        [DispIdAttribute(9)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetSliderPosition();
        
        [DispIdAttribute(10)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetSliderPosition(int Position);
        
        [DispIdAttribute(11)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetDuration();
        
        [DispIdAttribute(12)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetPlaybackRate();
        
        [DispIdAttribute(13)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetPlaybackRate(double PlaybackRate);
        
        [DispIdAttribute(14)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetPosition();
        
        [DispIdAttribute(15)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        string GetPositionHHMMSS();
        
        [DispIdAttribute(16)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetPosition(double Position);
        
        [DispIdAttribute(17)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetAudioBalance();
        
        [DispIdAttribute(18)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetAudioBalance(int Balance);
        
        [DispIdAttribute(19)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetAudioVolume();
        
        [DispIdAttribute(20)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetAudioVolume(short Volume);
        
        [DispIdAttribute(21)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetVideoHeight();
        
        [DispIdAttribute(22)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetVideoWidth();
        
        [DispIdAttribute(23)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Play();
        
        /// <summary>
        /// The managed path is converted to a BStr for the call. The same holds for LoadMediaFile.
        /// </summary>
        [DispIdAttribute(24)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetCurrentImage([MarshalAs(UnmanagedType.BStr)] string FilePath);
        
        [DispIdAttribute(25)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FlipVideo();
        
        [DispIdAttribute(26)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LoadMediaFile([MarshalAs(UnmanagedType.BStr)] string FilePath);
        
        [DispIdAttribute(27)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MirrorVideo();
        
        /// <summary>
        /// -552 is the standard OLE dispatch ID for showing an about box, a stock value rather than
        /// part of the control's own numbering.
        /// </summary>
        [DispIdAttribute(-552)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
    }
    
    /// <summary>
    /// The control calls these methods on each advised sink. This interface's GUID is the key
    /// passed to FindConnectionPoint, so it must match the events interface the control's
    /// connection point serves.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("1F2A3148-3211-48EF-BCCA-5DB8D182EE5E")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DX360VideoPlayerLiteEvents {
        /// <summary>
        /// -600, -601 and -605 to -607 are the standard OLE stock-event IDs for click,
        /// double-click, mouse down, mouse move and mouse up. The control's own events use 1 and 2.
        /// </summary>
        [DispIdAttribute(-600)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        
        [DispIdAttribute(-601)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DblClick();
        
        /// <summary>
        /// Button and Shift arrive as shorts. ComAliasName labels x and y as OLE pixel positions,
        /// but they marshal as plain ints.
        /// </summary>
        [DispIdAttribute(-605)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseDown(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
        
        [DispIdAttribute(-606)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseMove(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
        
        [DispIdAttribute(-607)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnPlaying();
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnFinish();
    }
    
    /// <summary>
    /// Each delegate matches one event method's parameters exactly, with no sender.
    /// ComVisible(false) keeps them out of what COM sees.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _DX360VideoPlayerLiteEvents_ClickEventHandler();
    
    [ComVisibleAttribute(false)]
    public delegate void _DX360VideoPlayerLiteEvents_DblClickEventHandler();
    
    [ComVisibleAttribute(false)]
    public delegate void _DX360VideoPlayerLiteEvents_MouseDownEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    
    [ComVisibleAttribute(false)]
    public delegate void _DX360VideoPlayerLiteEvents_MouseMoveEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    
    [ComVisibleAttribute(false)]
    public delegate void _DX360VideoPlayerLiteEvents_MouseUpEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    
    [ComVisibleAttribute(false)]
    public delegate void _DX360VideoPlayerLiteEvents_OnFinishEventHandler();
    
    [ComVisibleAttribute(false)]
    public delegate void _DX360VideoPlayerLiteEvents_OnPlayingEventHandler();
    
    /// <summary>
    /// Shares the dispatch interface's GUID. With ComImport and CoClass, C# lets code write new
    /// X360VideoPlayerLite(), which creates an X360VideoPlayerLiteClass.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("2FDB6D98-0EAD-4DFA-9F59-E72D4CF40445")]
    [CoClassAttribute(typeof(X360VideoPlayerLiteClass))]
    public interface X360VideoPlayerLite : _DX360VideoPlayerLite, _DX360VideoPlayerLiteEvents_Event {
    }
    
    /// <summary>
    /// ComEventInterface ties the outgoing interface to _DX360VideoPlayerLiteEvents_EventProvider.
    /// The runtime creates that provider for the object and sends each add_ and remove_ call to it.
    /// </summary>
    [ComEventInterfaceAttribute(typeof(_DX360VideoPlayerLiteEvents), typeof(_DX360VideoPlayerLiteEvents_EventProvider))]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    [ComVisibleAttribute(false)]
    public interface _DX360VideoPlayerLiteEvents_Event {
        /// <summary>
        /// Each add_ registers one handler for one event. Each remove_ undoes one earlier add_ of
        /// an equal delegate.
        /// </summary>
        void add_OnFinish(_DX360VideoPlayerLiteEvents_OnFinishEventHandler handler);
        void remove_OnFinish(_DX360VideoPlayerLiteEvents_OnFinishEventHandler handler);
        void add_OnPlaying(_DX360VideoPlayerLiteEvents_OnPlayingEventHandler handler);
        void remove_OnPlaying(_DX360VideoPlayerLiteEvents_OnPlayingEventHandler handler);
        void add_MouseUp(_DX360VideoPlayerLiteEvents_MouseUpEventHandler handler);
        void remove_MouseUp(_DX360VideoPlayerLiteEvents_MouseUpEventHandler handler);
        void add_MouseMove(_DX360VideoPlayerLiteEvents_MouseMoveEventHandler handler);
        void remove_MouseMove(_DX360VideoPlayerLiteEvents_MouseMoveEventHandler handler);
        void add_MouseDown(_DX360VideoPlayerLiteEvents_MouseDownEventHandler handler);
        void remove_MouseDown(_DX360VideoPlayerLiteEvents_MouseDownEventHandler handler);
        void add_DblClick(_DX360VideoPlayerLiteEvents_DblClickEventHandler handler);
        void remove_DblClick(_DX360VideoPlayerLiteEvents_DblClickEventHandler handler);
        void add_Click(_DX360VideoPlayerLiteEvents_ClickEventHandler handler);
        void remove_Click(_DX360VideoPlayerLiteEvents_ClickEventHandler handler);
    }
}
