Imports RenreNex.RenreNex

Public Class PtzTests
    Const LogitechPath As String = "\\?\usb#vid_046d&pid_08cc&mi_00#7&1a2b&0&0000#{ptz}"

    Public Sub New()
        TestSetup.BehindTheChecks()
        Environment.SetEnvironmentVariable("CAMCONTROL_DEVICES", LogitechPath & ";\\?\usb#vid_0c45&pid_6340#5&1#{cam}")
        Environment.SetEnvironmentVariable("CAMCONTROL_TRACKERPODS", "2")
    End Sub

    <Fact>
    Public Sub DeviceScanListsTheHeads()
        ReDim globals.TPdevicesnames(20)
        main.init_tp_devices()
        Assert.Equal("Logitech PTZ-1", globals.TPdevicesnames(0))
        Assert.Equal(LogitechPath, globals.TPdeviceslist(0))
        ' The second path is no pan/tilt head; the TrackerPods follow the Logitech.
        Assert.Equal("TrackerPod-1", globals.TPdevicesnames(1))
        Assert.Equal("TrackerPod-2", globals.TPdevicesnames(2))
        Assert.Equal(3, globals.TPdeviceslist.Length)
        Assert.True(globals.haveTrackerPod)
    End Sub
End Class

Public Class PtzFollowTests
    Const LogitechPath As String = "\\?\usb#vid_046d&pid_08cc&mi_00#7&1a2b&0&0000#{ptz}"
    Private root As String = IO.Path.Combine(IO.Path.GetTempPath(), "ptz-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        TestSetup.BehindTheChecks()
        Environment.SetEnvironmentVariable("CAMCONTROL_DEVICES", LogitechPath)
        Environment.SetEnvironmentVariable("CAMCONTROL_TRACKERPODS", "0")
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", root)
        FormGlobals.ServerLog = New MyRichtextAutoScroll(New GroupBox, New Size(400, 300), BorderStyle.None, True, RichTextBoxScrollBars.Vertical, DockStyle.Fill, True, 200)
    End Sub

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim t As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    <Fact>
    Public Sub FollowMotionMovesTheHeadTowardTheChange()
        ' Two frames in turn: grey, and grey with a white block in the top left corner.
        IO.Directory.CreateDirectory(root & "/Test Camera")
        For i As Integer = 0 To 1
            Using b As New Bitmap(160, 120)
                Using g As Graphics = Graphics.FromImage(b)
                    g.Clear(Color.Gray)
                    If i = 1 Then g.FillRectangle(Brushes.White, 0, 0, 40, 30)
                End Using
                b.Save(root & "/Test Camera/" & i & ".png", Imaging.ImageFormat.Png)
            End Using
        Next
        ' What doit does after its checks, then the camera added in frmAddFvcx.
        globals.tfvcx = New Global.RenreNex.frmvcx
        globals.Hooks = New clsHooks()
        globals.maxcams = licenser.check_cam_licenses()
        main.init_capture_devices()
        main.init_tp_devices()
        globals.myinitdone = True
        globals.started = True
        Dim add As New Global.RenreNex.frmAddFvcx
        add.ListBoxDevices.SelectedItem = "Test Camera-1"
        add.addDevice()
        Dim cam As Global.RenreNex.frmvcx = globals.fvcx(globals.configured(0).fvcxnr)
        Dim initdone = GetType(Global.RenreNex.frmvcx).GetField("initdone", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        WaitFor(Function() CBool(initdone.GetValue(cam)))
        ' The head chosen in the camera form's list, Use PTZ and Follow Motion ticked.
        Dim p As Global.RenreNex.frmvcx.ptzstruc = cam.ptz_property
        p.devicename = "Logitech PTZ-1"
        p.tpdevice = cam.getTPDevice("Logitech PTZ-1")
        p.followMotion = True
        p.active = True
        cam.ptz_property = p
        Assert.True(cam.ptz_property.active)
        Dim c As Global.RenreNex.frmvcx.camstruc = cam.cam_property
        c.active = True
        c.framerates = 5
        cam.cam_property = c
        WaitFor(Function() cam.ptzHpos < 0 And cam.ptzVpos > 0)
        Assert.True(cam.ptzHpos < 0, "pan " & cam.ptzHpos)
        Assert.True(cam.ptzVpos > 0, "tilt " & cam.ptzVpos)
        c.active = False
        cam.cam_property = c
        p.active = False
        cam.ptz_property = p
    End Sub
End Class
