Imports RenreNex.RenreNex

Public Class VideoTests
    Implements IDisposable

    Private cam As Global.RenreNex.frmvcx
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "videotests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        TestSetup.BehindTheChecks()
    End Sub

    ''' <summary>
    ''' A capture device whose frames come dark, dark, light, light in turn, added in frmAddFvcx and
    ''' switched on as the camera form does it.
    ''' </summary>
    Private Sub StartCamera()
        IO.Directory.CreateDirectory(dir & "/devices/cam")
        Dim colors() As Color = {Color.Black, Color.Black, Color.White, Color.White}
        For i As Integer = 0 To colors.Length - 1
            Using b As New Bitmap(64, 48)
                Using g As Graphics = Graphics.FromImage(b)
                    g.Clear(colors(i))
                End Using
                b.Save(dir & "/devices/cam/" & i & ".jpg", Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", dir & "/devices")
        ' the server messages pane that New frmMain makes
        FormGlobals.ServerLog = New MyRichtextAutoScroll(New GroupBox, New Size(400, 300), BorderStyle.None, True, RichTextBoxScrollBars.Vertical, DockStyle.Fill, True, 200)
        cam = AddCamera("cam-1")
        SwitchOn(cam)
        Assert.True(cam.cam_property.active)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If cam IsNot Nothing Then
            cam.halt()
            globals.fvcx(globals.configured(0).fvcxnr) = Nothing
            globals.configured(0).device = ""
        End If
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", Nothing)
        Try
            IO.Directory.Delete(dir, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Function Settings(ByVal recordtype As String) As Global.RenreNex.frmvcx.videosavestruc
        Dim vs As Global.RenreNex.frmvcx.videosavestruc = cam.videosave_property
        vs.svdirectory = dir
        vs.svfilenametimebased = False
        vs.svfilename = "rec"
        vs.svfiletype = "AVI"
        vs.svrecordtype = recordtype
        vs.svtimelimitactive = False
        Return vs
    End Function

    ''' <summary>Frame count from the AVI's main header, checked against its index, and its first frame.</summary>
    Private Shared Function ReadAvi(ByVal f As String, ByRef first As Bitmap) As Integer
        Dim b() As Byte = IO.File.ReadAllBytes(f)
        Dim ascii As System.Text.Encoding = System.Text.Encoding.ASCII
        Assert.Equal("RIFF", ascii.GetString(b, 0, 4))
        Assert.Equal("AVI ", ascii.GetString(b, 8, 4))
        Assert.Equal(b.Length - 8, BitConverter.ToInt32(b, 4))
        Dim movi As Integer = 220
        Assert.Equal("movi", ascii.GetString(b, movi, 4))
        Dim idx As Integer = movi + BitConverter.ToInt32(b, movi - 4)
        Assert.Equal("idx1", ascii.GetString(b, idx, 4))
        Dim frames As Integer = BitConverter.ToInt32(b, 48)
        Assert.Equal(frames * 16, BitConverter.ToInt32(b, idx + 4))
        If frames > 0 Then
            Dim chunk As Integer = movi + BitConverter.ToInt32(b, idx + 8 + 8)
            Assert.Equal("00dc", ascii.GetString(b, chunk, 4))
            first = New Bitmap(New IO.MemoryStream(b, chunk + 8, BitConverter.ToInt32(b, chunk + 4)))
        End If
        Return frames
    End Function

    <Fact>
    Public Sub RecordingWritesAGrowingAviWithTheCameraFrames()
        StartCamera()
        Dim vs As Global.RenreNex.frmvcx.videosavestruc = Settings("RealTime")
        vs.active = True
        cam.videosave_property = vs
        Assert.True(cam.videosave_property.svactive)
        Dim f As String = dir & "/rec.avi"
        WaitFor(Function() False, 0.5)
        Dim size1 As Long = New IO.FileInfo(f).Length
        WaitFor(Function() False, 0.5)
        Assert.True(New IO.FileInfo(f).Length > size1)
        vs = cam.videosave_property
        vs.active = False
        cam.videosave_property = vs
        Assert.False(cam.videosave_property.svactive)
        Dim first As Bitmap = Nothing
        Assert.True(ReadAvi(f, first) > 2)
        Dim light As Single = first.GetPixel(first.Width \ 2, first.Height \ 2).GetBrightness
        Assert.True(light < 0.2 Or light > 0.8)
    End Sub

    <Fact>
    Public Sub StartRecordingOnTheCameraFormRecordsUntilStop()
        StartCamera()
        cam.videosave_property = Settings("RealTime")
        ' as the camera list's Config button opens the form; then its Video Save tab
        Dim f As New Global.RenreNex.frmCamForm(globals.configured(0).device, cam.getCamNr)
        f.Show()
        f.TabControl.SelectedTab = f.VideoSave
        f.ButtonRecording.PerformClick()
        Dim size1 As Long = New IO.FileInfo(dir & "/rec.avi").Length
        WaitFor(Function() False, 2)
        Assert.True(New IO.FileInfo(dir & "/rec.avi").Length > size1)
        f.ButtonRecording.PerformClick()
        f.Close()
        Assert.False(cam.videosave_property.svactive)
    End Sub

    <Fact>
    Public Sub TimeLimitStopsTheRecording()
        StartCamera()
        Dim vs As Global.RenreNex.frmvcx.videosavestruc = Settings("RealTime")
        vs.svtimelimitactive = True
        vs.svtimelimit = 1
        vs.active = True
        cam.videosave_property = vs
        WaitFor(Function() cam.videosaver Is Nothing, 6)
        Assert.False(cam.videosave_property.svactive)
        Assert.False(cam.videosave_property.active)
        Dim first As Bitmap = Nothing
        Assert.True(ReadAvi(dir & "/rec.avi", first) > 0)
    End Sub

    ''' <summary>Recording started as the camera form's Record button starts it, with the name and limits set as its boxes set them.</summary>
    Private Sub Record(ByVal name As String, ByVal timelimit As Boolean, ByVal sizelimit As Boolean)
        Dim vs As Global.RenreNex.frmvcx.videosavestruc = cam.videosave_property
        vs.svfilename = name
        vs.svtimelimitactive = timelimit
        vs.svsizelimitactive = sizelimit
        cam.videosave_property = vs
        vs = cam.videosave_property
        vs.active = True
        cam.videosave_property = vs
    End Sub

    <Fact>
    Public Sub SettingsMadeAfterALimitStopHold()
        StartCamera()
        Dim vs As Global.RenreNex.frmvcx.videosavestruc = Settings("RealTime")
        vs.svtimelimit = 1
        vs.svsizelimit = 0
        cam.videosave_property = vs
        ' each limit stop lets go of the recording's saver, as the form's Stop does
        Record("first", True, False)
        WaitFor(Function() cam.videosaver Is Nothing, 6)
        Record("second", False, True)
        WaitFor(Function() cam.videosaver Is Nothing, 6)
        Record("third", False, False)
        WaitFor(Function() False, 2)
        Assert.True(cam.videosave_property.svactive)
        vs = cam.videosave_property
        vs.active = False
        cam.videosave_property = vs
        Dim first As Bitmap = Nothing
        Assert.True(ReadAvi(dir & "/second.avi", first) > 0)
        Assert.True(ReadAvi(dir & "/third.avi", first) > 5)
    End Sub

    <Fact>
    Public Sub SingleFrameMotionAddsOnlyChangedPictures()
        StartCamera()
        Dim vs As Global.RenreNex.frmvcx.videosavestruc = Settings("SingleFrameMotion")
        vs.svmotiontrigger = 50
        vs.svautotrigger = False
        vs.svkeeprecording = 0
        vs.active = True
        cam.videosave_property = vs
        ' Each pass (here only these, not the timer's) measures the change between the last two
        ' frames, then grabs the next one once the last was read. The grabs after the first (dark)
        ' are dark, light, light, dark, dark, light, light, dark: three passes see a change.
        cam.stop_TimerGrabFrame()
        For i As Integer = 1 To 8
            cam.getpicturestring("web", False)
            cam.TimerGrabFrame_doit("test")
            WaitFor(Function() False, 0.55)
        Next
        vs = cam.videosave_property
        Dim captured As Integer = vs.svcaptured
        vs.active = False
        cam.videosave_property = vs
        Dim first As Bitmap = Nothing
        Assert.Equal(3, captured)
        Assert.Equal(3, ReadAvi(dir & "/rec.avi", first))
        Assert.True(first.GetPixel(first.Width \ 2, first.Height \ 2).GetBrightness > 0.8)
    End Sub
End Class
