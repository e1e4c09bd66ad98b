/*
 * Hosts the player control on a form as an AxHost: each member forwards to the control's dispatch
 * interface, and the control's events arrive through the event multicaster advised at its
 * connection point. Where this platform has no ActiveX hosting, the stand-in for the native control
 * is joined in its place.
 */
namespace AxRaldaNia {
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID matches the string passed to the base constructor and the class GUID on
    /// X360VideoPlayerLiteClass.
    /// </summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{4b3476c6-185a-4d19-bb09-718b565fa67b}")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxX360VideoPlayerLite : System.Windows.Forms.AxHost {

        /// <summary>
        /// Typed view of the hosted control. It stays null until AttachInterfaces or the
        /// CreateHandle fallback assigns it, and while it is null every member below throws
        /// InvalidActiveXStateException instead of calling out.
        /// </summary>
        private RaldaNia._DX360VideoPlayerLite ocx;

        /// <summary>
        /// Created in CreateSink with this wrapper passed in, then advised at connectionPoint. Its
        /// registration is identified by cookie.
        /// </summary>
        private AxX360VideoPlayerLiteEventMulticaster eventMulticaster;

        /// <summary>
        /// Found on the control by the events interface's GUID. It stays null if CreateSink never
        /// reached FindConnectionPoint, and DetachSink needs it to unadvise.
        /// </summary>
        private UCOMIConnectionPoint connectionPoint;

        /// <summary>
        /// Token from Advise for eventMulticaster's registration, which DetachSink hands back to
        /// Unadvise.
        /// </summary>
        private int cookie;

        /// <summary>
        /// Only passes the control's class GUID to AxHost, which the base class uses to create the
        /// native control. The typed interface and the sink are set up later.
        /// </summary>
        public AxX360VideoPlayerLite() :
                base("4b3476c6-185a-4d19-bb09-718b565fa67b") {
        }

        /// <summary>
        /// Each property and method below follows the same pattern: a null ocx raises
        /// InvalidActiveXStateException carrying the member name and whether a get, a set or a
        /// method call failed, and otherwise the call goes straight to the control. The DispId
        /// matches the one on the interface property, so both name the same control property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual bool XAspectRatio {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XAspectRatio", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.XAspectRatio;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XAspectRatio", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.XAspectRatio = value;
            }
        }

        /// <summary>
        /// Same guarded get and set as XAspectRatio, on the control property with DispId 2.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual bool XLoop {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XLoop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.XLoop;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XLoop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.XLoop = value;
            }
        }

        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual bool XMute {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XMute", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.XMute;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("XMute", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.XMute = value;
            }
        }

        /// <summary>
        /// The string is formatted by the control. This wrapper neither parses nor checks it.
        /// </summary>
        public virtual string GetDurationHHMMSS() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDurationHHMMSS", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetDurationHHMMSS();
        }

        public virtual void Pause() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Pause", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Pause();
        }

        public virtual void Stop() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Stop", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Stop();
        }

        /// <summary>
        /// The maximum is a short while the position methods use int. No value is range-checked
        /// here, so any clamping is up to the control.
        /// </summary>
        public virtual short GetSliderMax() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSliderMax", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSliderMax();
        }

        public virtual int GetSliderPosition() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSliderPosition", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetSliderPosition();
        }

        public virtual void SetSliderPosition(int position) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSliderPosition", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetSliderPosition(position);
        }

        /// <summary>
        /// Duration and position are doubles, a scale separate from the integer slider. This
        /// wrapper converts nothing between the two.
        /// </summary>
        public virtual double GetDuration() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDuration", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetDuration();
        }

        /// <summary>
        /// The rate is forwarded unchanged, and no limits are applied here.
        /// </summary>
        public virtual void SetPlaybackRate(double playbackRate) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPlaybackRate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetPlaybackRate(playbackRate);
        }

        public virtual double GetPosition() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPosition", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPosition();
        }

        public virtual string GetPositionHHMMSS() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetPositionHHMMSS", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetPositionHHMMSS();
        }

        public virtual void SetPosition(double position) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPosition", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetPosition(position);
        }

        /// <summary>
        /// Balance is an int and volume a short, as the interface declares. Neither is checked
        /// before forwarding.
        /// </summary>
        public virtual int GetAudioBalance() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetAudioBalance", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetAudioBalance();
        }

        public virtual void SetAudioBalance(int balance) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetAudioBalance", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetAudioBalance(balance);
        }

        public virtual short GetAudioVolume() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetAudioVolume", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetAudioVolume();
        }

        public virtual void SetAudioVolume(short volume) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetAudioVolume", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetAudioVolume(volume);
        }

        public virtual int GetVideoHeight() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVideoHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetVideoHeight();
        }

        public virtual int GetVideoWidth() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVideoWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetVideoWidth();
        }

        public virtual void Play() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Play", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Play();
        }

        /// <summary>
        /// Returns nothing. The path is the only data sent, marshaled as a BStr per the interface
        /// declaration.
        /// </summary>
        public virtual void GetCurrentImage(string filePath) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCurrentImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetCurrentImage(filePath);
        }

        public virtual void FlipVideo() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FlipVideo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.FlipVideo();
        }

        /// <summary>
        /// The path is forwarded as given. No existence check happens here, so how a bad path is
        /// handled depends on the control.
        /// </summary>
        public virtual void LoadMediaFile(string filePath) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LoadMediaFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LoadMediaFile(filePath);
        }

        public virtual void MirrorVideo() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MirrorVideo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MirrorVideo();
        }

        /// <summary>
        /// These events fire only when the Raise methods below are called. MouseUpEvent,
        /// MouseMoveEvent, MouseDownEvent and ClickEvent are separate from Control's own MouseUp,
        /// MouseMove, MouseDown and Click events and do not replace them.
        /// </summary>
        public event System.EventHandler OnFinish;
        public event System.EventHandler OnPlaying;
        /// <summary>
        /// These three use the handler types declared at the end of this namespace, which pass a
        /// sender and one object holding the mouse values. The same-named delegates in RaldaNia
        /// take the four raw values and no sender.
        /// </summary>
        public event _DX360VideoPlayerLiteEvents_MouseUpEventHandler MouseUpEvent;
        public event _DX360VideoPlayerLiteEvents_MouseMoveEventHandler MouseMoveEvent;
        public event _DX360VideoPlayerLiteEvents_MouseDownEventHandler MouseDownEvent;
        public event System.EventHandler DblClick;
        public event System.EventHandler ClickEvent;

        /// <summary>
        /// Mono's AxHost cannot host an ActiveX control and says so here; the stand-in then becomes
        /// the control, once, and the wrapper has no window of its own.
        /// </summary>
        protected override void CreateHandle() {
            try {
                base.CreateHandle();
            }
            catch (System.NotSupportedException) {
                // The null check keeps a repeated failed CreateHandle from replacing an ocx that
                // already has a sink advised.
                if ((this.ocx == null)) {
                    this.ocx = new RaldaNia.X360VideoPlayerLiteStandIn();
                    // CreateSink is called directly so that RaldaNia.X360VideoPlayerLiteStandIn
                    // gets a sink. If that object is not a connection point container,
                    // CreateSink's catch leaves the wrapper without events.
                    this.CreateSink();
                }
            }
        }

        /// <summary>
        /// Runs three steps in order: build the multicaster, find the connection point, advise it.
        /// Any exception is caught and discarded, so the fields are set only as far as the steps
        /// got. A failed cast of ocx, for example, leaves connectionPoint null.
        /// </summary>
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxX360VideoPlayerLiteEventMulticaster(this);
                // The same GUID lookup that the RaldaNia event provider's Init performs, so both
                // reach the control's single events connection point.
                System.Guid eventsGuid = typeof(RaldaNia._DX360VideoPlayerLiteEvents).GUID;
                ((UCOMIConnectionPointContainer)(this.ocx)).FindConnectionPoint(ref eventsGuid, out this.connectionPoint);
                this.connectionPoint.Advise(this.eventMulticaster, out this.cookie);
            }
            catch (System.Exception) {
            }
        }

        /// <summary>
        /// Unadvise needs the cookie from CreateSink. If no sink was ever advised, connectionPoint
        /// is null, the call throws, and the catch ignores it.
        /// </summary>
        protected override void DetachSink() {
            try {
                this.connectionPoint.Unadvise(this.cookie);
            }
            catch (System.Exception) {
            }
        }

        /// <summary>
        /// The cast fails if GetOcx's object lacks the dispatch interface. The catch then leaves
        /// ocx as it was, so the members above keep throwing InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((RaldaNia._DX360VideoPlayerLite)(this.GetOcx()));
            }
            catch (System.Exception) {
            }
        }

        /// <summary>
        /// Each Raise method only checks for subscribers, so an event with no handlers is dropped
        /// without error. They are internal so code in this assembly can raise the public events,
        /// which only this class may invoke directly.
        /// </summary>
        internal void RaiseOnOnFinish(object sender, System.EventArgs e) {
            if ((this.OnFinish != null)) {
                this.OnFinish(sender, e);
            }
        }

        internal void RaiseOnOnPlaying(object sender, System.EventArgs e) {
            if ((this.OnPlaying != null)) {
                this.OnPlaying(sender, e);
            }
        }

        internal void RaiseOnMouseUpEvent(object sender, _DX360VideoPlayerLiteEvents_MouseUpEvent e) {
            if ((this.MouseUpEvent != null)) {
                this.MouseUpEvent(sender, e);
            }
        }

        internal void RaiseOnMouseMoveEvent(object sender, _DX360VideoPlayerLiteEvents_MouseMoveEvent e) {
            if ((this.MouseMoveEvent != null)) {
                this.MouseMoveEvent(sender, e);
            }
        }

        internal void RaiseOnMouseDownEvent(object sender, _DX360VideoPlayerLiteEvents_MouseDownEvent e) {
            if ((this.MouseDownEvent != null)) {
                this.MouseDownEvent(sender, e);
            }
        }

        internal void RaiseOnDblClick(object sender, System.EventArgs e) {
            if ((this.DblClick != null)) {
                this.DblClick(sender, e);
            }
        }

        internal void RaiseOnClickEvent(object sender, System.EventArgs e) {
            if ((this.ClickEvent != null)) {
                this.ClickEvent(sender, e);
            }
        }
    }

    /// <summary>
    /// Unlike RaldaNia's delegate of the same name, this one passes a sender plus one object
    /// holding all four mouse values.
    /// </summary>
    public delegate void _DX360VideoPlayerLiteEvents_MouseUpEventHandler(object sender, _DX360VideoPlayerLiteEvents_MouseUpEvent e);

    /// <summary>
    /// Plain holder for one mouse-up notification. Its public fields are set by the constructor and
    /// never validated.
    /// </summary>
    public class _DX360VideoPlayerLiteEvents_MouseUpEvent {
        public short button;
        public short shift;
        public int x;
        public int y;

        /// <summary>
        /// Arguments are stored as given, with no unit conversion of x and y.
        /// </summary>
        public _DX360VideoPlayerLiteEvents_MouseUpEvent(short button, short shift, int x, int y) {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    public delegate void _DX360VideoPlayerLiteEvents_MouseMoveEventHandler(object sender, _DX360VideoPlayerLiteEvents_MouseMoveEvent e);

    /// <summary>
    /// Same shape and copying as the mouse-up class.
    /// </summary>
    public class _DX360VideoPlayerLiteEvents_MouseMoveEvent {
        public short button;
        public short shift;
        public int x;
        public int y;

        public _DX360VideoPlayerLiteEvents_MouseMoveEvent(short button, short shift, int x, int y) {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    public delegate void _DX360VideoPlayerLiteEvents_MouseDownEventHandler(object sender, _DX360VideoPlayerLiteEvents_MouseDownEvent e);

    /// <summary>
    /// Same shape and copying as the mouse-up class.
    /// </summary>
    public class _DX360VideoPlayerLiteEvents_MouseDownEvent {
        public short button;
        public short shift;
        public int x;
        public int y;

        public _DX360VideoPlayerLiteEvents_MouseDownEvent(short button, short shift, int x, int y) {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
}
