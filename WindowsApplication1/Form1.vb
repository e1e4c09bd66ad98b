''' <summary>
''' A Windows Forms front end for an embedded video player control. The user browses for a media
''' file, and the form loads it into the control and shows its duration, frame size, volume and
''' balance in text boxes. Buttons, check boxes, a combo box and track bars then pass play, pause,
''' stop, capture, speed, volume, balance, position and display choices to the control. Playback
''' position moves both ways through TrackBar1: the control's OnPlaying event pushes its slider
''' position into the bar, and a user scroll pushes the bar's value back into the control.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Private Sub Functions"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The bar takes the control's slider range, so bar values and control slider positions
        ' share one scale.
        TrackBar1.Maximum = X360VideoPlayerLite1.GetSliderMax()
        ' The step sizes follow that range. For example, a maximum of 1000 gives a page step of
        ' 100 and an arrow step of 10.
        TrackBar1.LargeChange = X360VideoPlayerLite1.GetSliderMax() / 10
        TrackBar1.SmallChange = X360VideoPlayerLite1.GetSliderMax() / 100
        cboPlayRate.Items.Add("0.5x")
        cboPlayRate.Items.Add("1x")
        cboPlayRate.Items.Add("2x")
        ' Setting the index raises SelectedIndexChanged, so the "1x" rate is also sent to the
        ' control at startup.
        cboPlayRate.SelectedIndex = 1
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        OpenFileDialog1.Filter = "All Media Types|*.avi;*.mpg;*.mpeg;*.wmv;*.mov;*.mp4;*.3gp;*.rm;*.rmvb;*.dat;*.asf|AVI Files (*.avi)|*.avi|MPEG Files (*.mpg;*.mpeg)|*.mpg;*.mpeg|VCD Files (*.dat;*.DAT)|*.dat;*.DAT|WMV Files (*.wmv;*asf)|*.wmv;*.asf|QT Files (*.mov,*.mp4)|*.mov;*.mp4|3GP Files (*.3gp)|*.3gp|RM Files (*.rm;*.rmvb)|*.rm;*.rmvb|All Files (*.*)|*.*"

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' An empty name is ignored, and no loading or field updates happen.
            If Len(OpenFileDialog1.FileName) = 0 Then Exit Sub
            txtFileName.Text = OpenFileDialog1.FileName
            X360VideoPlayerLite1.LoadMediaFile(txtFileName.Text)
            ' The duration is shown in two forms: as hours, minutes and seconds here, and as the
            ' control's raw duration value in txtTotDur2.
            txtTotDur1.Text = X360VideoPlayerLite1.GetDurationHHMMSS()
            txtTotDur2.Text = X360VideoPlayerLite1.GetDuration()
            txtWidth.Text = X360VideoPlayerLite1.GetVideoWidth
            txtHeight.Text = X360VideoPlayerLite1.GetVideoHeight
            txtSound.Text = X360VideoPlayerLite1.GetAudioVolume()
            txtAudioBalance.Text = X360VideoPlayerLite1.GetAudioBalance()
        End If
    End Sub

    Private Sub cmdPLAY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPLAY.Click
        ' Play needs a file name that was set by a browse. The aspect-ratio choice is applied
        ' right after playback starts.
        If txtFileName.Text <> "" Then
            X360VideoPlayerLite1.Play()
            If chkAspectRatio.Checked = True Then
                X360VideoPlayerLite1.XAspectRatio = True
            Else
                X360VideoPlayerLite1.XAspectRatio = False
            End If
        End If
    End Sub

    Private Sub cmdPAUSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPAUSE.Click
        X360VideoPlayerLite1.Pause()
    End Sub

    Private Sub cmdSTOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSTOP.Click
        X360VideoPlayerLite1.Stop()
        ' The bar and the control's slider both go back to zero, so they agree after the stop.
        TrackBar1.Value = 0
        X360VideoPlayerLite1.SetSliderPosition(0)
    End Sub

    Private Sub cmdCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCapture.Click
        ' Each capture writes the current frame to this one fixed path.
        X360VideoPlayerLite1.GetCurrentImage("c:\x360image.bmp")
        MsgBox("Image save as c:\x360image.bmp")
    End Sub

    Private Sub cboPlayRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlayRate.SelectedIndexChanged
        ' The cases match the three item texts added at load. Any other text leaves the rate as it
        ' was.
        Select Case cboPlayRate.Text
            Case "0.5x"
                X360VideoPlayerLite1.SetPlaybackRate(0.5)
            Case "1x"
                X360VideoPlayerLite1.SetPlaybackRate(1)
            Case "2x"
                X360VideoPlayerLite1.SetPlaybackRate(2)
        End Select
    End Sub

    Private Sub TrackBar2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll
        txtSound.Text = TrackBar2.Value
        ' The bar's integer value is narrowed to Short before it is sent as the volume.
        X360VideoPlayerLite1.SetAudioVolume(CShort(TrackBar2.Value))
    End Sub

    Private Sub TrackBar3_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar3.Scroll
        X360VideoPlayerLite1.SetAudioBalance(TrackBar3.Value)
        txtAudioBalance.Text = TrackBar3.Value
    End Sub

    Private Sub cmdSetCurPos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetCurPos.Click
        ' Non-numeric input is ignored. A numeric string is converted implicitly when it is passed
        ' to SetPosition.
        If IsNumeric(txtSetCurPos.Text) Then X360VideoPlayerLite1.SetPosition(txtSetCurPos.Text)
    End Sub

    Private Sub X360VideoPlayerLite1_OnPlaying(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles X360VideoPlayerLite1.OnPlaying
        ' Setting Value in code does not raise the TrackBar Scroll event, so this update is not
        ' sent back to the control.
        TrackBar1.Value = X360VideoPlayerLite1.GetSliderPosition()
        txtCurPos1.Text = X360VideoPlayerLite1.GetPositionHHMMSS()
        txtCurPos2.Text = X360VideoPlayerLite1.GetPosition()
    End Sub

    Private Sub chkAspectRatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAspectRatio.Click
        ' By the time Click fires, Checked already holds the new state.
        If chkAspectRatio.Checked = True Then
            X360VideoPlayerLite1.XAspectRatio = True
        Else
            X360VideoPlayerLite1.XAspectRatio = False
        End If
    End Sub

    Private Sub chkLoop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoop.Click
        If chkLoop.Checked = True Then
            X360VideoPlayerLite1.XLoop = True
        Else
            X360VideoPlayerLite1.XLoop = False
        End If
    End Sub

    Private Sub chkMute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMute.Click
        If chkMute.Checked = True Then
            X360VideoPlayerLite1.XMute = True
        Else
            X360VideoPlayerLite1.XMute = False
        End If
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' Only user drags get here, and the bar's value goes to the control on the shared slider
        ' scale.
        X360VideoPlayerLite1.SetSliderPosition(TrackBar1.Value)
    End Sub

#End Region

    Private Sub cmdFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFlip.Click
        X360VideoPlayerLite1.FlipVideo()
    End Sub

    Private Sub cmdMirror_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMirror.Click
        X360VideoPlayerLite1.MirrorVideo()
    End Sub
End Class
