' Drives Form1 as a user would: controls found by name, clicks, modal dialogs answered from a
' timer, and the message loop pumped until the player's timer events arrive.
Friend Module Player

    Function Clip(seconds As Integer, size As String) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "clip" & seconds & "s" & size & ".mp4")
        If Not IO.File.Exists(path) Then
            Process.Start(New ProcessStartInfo("ffmpeg", "-v error -y -f lavfi -i testsrc=duration=" & seconds & ":size=" & size & ":rate=25 " & path) With {.UseShellExecute = False}).WaitForExit()
        End If
        Return path
    End Function

    Function Open(Optional clipPath As String = Nothing) As Form1
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        If clipPath IsNot Nothing Then Browse(form, clipPath)
        Return form
    End Function

    Sub Close(form As Form1)
        Click(form, "cmdSTOP")
        form.Close()
    End Sub

    Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Function Control(form As Form) As AxRaldaNia.AxX360VideoPlayerLite
        Return Find(Of AxRaldaNia.AxX360VideoPlayerLite)(form, "X360VideoPlayerLite1")
    End Function

    Function Text(form As Form, name As String) As String
        Return Find(Of Control)(form, name).Text
    End Function

    Sub Click(form As Form, name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    ' A user's click on a box: it toggles the box and raises Click.
    Sub Toggle(form As Form, name As String)
        Raise(Find(Of CheckBox)(form, name), "OnClick")
    End Sub

    ' A user's drag of a slider: it moves the slider and raises Scroll.
    Sub Drag(form As Form, name As String, value As Integer)
        Dim bar As TrackBar = Find(Of TrackBar)(form, name)
        bar.Value = value
        Raise(bar, "OnScroll")
    End Sub

    Private Sub Raise(target As Control, method As String)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    Function Pump(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do Until condition() OrElse watch.Elapsed.TotalSeconds > seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    ' Runs the action on the next modal dialog once it is open.
    Sub Answer(action As Action(Of Form))
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(open) open.Modal)
                                   If dialog Is Nothing Then Return
                                   timer.Stop()
                                   action(dialog)
                               End Sub
        timer.Start()
    End Sub

    Sub Browse(form As Form, path As String)
        Answer(Sub(dialog)
                   dialog.Controls.OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   CType(dialog.AcceptButton, Button).PerformClick()
               End Sub)
        Click(form, "cmdBrowse")
    End Sub

    ' Presses Capture Image, closes the message it shows and reads the saved frame.
    Function Capture(form As Form) As Bitmap
        Dim message As Boolean = False
        Answer(Sub(dialog)
                   message = True
                   dialog.Close()
               End Sub)
        Click(form, "cmdCapture")
        Assert.True(message)
        Using saved As New Bitmap("c:\x360image.bmp")
            Return New Bitmap(saved)
        End Using
    End Function

    ' Whether b holds a's pixels, turned over top to bottom and/or left to right.
    Function Same(a As Bitmap, b As Bitmap, Optional flipped As Boolean = False, Optional mirrored As Boolean = False) As Boolean
        For y As Integer = 8 To a.Height - 9 Step 16
            For x As Integer = 8 To a.Width - 9 Step 16
                Dim p As Color = a.GetPixel(x, y)
                Dim q As Color = b.GetPixel(If(mirrored, a.Width - 1 - x, x), If(flipped, a.Height - 1 - y, y))
                If Math.Abs(CInt(p.R) - q.R) + Math.Abs(CInt(p.G) - q.G) + Math.Abs(CInt(p.B) - q.B) > 60 Then Return False
            Next
        Next
        Return True
    End Function

End Module
