Imports RenreNex.RenreNex

Public Class CaptureTests
    Implements IDisposable

    Private root As String = IO.Path.Combine(IO.Path.GetTempPath(), "capture-" & Guid.NewGuid.ToString("N"))
    Private cam As Global.RenreNex.frmvcx
    Private smtp As Net.Sockets.TcpListener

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
        cam = AddCamera("Test Camera-1")
        SwitchOn(cam)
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
        Assert.True(IO.File.Exists(root & "/saved/current.jpg"))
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

    <Fact>
    Public Sub LocalSaveWithANegativeIntervalStillStarts()
        Frames(Color.Red)
        CameraOn()
        Dim ls As Global.RenreNex.frmvcx.localsavestruc = cam.localsave_property
        ls.active = True
        ls.saveinterval = -5
        ls.LocalSaveDir = root & "/saved"
        ls.localsavefile = "current"
        ls.LocalSaveTimeFile = False
        ls.motion.motioncheck = False
        ls.motion.MotionIgnoreFirst = 0
        cam.localsave_property = ls
        WaitFor(Function() cam.localsavelastloc = root & "/saved/current.jpg")
        Assert.True(IO.File.Exists(root & "/saved/current.jpg"))
    End Sub

    <Fact>
    Public Sub CameraKeepsTakingFramesWhileItsFormIsOpen()
        Frames(Color.Red, Color.Blue)
        CameraOn()
        WaitFor(Function() cam.cam_property.camrunning)
        ' as the camera list's Config button opens it
        Dim f As New Global.RenreNex.frmCamForm(globals.configured(0).device, cam.getCamNr)
        f.Show()
        ' the capture control moves into the form's live view
        WaitFor(Function() Not cam.Controls.Contains(cam.vcx))
        Dim blue As Func(Of Boolean) = Function() New Bitmap(New IO.MemoryStream(cam.getpicturestring("web", False))).GetPixel(160, 120).B > 128
        Dim first As Boolean = blue()
        Dim changed As Boolean
        WaitFor(Function()
                    changed = blue() <> first
                    Return changed
                End Function, 5)
        f.Close()
        Assert.True(changed)
    End Sub

    ''' <summary>Local save with motion detection at a fixed trigger on a camera that is on.</summary>
    Private Sub MotionSave()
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
    End Sub

    Private Function MotionPictures(ByVal ParamArray colours() As Color) As String()
        Frames(colours)
        CameraOn()
        MotionSave()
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

    <Fact>
    Public Sub MotionEmailReachesTheMailServer()
        Dim mail As New Text.StringBuilder
        Dim port As Integer = SmtpListener(mail)
        globals.config.UserName = "Owner"
        globals.config.Email = "owner@example.com"
        Frames(Color.Red, Color.Blue)
        CameraOn()
        Dim pm As New Global.RenreNex.frmPicturemail(cam.getCamNr, "Local Save")
        pm.TextBoxSmtpServer.Text = "127.0.0.1:" & port
        pm.TextBoxMotionEmail.Text = "watch@example.com"
        pm.CheckBoxMotionEmail.Checked = True
        pm.CheckBoxEmailPicture.Checked = True
        pm.TextBoxEmailHours.Text = "0"
        pm.Show()
        pm.ValidateChildren()
        pm.ButtonEmailTest.PerformClick()
        Assert.Contains("Subject: RenreNex Test Email", MailText(mail))
        pm.ButtonSave.PerformClick()
        MotionSave()
        WaitFor(Function() MailText(mail).Contains("motion detection"), 10)
        Dim text As String = MailText(mail)
        Assert.Contains("Subject: Test Camera-1 motion detection", text)
        Assert.Contains("content-id: <apicture>", text.Substring(text.IndexOf("motion detection")).ToLower)
    End Sub

    <Fact>
    Public Sub TestMailWithoutTheOwnersAddressFailsWithoutThrowing()
        globals.config.UserName = "Owner"
        globals.config.Email = ""
        Frames(Color.Red)
        CameraOn()
        Dim pm As New Global.RenreNex.frmPicturemail(cam.getCamNr, "Local Save")
        pm.TextBoxSmtpServer.Text = "127.0.0.1:" & FreePort()
        pm.TextBoxMotionEmail.Text = "watch@example.com"
        pm.Show()
        Assert.Null(Record.Exception(Sub() pm.ButtonEmailTest.PerformClick()))
    End Sub

    <Fact>
    Public Sub MailWithAUserAndPasswordAsksForTlsBeforeLoggingIn()
        Dim mail As New Text.StringBuilder
        Dim port As Integer = SmtpListener(mail, "250-localhost" & vbCrLf & "250-STARTTLS" & vbCrLf & "250 AUTH LOGIN PLAIN")
        globals.config.UserName = "Owner"
        globals.config.Email = "owner@example.com"
        Frames(Color.Red)
        CameraOn()
        Dim pm As New Global.RenreNex.frmPicturemail(cam.getCamNr, "Local Save")
        pm.TextBoxSmtpServer.Text = "127.0.0.1:" & port
        pm.TextBoxMotionEmail.Text = "watch@example.com"
        pm.TextBoxMailUser.Text = "owner"
        pm.TextBoxMailPassword.Text = "secret"
        pm.Show()
        pm.ButtonEmailTest.PerformClick()
        Dim text As String = MailText(mail)
        Assert.StartsWith("STARTTLS", text)
        Assert.DoesNotContain("AUTH", text)
    End Sub

    <Fact>
    Public Sub WebVideoCameraShowsFramesFromItsURL()
        Dim http As New Net.HttpListener
        Dim port As Integer = FreePort()
        http.Prefixes.Add("http://127.0.0.1:" & port & "/")
        http.Start()
        Dim t As New Threading.Thread(
            Sub()
                Try
                    For n As Integer = 1 To 20
                        Dim ctx As Net.HttpListenerContext = http.GetContext()
                        Using b As New Bitmap(200, 100), ms As New IO.MemoryStream
                            b.Save(ms, Imaging.ImageFormat.Jpeg)
                            ctx.Response.ContentType = "image/jpeg"
                            ctx.Response.OutputStream.Write(ms.ToArray, 0, CInt(ms.Length))
                        End Using
                        ctx.Response.Close()
                    Next
                Catch ex As Exception
                End Try
            End Sub)
        t.IsBackground = True
        t.Start()
        Try
            WebVideoCameraOn("http://127.0.0.1:" & port & "/image.jpg")
            WaitFor(Function() cam.cam_property.camrunning)
            Assert.True(cam.cam_property.active)
            Assert.Equal(320, cam.getCurrentImage.Width)
        Finally
            http.Stop()
        End Try
    End Sub

    ''' <summary>A Web Video camera added in frmAddFvcx, its URL tested and saved in frmWebVideoURL, switched on.</summary>
    Private Sub WebVideoCameraOn(ByVal url As String)
        cam = AddCamera("Web Video")
        Dim wv As New frmWebVideoURL(cam.getCamNr)
        wv.Show()
        wv.TextBoxURL.Text = url
        wv.ButtonTest.PerformClick()
        Assert.Equal(200, wv.PictureBoxTest.Image.Width)
        wv.ButtonSave.PerformClick()
        Assert.Equal(url, cam.cam_property.camurl)
        Dim c As Global.RenreNex.frmvcx.camstruc = cam.cam_property
        c.active = True
        cam.cam_property = c
    End Sub

    ''' <summary>The camera's video server on a free port, switched on as the main window's light does it.</summary>
    Private Function VideoServerOn() As Global.RenreNex.frmvcx.vserverstruc
        Frames(Color.Red, Color.Blue)
        CameraOn()
        Dim vs As Global.RenreNex.frmvcx.vserverstruc = cam.vserver_property
        vs.vport = CStr(FreePort())
        vs.vaudiodevice = 0
        vs.vaudiochannel = 0
        vs.vprofile = "Motion JPEG stream"
        vs.active = True
        cam.vserver_property = vs
        Assert.True(cam.vserver_property.vserverrunning)
        Return vs
    End Function

    <Fact>
    Public Sub VideoServerLogsItsClient()
        Dim vs As Global.RenreNex.frmvcx.vserverstruc = VideoServerOn()
        Using c As New Net.Sockets.TcpClient("127.0.0.1", CInt(vs.vport))
            Dim s As IO.Stream = c.GetStream()
            Dim get_() As Byte = Text.Encoding.ASCII.GetBytes("GET / HTTP/1.0" & vbCrLf & vbCrLf)
            s.Write(get_, 0, get_.Length)
            Dim head(99) As Byte
            Dim ar As IAsyncResult = s.BeginRead(head, 0, head.Length, Nothing, Nothing)
            WaitFor(Function() ar.IsCompleted, 5)
            s.EndRead(ar)
            Assert.StartsWith("HTTP/1.0 200 OK", Text.Encoding.ASCII.GetString(head))
            WaitFor(Function() FormGlobals.ServerLog.Text.Contains("Client 127.0.0.1 requested videostream"), 5)
        End Using
        WaitFor(Function() FormGlobals.ServerLog.Text.Contains("Client 127.0.0.1 ended videostream"), 5)
        Assert.Contains("Client 127.0.0.1 requested videostream Test Camera-1: 1 client active", FormGlobals.ServerLog.Text)
        Assert.Contains("Client 127.0.0.1 ended videostream Test Camera-1: video server idle", FormGlobals.ServerLog.Text)
    End Sub

    <Fact>
    Public Sub VideoServerSwitchedOffNoLongerAnswers()
        ' the messages pane has its window, as on the main window
        Assert.NotEqual(IntPtr.Zero, FormGlobals.ServerLog.Handle)
        Dim port As Integer = CInt(VideoServerOn().vport)
        Dim vs As Global.RenreNex.frmvcx.vserverstruc = cam.vserver_property
        vs.active = False
        cam.vserver_property = vs
        WaitFor(Function() Not cam.vserver_property.vserverrunning, 5)
        Assert.Throws(Of Net.Sockets.SocketException)(Sub() Call New Net.Sockets.TcpClient("127.0.0.1", port).Close())
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    Private Shared Function MailText(ByVal mail As Text.StringBuilder) As String
        SyncLock mail
            Return mail.ToString
        End SyncLock
    End Function

    ''' <summary>An SMTP listener on 127.0.0.1 that takes up to five mails; their text and the client's
    ''' other commands land in mail. ehlo is its answer to EHLO.</summary>
    Private Function SmtpListener(ByVal mail As Text.StringBuilder, Optional ByVal ehlo As String = "250 OK") As Integer
        smtp = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        smtp.Start()
        Dim l As Net.Sockets.TcpListener = smtp
        Dim t As New Threading.Thread(
            Sub()
                Try
                    For n As Integer = 1 To 5
                        Using c As Net.Sockets.TcpClient = l.AcceptTcpClient(), s As IO.Stream = c.GetStream()
                            s.ReadTimeout = 10000
                            Dim r As New IO.StreamReader(s)
                            Dim w As New IO.StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                            Dim indata As Boolean = False
                            w.WriteLine("220 localhost")
                            Do
                                Dim line As String = r.ReadLine()
                                If line Is Nothing Then Exit Do
                                If indata And line = "." Then
                                    indata = False
                                    w.WriteLine("250 OK")
                                ElseIf indata Then
                                    SyncLock mail
                                        mail.AppendLine(line)
                                    End SyncLock
                                ElseIf line.StartsWith("DATA") Then
                                    indata = True
                                    w.WriteLine("354 go on")
                                ElseIf line.StartsWith("QUIT") Then
                                    w.WriteLine("221 bye")
                                    Exit Do
                                ElseIf line.StartsWith("EHLO") Then
                                    w.WriteLine(ehlo)
                                Else
                                    SyncLock mail
                                        mail.AppendLine(line)
                                    End SyncLock
                                    w.WriteLine("250 OK")
                                End If
                            Loop
                        End Using
                    Next
                Catch ex As Exception
                End Try
            End Sub)
        t.IsBackground = True
        t.Start()
        Return CType(smtp.LocalEndpoint, Net.IPEndPoint).Port
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If smtp IsNot Nothing Then smtp.Stop()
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
