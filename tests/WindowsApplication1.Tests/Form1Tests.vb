' Each thing Form1 does for its user, through the form as the program joins it to the player control,
' then the branches those rest on.
Public Class Form1Tests

    ''' <summary>
    ''' The clip is generated once by ffmpeg into the temp folder, cached by its file name, and
    ''' shared by every test that opens it.
    ''' </summary>
    Private Shared ReadOnly Short3s As String = Clip(3, "320x240")
    Private Shared ReadOnly Long5s As String = Clip(5, "640x360")

    <Fact>
    Public Sub StartSetsSliderRangeAndRateList()
        Dim form As Form1 = Open()
        Dim seek As TrackBar = Find(Of TrackBar)(form, "TrackBar1")
        ' The seek slider runs from 0 to 1000 whatever the clip's length, so a slider value is a
        ' thousandth of the duration.
        Assert.Equal({1000, 100, 10}, {seek.Maximum, seek.LargeChange, seek.SmallChange})
        Dim rates As ComboBox = Find(Of ComboBox)(form, "cboPlayRate")
        Assert.Equal({"0.5x", "1x", "2x"}, rates.Items.Cast(Of String)())
        Assert.Equal("1x", rates.Text)
        Close(form)
    End Sub

    <Fact>
    Public Sub BrowseShowsEachClipsInformation()
        Dim form As Form1 = Open(Short3s)
        ' A fresh form shows the full path, the duration both as hh:mm:ss and in seconds, the
        ' frame size, and volume 100 with balance 0.
        Assert.Equal({Short3s, "00:00:03", "3", "320", "240", "100", "0"},
                     {"txtFileName", "txtTotDur1", "txtTotDur2", "txtWidth", "txtHeight", "txtSound", "txtAudioBalance"}.Select(Function(name) Text(form, name)))
        ' Browsing a second clip on the same form must replace the duration and size shown.
        Browse(form, Long5s)
        Assert.Equal({"00:00:05", "5", "640", "360"}, {"txtTotDur1", "txtTotDur2", "txtWidth", "txtHeight"}.Select(Function(name) Text(form, name)))
        Close(form)
    End Sub

    <Fact>
    Public Sub PlayMovesSliderAndPositionAndAppliesAspectRatio()
        Dim form As Form1 = Open(Long5s)
        Click(form, "cmdPLAY")
        ' On the 5-second clip, a slider value of 200 is 200/1000 × 5 = 1 second, so both
        ' conditions say playback has passed one second.
        Assert.True(Pump(Function() Find(Of TrackBar)(form, "TrackBar1").Value > 200 AndAlso Val(Text(form, "txtCurPos2")) > 1))
        ' Pump stops as soon as the condition holds, so the position is then just past one second.
        Assert.Equal("00:00:01", Text(form, "txtCurPos1"))
        Assert.True(Control(form).XAspectRatio)
        Close(form)
    End Sub

    <Fact>
    Public Sub PauseHoldsThePosition()
        Dim form As Form1 = Open(Long5s)
        Click(form, "cmdPLAY")
        Pump(Function() Val(Text(form, "txtCurPos2")) > 0.5)
        Click(form, "cmdPAUSE")
        Dim held As String = Text(form, "txtCurPos2")
        ' The condition is never true, so this only pumps messages for the full half second,
        ' letting any further timer events arrive.
        Pump(Function() False, 0.5)
        Assert.Equal(held, Text(form, "txtCurPos2"))
        ' Compared to three decimal places, so the text and the control's position agree within
        ' rounding.
        Assert.Equal(Val(held), Control(form).GetPosition(), 3)
        Close(form)
    End Sub

    <Fact>
    Public Sub StopPutsSliderAndPlayerBackToTheStart()
        Dim form As Form1 = Open(Long5s)
        Click(form, "cmdPLAY")
        ' A slider value of 100 on the 5-second clip is half a second in.
        Pump(Function() Find(Of TrackBar)(form, "TrackBar1").Value > 100)
        Click(form, "cmdSTOP")
        Pump(Function() False, 0.5)
        Assert.Equal(0, Find(Of TrackBar)(form, "TrackBar1").Value)
        Assert.Equal(0.0, Control(form).GetPosition())
        ' The form is closed directly because Stop has already been pressed.
        form.Close()
    End Sub

    <Fact>
    Public Sub CaptureSavesTheFrameAtThePosition()
        Dim form As Form1 = Open(Long5s)
        ' The first capture has the clip's own 640×360 size, not the size of the control on the
        ' form.
        Dim first As Bitmap = Capture(form)
        Assert.Equal(New Size(640, 360), first.Size)
        Find(Of TextBox)(form, "txtSetCurPos").Text = "2.5"
        Click(form, "cmdSetCurPos")
        ' Two seconds later into the clip the frame must differ by more than Same's tolerance.
        Assert.False(Same(first, Capture(form)))
        Close(form)
    End Sub

    <Fact>
    Public Sub PlaybackRateChangesHowFastThePositionMoves()
        Dim form As Form1 = Open(Long5s)
        ' Rewinds to zero, plays for about one second of pumped time, pauses, then divides the
        ' position reached by the wall time spent.
        Dim speed = Function(index As Integer) As Double
                        Find(Of ComboBox)(form, "cboPlayRate").SelectedIndex = index
                        Control(form).SetPosition(0)
                        Dim watch As Stopwatch = Stopwatch.StartNew()
                        Click(form, "cmdPLAY")
                        Pump(Function() False, 1)
                        Click(form, "cmdPAUSE")
                        Return Control(form).GetPosition() / watch.Elapsed.TotalSeconds
                    End Function
        ' The ranges are wide because the wall time also covers start latency and pumping; at 2x,
        ' about one second of play gives a position near 2.
        Assert.InRange(speed(0), 0.3, 0.55)
        Assert.InRange(speed(1), 0.65, 1.05)
        Assert.InRange(speed(2), 1.35, 2.1)
        Close(form)
    End Sub

    <Fact>
    Public Sub VolumeSliderSetsAndShowsTheVolume()
        Dim form As Form1 = Open(Short3s)
        Drag(form, "TrackBar2", 40)
        Assert.Equal("40", Text(form, "txtSound"))
        ' Compared as a Short, the type GetAudioVolume returns.
        Assert.Equal(40S, Control(form).GetAudioVolume())
        Close(form)
    End Sub

    <Fact>
    Public Sub BalanceSliderSetsAndShowsTheBalance()
        Dim form As Form1 = Open(Short3s)
        Drag(form, "TrackBar3", -2500)
        Assert.Equal("-2500", Text(form, "txtAudioBalance"))
        Assert.Equal(-2500, Control(form).GetAudioBalance())
        Close(form)
    End Sub

    <Fact>
    Public Sub GoSeeksToTheSecondsTyped()
        Dim form As Form1 = Open(Short3s)
        Find(Of TextBox)(form, "txtSetCurPos").Text = "1.5"
        Click(form, "cmdSetCurPos")
        Assert.Equal(1.5, Control(form).GetPosition(), 3)
        ' 1.5 seconds of a 3-second clip is 1.5 / 3 × 1000 = 500 on the slider.
        Assert.Equal(500, Control(form).GetSliderPosition())
        ' Empty and non-numeric text must leave the position at 1.5 seconds.
        For Each typed As String In {"", "abc"}
            Find(Of TextBox)(form, "txtSetCurPos").Text = typed
            Click(form, "cmdSetCurPos")
            Assert.Equal(1.5, Control(form).GetPosition(), 3)
        Next
        Close(form)
    End Sub

    <Fact>
    Public Sub DraggingTheSeekSliderSeeks()
        Dim form As Form1 = Open(Short3s)
        ' 250 of 1000 on the 3-second clip is 0.25 × 3 = 0.75 seconds.
        Drag(form, "TrackBar1", 250)
        Assert.Equal(0.75, Control(form).GetPosition(), 3)
        Close(form)
    End Sub

    <Theory>
    <InlineData("chkAspectRatio", "XAspectRatio")>
    <InlineData("chkMute", "XMute")>
    Public Sub AspectRatioAndMuteBoxesSetTheControlEachClick(box As String, [property] As String)
        Dim form As Form1 = Open(Short3s)
        ' Two presses check both states, first on and then back off.
        For Each press As Integer In {1, 2}
            Toggle(form, box)
            ' CallByName reads the control property whose name comes from the InlineData row.
            Assert.Equal(Find(Of CheckBox)(form, box).Checked, CBool(CallByName(Control(form), [property], CallType.Get)))
        Next
        Close(form)
    End Sub

    <Fact>
    Public Sub RepeatStartsPlaybackOverAtTheEnd()
        ' A 1-second clip reaches its end within the 5-second wait.
        Dim form As Form1 = Open(Clip(1, "320x240"))
        Toggle(form, "chkLoop")
        Assert.True(Control(form).XLoop)
        Dim finished As Boolean = False, wrapped As Boolean = False, last As Double = 0
        AddHandler Control(form).OnFinish, Sub() finished = True
        AddHandler Control(form).OnPlaying, Sub()
                                                 ' A position lower than the previous OnPlaying
                                                 ' reading means playback restarted from the start.
                                                 wrapped = wrapped OrElse Control(form).GetPosition() < last
                                                 last = Control(form).GetPosition()
                                             End Sub
        Click(form, "cmdPLAY")
        Assert.True(Pump(Function() wrapped, 5))
        ' While looping, reaching the end must not raise OnFinish.
        Assert.False(finished)
        Close(form)
    End Sub

    <Fact>
    Public Sub EndOfMediaWithoutRepeatStopsAtTheEndAndRaisesOnFinish()
        Dim form As Form1 = Open(Clip(1, "320x240"))
        Dim finished As Integer = 0
        AddHandler Control(form).OnFinish, Sub() finished += 1
        Click(form, "cmdPLAY")
        Assert.True(Pump(Function() finished > 0, 5))
        ' The extra half second shows that OnFinish is raised only once.
        Pump(Function() False, 0.5)
        Assert.Equal(1, finished)
        ' At the end, the slider sits at its maximum and the position shows the whole clip length.
        Assert.Equal(1000, Find(Of TrackBar)(form, "TrackBar1").Value)
        Assert.Equal("1", Text(form, "txtCurPos2"))
        Close(form)
    End Sub

    <Theory>
    <InlineData("cmdFlip", True, False)>
    <InlineData("cmdMirror", False, True)>
    Public Sub FlipAndMirrorTurnTheNextCaptureAndASecondPressUndoesIt(button As String, flipped As Boolean, mirrored As Boolean)
        Dim form As Form1 = Open(Short3s)
        Dim plain As Bitmap = Capture(form)
        Click(form, button)
        ' Same samples a grid of pixels and reads the second image at the turned-over coordinates.
        Assert.True(Same(plain, Capture(form), flipped, mirrored))
        Click(form, button)
        Assert.True(Same(plain, Capture(form)))
        Close(form)
    End Sub

    <Fact>
    Public Sub CancelledBrowseChangesNothing()
        Dim form As Form1 = Open(Short3s)
        ' The answer is queued before the click, because the dialog blocks until it closes.
        Answer(Sub(dialog) CType(dialog.CancelButton, Button).PerformClick())
        Click(form, "cmdBrowse")
        Assert.Equal({Short3s, "3"}, {Text(form, "txtFileName"), Text(form, "txtTotDur2")})
        Close(form)
    End Sub

    <Fact>
    Public Sub PlayWithAnEmptyFileNameDoesNothing()
        Dim form As Form1 = Open()
        Click(form, "cmdPLAY")
        Assert.False(Control(form).XAspectRatio)
        Close(form)
    End Sub

    <Fact>
    Public Sub SeekPastTheEndStaysAtTheEnd()
        Dim form As Form1 = Open(Short3s)
        Find(Of TextBox)(form, "txtSetCurPos").Text = "99"
        Click(form, "cmdSetCurPos")
        ' A seek past the end is clamped to the 3-second length and the slider's maximum.
        Assert.Equal(3.0, Control(form).GetPosition())
        Assert.Equal(1000, Control(form).GetSliderPosition())
        Close(form)
    End Sub

End Class
