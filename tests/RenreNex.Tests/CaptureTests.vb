Imports RenreNex.RenreNex

Public Class CaptureTests
    Implements IDisposable

    Private root As String = IO.Path.Combine(IO.Path.GetTempPath(), "capture-" & Guid.NewGuid.ToString("N"))
    Private cam As Global.RenreNex.frmvcx

    Public Sub New()
        TestSetup.BehindTheChecks()
        IO.Directory.CreateDirectory(root & "/devices/Test Camera")
        IO.Directory.CreateDirectory(root & "/saved")
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", root & "/devices")
        ' the server messages pane that New frmMain makes
        FormGlobals.ServerLog = New MyRichtextAutoScroll(New GroupBox, New Size(400, 300), BorderStyle.None, True, RichTextBoxScrollBars.Vertical, DockStyle.Fill, True, 200)
    End Sub

    ''' <summary>Frames of the device folder: one plain colour each.</summary>
    Private Sub Frames(ByVal ParamArray colours() As Color)
        For i As Integer = 0 To colours.Length - 1
            Using b As New Bitmap(320, 240)
                Using g As Graphics = Graphics.FromImage(b)
                    g.Clear(colours(i))
                End Using
                b.Save(root & "/devices/Test Camera/" & i & ".png", Imaging.ImageFormat.Png)
            End Using
        Next
    End Sub

    ''' <summary>What doit does after its checks, the camera added in frmAddFvcx and switched on.</summary>
    Private Sub CameraOn()
        globals.tfvcx = New Global.RenreNex.frmvcx
        globals.tfvcx.SetAudioDevices()
        globals.Hooks = New clsHooks()
        globals.maxcams = licenser.check_cam_licenses()
        main.init_capture_devices()
        ' as New frmMain leaves them
        globals.myinitdone = True
        globals.started = True
        Dim add As New Global.RenreNex.frmAddFvcx
        add.ListBoxDevices.SelectedItem = "Test Camera-1"
        add.addDevice()
        cam = globals.fvcx(globals.configured(0).fvcxnr)
        Dim initdone = GetType(Global.RenreNex.frmvcx).GetField("initdone", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        WaitFor(Function() CBool(initdone.GetValue(cam)))
        Dim c As Global.RenreNex.frmvcx.camstruc = cam.cam_property
        c.active = True
        c.framerates = 5
        cam.cam_property = c
    End Sub

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim t As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    <Fact>
    Public Sub CameraGrabsFramesAndLocalSaveWritesThem()
        Frames(Color.Red, Color.Blue)
        CameraOn()
        Assert.True(cam.cam_property.active)
        WaitFor(Function() cam.cam_property.camrunning)
        Assert.Equal(320, cam.getCurrentImage.Width)
        Dim ls As Global.RenreNex.frmvcx.localsavestruc = cam.localsave_property
        ls.active = True
        ls.saveinterval = 1
        ls.LocalSaveDir = root & "/saved"
        ls.localsavefile = "current"
        ls.LocalSaveTimeFile = False
        ls.motion.motioncheck = False
        ls.motion.MotionIgnoreFirst = 0
        cam.localsave_property = ls
        WaitFor(Function() cam.localsavelastloc = root & "/saved/current.jpg")
        ls.LocalSaveTimeFile = True
        cam.localsave_property = ls
        WaitFor(Function() cam.localsavelastloc <> root & "/saved/current.jpg")
        Assert.Matches("/saved/\d{14}\.jpg$", cam.localsavelastloc)
        ls.active = False
        cam.localsave_property = ls
        Using img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(cam.localsavelastloc)))
            Assert.Equal(320, img.Width)
        End Using
    End Sub

    ''' <summary>Local save with motion detection at a fixed trigger; returns the folder's pictures after a few seconds.</summary>
    Private Function MotionPictures(ByVal ParamArray colours() As Color) As String()
        Frames(colours)
        CameraOn()
        Dim ls As Global.RenreNex.frmvcx.localsavestruc = cam.localsave_property
        ls.active = True
        ls.saveinterval = 1
        ls.LocalSaveDir = root & "/saved"
        ls.LocalSaveTimeFile = True
        ls.motion.motioncheck = True
        ls.motion.AutoTrigger = False
        ls.motion.MotionTrigger = 20
        ls.motion.MotionIgnoreFirst = 0
        ls.motion.motionbeep = True
        cam.localsave_property = ls
        WaitFor(Function() IO.Directory.GetFiles(root & "/saved").Length > 0, 5)
        Return IO.Directory.GetFiles(root & "/saved")
    End Function

    <Fact>
    Public Sub ChangingFramesSaveAMotionPicture()
        Dim saved() As String = MotionPictures(Color.Red, Color.Blue)
        Assert.NotEmpty(saved)
        Assert.Matches("/saved/\d{14}\.jpg$", saved(0))
    End Sub

    <Fact>
    Public Sub EqualFramesSaveNoMotionPicture()
        Assert.Empty(MotionPictures(Color.Red, Color.Red))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If cam IsNot Nothing Then
            cam.halt()
            globals.fvcx(globals.configured(0).fvcxnr) = Nothing
            globals.configured(0).device = ""
        End If
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", Nothing)
        Try
            IO.Directory.Delete(root, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
