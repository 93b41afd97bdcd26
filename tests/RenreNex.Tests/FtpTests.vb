Imports RenreNex.RenreNex

''' <summary>
''' Against the vsftpd that tests/run.sh starts on 127.0.0.1 (FTP_TEST_PORT, user renrenex, its
''' folder FTP_TEST_DIR with a sub-folder cam).
''' </summary>
Public Class FtpTests
    Implements IDisposable
    Shared ReadOnly port As Integer = CInt(Environment.GetEnvironmentVariable("FTP_TEST_PORT"))
    Shared ReadOnly root As String = Environment.GetEnvironmentVariable("FTP_TEST_DIR") & "/cam/"

    Public Sub New()
        TestSetup.BehindTheChecks()
        FormGlobals.ServerLog = New MyRichtextAutoScroll() ' the main window's messages pane
    End Sub

    Private devices As String = IO.Path.Combine(IO.Path.GetTempPath, "ftptests-" & Guid.NewGuid.ToString("N"))

    ''' <summary>Camera 0 on a stand-in device folder of two small jpgs, switched on.</summary>
    Private Function startcam() As Global.RenreNex.frmvcx
        IO.Directory.CreateDirectory(devices & "/cam")
        For Each c As Color In {Color.Red, Color.Blue}
            Using b As New Bitmap(32, 24)
                Using g As Graphics = Graphics.FromImage(b) : g.Clear(c) : End Using
                b.Save(devices & "/cam/" & c.Name & ".jpg", Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", devices)
        globals.tfvcx = New Global.RenreNex.frmvcx
        globals.Hooks = New clsHooks()
        main.init_capture_devices()
        globals.maxcams = licenser.check_cam_licenses()
        globals.started = True
        Dim cam As Global.RenreNex.frmvcx = New Global.RenreNex.frmvcx
        globals.fvcx(0) = cam
        Assert.True(cam.setDevice(globals.devicelist(0), 0, 0))
        Dim cp As Global.RenreNex.frmvcx.camstruc
        For i As Integer = 1 To 100
            Threading.Thread.Sleep(100)
            Try
                cp = cam.cam_property : cp.active = True : cam.cam_property = cp
                Exit For
            Catch ex As NullReferenceException ' DevInit has not made the zoomer yet
            End Try
        Next
        For i As Integer = 1 To 50
            If cam.PictureMemory.image IsNot Nothing Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return cam
    End Function

    Private Shared Function waitfor(ByVal check As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 100
            If check() Then Return True
            Application.DoEvents() ' the messages pane is written through this thread
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub FtpActiveUploadsTheFrameAtTheInterval()
        Dim cam = startcam()
        IO.File.WriteAllText(root & "current.jpg", "old")
        Dim ftp As Global.RenreNex.frmvcx.ftpstruc = cam.ftp_property
        ftp.ftphost = "127.0.0.1" : ftp.ftpport = port : ftp.ftpuser = "renrenex" : ftp.ftppassword = "ftp-test"
        ftp.ftpdir = "cam" : ftp.ftpfile = "current" : ftp.FTPTimeFile = False : ftp.saveinterval = 1 : ftp.motion.MotionIgnoreFirst = 0 : ftp.active = True
        cam.ftp_property = ftp
        ' The old file is replaced by the frame through current.jpg.tmp and a rename.
        Assert.True(waitfor(Function() IO.File.ReadAllBytes(root & "current.jpg")(0) = &HFF))
        Assert.Equal("current.jpg", cam.ftplastloc)
        ftp.FTPTimeFile = True
        cam.ftp_property = ftp
        Assert.True(waitfor(Function() IO.Directory.GetFiles(root, "*.jpg").Length > 1))
        ftp.active = False
        cam.ftp_property = ftp
        Assert.Empty(IO.Directory.GetFiles(root, "*.tmp"))
    End Sub

    <Fact>
    Public Sub TestUploadReportsTheServersMessageForAWrongPassword()
        startcam()
        ' What Test Configuration starts after its checks (frmCamForm.SaveAndUpload.vb ButtonFTPTest_Click).
        Dim fw As New ftpworker("127.0.0.1", "renrenex", "wrong", "cam", "test.jpg", port, 80, 0, True)
        fw.upload()
        Assert.Contains("as renrenex on port " & port & " failed, Error 530 Login incorrect.", FormGlobals.ServerLog.Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If globals.fvcx(0) IsNot Nothing Then globals.fvcx(0).halt()
        globals.fvcx(0) = Nothing
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", Nothing)
        IO.Directory.Delete(devices, True)
    End Sub
End Class
