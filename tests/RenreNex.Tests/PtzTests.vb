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
