/*
 * Stand-in for the native player control, which needs COM and ActiveX hosting that this platform
 * lacks. It draws no video. It keeps the control's state, hands the media work to ffmpeg's tools
 * (ffprobe for duration, width and height; ffmpeg for a captured frame) and keeps time with a
 * Windows Forms timer, delivering the control's events to the sinks advised at its connection point.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace RaldaNia
{
    public class X360VideoPlayerLiteStandIn : _DX360VideoPlayerLite, UCOMIConnectionPointContainer, UCOMIConnectionPoint
    {
        private const short SliderMax = 1000;
        private readonly Timer clock = new Timer();
        private readonly Stopwatch sinceTick = new Stopwatch();
        private readonly Dictionary<int, _DX360VideoPlayerLiteEvents> sinks = new Dictionary<int, _DX360VideoPlayerLiteEvents>();
        private int lastCookie;
        private string file;
        private double duration, position, rate = 1;
        private int width, height, balance;
        private short volume = 100;
        private bool flip, mirror;

        public X360VideoPlayerLiteStandIn()
        {
            clock.Interval = 100;
            clock.Tick += OnTick;
        }

        public bool XAspectRatio { get; set; }
        public bool XLoop { get; set; }
        public bool XMute { get; set; }

        public void LoadMediaFile(string FilePath)
        {
            Stop();
            file = FilePath;
            position = 0;
            Dictionary<string, string> info = new Dictionary<string, string>();
            foreach (string line in Run("ffprobe", "-v error -select_streams v:0 -show_entries stream=width,height:format=duration -of default=nw=1 \"" + FilePath + "\"").Split('\n'))
            {
                string[] pair = line.Trim().Split('=');
                if (pair.Length == 2) info[pair[0]] = pair[1];
            }
            duration = Number(info, "duration");
            width = (int)Number(info, "width");
            height = (int)Number(info, "height");
        }

        public void Play()
        {
            sinceTick.Restart();
            clock.Start();
        }

        public void Pause()
        {
            clock.Stop();
        }

        public void Stop()
        {
            clock.Stop();
        }

        private void OnTick(object sender, EventArgs e)
        {
            position += sinceTick.Elapsed.TotalSeconds * rate;
            sinceTick.Restart();
            bool finished = position >= duration && !XLoop;
            if (position >= duration) position = finished ? duration : 0;
            if (finished) clock.Stop();
            Raise(sink => sink.OnPlaying());
            if (finished) Raise(sink => sink.OnFinish());
        }

        private void Raise(Action<_DX360VideoPlayerLiteEvents> call)
        {
            foreach (_DX360VideoPlayerLiteEvents sink in new List<_DX360VideoPlayerLiteEvents>(sinks.Values)) call(sink);
        }

        public short GetSliderMax() { return SliderMax; }
        public int GetSliderPosition() { return duration > 0 ? (int)(position / duration * SliderMax) : 0; }
        public void SetSliderPosition(int Position) { SetPosition(Position * duration / SliderMax); }
        public double GetDuration() { return duration; }
        public string GetDurationHHMMSS() { return HHMMSS(duration); }
        public double GetPosition() { return position; }
        public string GetPositionHHMMSS() { return HHMMSS(position); }
        public void SetPosition(double Position) { position = Math.Max(0, Math.Min(Position, duration)); }
        public double GetPlaybackRate() { throw new NotSupportedException(); }
        public void SetPlaybackRate(double PlaybackRate) { rate = PlaybackRate; }
        public int GetAudioBalance() { return balance; }
        public void SetAudioBalance(int Balance) { balance = Balance; }
        public short GetAudioVolume() { return volume; }
        public void SetAudioVolume(short Volume) { volume = Volume; }
        public int GetVideoHeight() { return height; }
        public int GetVideoWidth() { return width; }
        public void FlipVideo() { flip = !flip; }
        public void MirrorVideo() { mirror = !mirror; }
        public void AboutBox() { throw new NotSupportedException(); }

        /// <summary>
        /// Decodes up to a second before the position and keeps the last frame, which is the one
        /// showing at the position, even at the very end where no frame starts.
        /// </summary>
        public void GetCurrentImage(string FilePath)
        {
            double start = Math.Max(position - 1, 0);
            Run("ffmpeg", string.Format(CultureInfo.InvariantCulture, "-y -v error -ss {0} -i \"{1}\" -t {2} -update 1 -vf null{3}{4} \"file:{5}\"",
                start, file, position - start + 0.001, flip ? ",vflip" : "", mirror ? ",hflip" : "", FilePath));
        }

        public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
        {
            if (riid != typeof(_DX360VideoPlayerLiteEvents).GUID) throw new COMException("No such connection point", unchecked((int)0x80040200));
            ppCP = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++lastCookie;
            // A COM connection point queries the sink for the event interface and returns an error
            // code when the sink lacks it; this stub casts directly instead, so a sink of another
            // type throws InvalidCastException.
            sinks.Add(pdwCookie, (_DX360VideoPlayerLiteEvents)pUnkSink);
        }

        /// <summary>
        /// An unknown cookie is silently ignored here, whereas a COM connection point reports it as
        /// an error.
        /// </summary>
        public void Unadvise(int dwCookie) { sinks.Remove(dwCookie); }
        /// <summary>
        /// EnumConnectionPoints and EnumConnections throw here instead of returning the enumerators
        /// that the COM interfaces define.
        /// </summary>
        public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
        /// <summary>
        /// A COM connection point returns the IID of its event interface and the container it
        /// belongs to; these two members throw instead.
        /// </summary>
        public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
        public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
        public void EnumConnections(out UCOMIEnumConnections ppEnum) { throw new NotSupportedException(); }

        private static string HHMMSS(double seconds)
        {
            return TimeSpan.FromSeconds(seconds).ToString(@"hh\:mm\:ss");
        }

        private static double Number(Dictionary<string, string> info, string key)
        {
            string text;
            double value;
            return info.TryGetValue(key, out text) && double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out value) ? value : 0;
        }

        private static string Run(string program, string arguments)
        {
            ProcessStartInfo start = new ProcessStartInfo(program, arguments) { UseShellExecute = false, RedirectStandardOutput = true, CreateNoWindow = true };
            using (Process process = Process.Start(start))
            {
                string output = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
                return output;
            }
        }
    }
}
