// The control's events reach the wrapper's subscribers, and the interop event provider advises and
// unadvises one sink a handler at the control's connection point.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AxRaldaNia;
using RaldaNia;
using Xunit;

public class EventTests
{
    /// <summary>
    /// Plays a real clip in a shown form and records the sender of every OnPlaying and OnFinish
    /// raised through the wrapper.
    /// </summary>
    [Fact]
    public void PlaybackEventsReachTheWrappersSubscribersWithTheWrapperAsSender()
    {
        string clip = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "events.mp4");
        // Runs ffmpeg to write a one-second 160x120 test-pattern clip to the temp folder and waits
        // for it to finish, so the player has a real file; -y overwrites any clip left by an
        // earlier run.
        Process.Start(new ProcessStartInfo("ffmpeg", "-v error -y -f lavfi -i testsrc=duration=1:size=160x120 " + clip) { UseShellExecute = false }).WaitForExit();
        Form form = new Form();
        AxX360VideoPlayerLite player = new AxX360VideoPlayerLite();
        form.Controls.Add(player);
        form.Show();
        List<object> playing = new List<object>(), finished = new List<object>();
        player.OnPlaying += (sender, e) => playing.Add(sender);
        player.OnFinish += (sender, e) => finished.Add(sender);
        player.LoadMediaFile(clip);
        player.Play();
        // Application.DoEvents handles pending window messages on this thread, so the loop stays
        // responsive while it waits up to five seconds for the first OnFinish.
        Stopwatch watch = Stopwatch.StartNew();
        while (finished.Count == 0 && watch.Elapsed.TotalSeconds < 5) Application.DoEvents();
        // Exactly one finish, sent by the wrapper, is expected; if none arrived in time the list
        // is empty and the assertion fails instead of the test hanging.
        Assert.Equal(new object[] { player }, finished);
        Assert.NotEmpty(playing);
        Assert.All(playing, sender => Assert.Same(player, sender));
        form.Close();
    }

    [Fact]
    public void ClickAndMouseEventsReachTheWrappersSubscribersUnchanged()
    {
        AxX360VideoPlayerLite player = new AxX360VideoPlayerLite();
        List<string> seen = new List<string>();
        player.ClickEvent += (sender, e) => seen.Add(sender == player ? "Click" : "?");
        player.DblClick += (sender, e) => seen.Add(sender == player ? "DblClick" : "?");
        // Button, shift, x and y are joined with no separators; MouseMove(2, 1, 30, 40) is
        // recorded as "Move 213040", and any other sender records "?".
        player.MouseDownEvent += (sender, e) => seen.Add(sender == player ? "Down " + e.button + e.shift + e.x + e.y : "?");
        player.MouseMoveEvent += (sender, e) => seen.Add(sender == player ? "Move " + e.button + e.shift + e.x + e.y : "?");
        player.MouseUpEvent += (sender, e) => seen.Add(sender == player ? "Up " + e.button + e.shift + e.x + e.y : "?");
        // The multicaster is called directly as the control would call it, so no window or media
        // is needed.
        _DX360VideoPlayerLiteEvents control = new AxX360VideoPlayerLiteEventMulticaster(player);
        control.Click();
        control.DblClick();
        control.MouseDown(1, 2, 3, 4);
        control.MouseMove(2, 1, 30, 40);
        control.MouseUp(4, 0, 5, 6);
        Assert.Equal(new[] { "Click", "DblClick", "Down 1234", "Move 213040", "Up 4056" }, seen);
    }

    [Fact]
    public void ProviderAdvisesAndUnadvisesOneSinkAHandler()
    {
        // The fake serves as both container and connection point, counting lookups and holding
        // advised sinks by cookie.
        ConnectionPoint control = new ConnectionPoint();
        _DX360VideoPlayerLiteEvents_Event events = new _DX360VideoPlayerLiteEvents_EventProvider(control);
        int finished = 0, playing = 0;
        _DX360VideoPlayerLiteEvents_OnFinishEventHandler onFinish = () => finished++;
        events.add_OnFinish(onFinish);
        events.add_OnPlaying(() => playing++);
        // Adding handlers for two different events advises two separate sinks.
        Assert.Equal(2, control.Sinks.Count);
        // Fire calls every advised sink, but only the OnFinish handler's sink counts it, so
        // playing stays 0.
        control.Fire(sink => sink.OnFinish());
        Assert.Equal(new[] { 1, 0 }, new[] { finished, playing });
        events.remove_OnFinish(onFinish);
        Assert.Single(control.Sinks);
        // Only the OnPlaying sink is left, so finished stays at 1 while playing becomes 1.
        control.Fire(sink => { sink.OnFinish(); sink.OnPlaying(); });
        Assert.Equal(new[] { 1, 1 }, new[] { finished, playing });
        ((IDisposable)events).Dispose();
        Assert.Empty(control.Sinks);
    }

    [Fact]
    public void OnlyTheFirstAddFindsThePointUntilTheLastHandlerIsRemoved()
    {
        ConnectionPoint control = new ConnectionPoint();
        _DX360VideoPlayerLiteEvents_Event events = new _DX360VideoPlayerLiteEvents_EventProvider(control);
        _DX360VideoPlayerLiteEvents_ClickEventHandler click = () => { }, other = () => { };
        events.add_Click(click);
        events.add_Click(other);
        // The second add reuses the point found by the first, so the lookup count stays 1.
        Assert.Equal(1, control.Found);
        // Removing a handler that was never added, whether for another event or as a new delegate
        // for Click, unadvises nothing.
        events.remove_DblClick(() => { });
        events.remove_Click(() => { });
        Assert.Equal(2, control.Sinks.Count);
        events.remove_Click(click);
        events.remove_Click(other);
        Assert.Empty(control.Sinks);
        // With every handler gone, the next add looks the point up again, so Found becomes 2.
        events.add_Click(click);
        Assert.Equal(2, control.Found);
    }

    /// <summary>A control's connection point as the provider sees it.</summary>
    private class ConnectionPoint : UCOMIConnectionPointContainer, UCOMIConnectionPoint
    {
        public readonly Dictionary<int, _DX360VideoPlayerLiteEvents> Sinks = new Dictionary<int, _DX360VideoPlayerLiteEvents>();
        public int Found, Cookies;

        public void Fire(Action<_DX360VideoPlayerLiteEvents> call) { foreach (var sink in Sinks.Values) call(sink); }

        public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
        {
            // Fails the test unless the provider asks for the events interface by its GUID.
            Assert.Equal(typeof(_DX360VideoPlayerLiteEvents).GUID, riid);
            Found++;
            ppCP = this;
        }

        /// <summary>
        /// Cookies start at 1 and rise with each Advise and are never reused, so each sink has its
        /// own key.
        /// </summary>
        public void Advise(object pUnkSink, out int pdwCookie) { Sinks.Add(pdwCookie = ++Cookies, (_DX360VideoPlayerLiteEvents)pUnkSink); }
        /// <summary>
        /// Unadvising a cookie that is not held fails the test.
        /// </summary>
        public void Unadvise(int dwCookie) { Assert.True(Sinks.Remove(dwCookie)); }
        public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
        public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
        public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
        public void EnumConnections(out UCOMIEnumConnections ppEnum) { throw new NotSupportedException(); }
    }
}
