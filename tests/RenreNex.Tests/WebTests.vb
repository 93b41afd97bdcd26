Imports RenreNex.RenreNex
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Tasks

''' <summary>
''' The web server as server_start starts it (AsynchronousSocketListener on config.Port), asked by
''' plain HTTP requests to 127.0.0.1.
''' </summary>
Public Class WebTests
    Implements IDisposable

    Private ws As AsynchronousSocketListener
    Private port As Integer
    Private data As String

    Public Sub New()
        TestSetup.BehindTheChecks()
        port = FreePort()
        data = IO.Path.Combine(IO.Path.GetTempPath(), "renrenex-web-" & port)
        IO.Directory.CreateDirectory(data)
        globals.config.Port = port
        globals.config.DataDir = data
        ' what frmMain's constructor sets up before the server can start
        If globals.mimetypes Is Nothing Then globals.mimetypes = New Hashtable
        If globals.app Is Nothing Then globals.app = New appclass
        If FormGlobals.ServerLog Is Nothing Then
            Dim box As New GroupBox
            FormGlobals.ServerLog = New MyRichtextAutoScroll(box, box.Size, BorderStyle.None, True, RichTextBoxScrollBars.Vertical, DockStyle.Fill, True, 200)
        End If
    End Sub

    Private Sub StartServer()
        ' as frmMain.server_start does it
        ws = New AsynchronousSocketListener
        ws.StartListening(globals.config.Port, globals.config.ThreadSleepTime)
        globals.serverrunning = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If ws IsNot Nothing Then ws.StopWebServer()
        globals.serverrunning = False
        If cam IsNot Nothing Then
            cam.halt()
            globals.fvcx(globals.configured(0).fvcxnr) = Nothing
            globals.configured(0).device = ""
        End If
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", Nothing)
        IO.Directory.Delete(data, True)
    End Sub

    Private cam As Global.RenreNex.frmvcx

    ''' <summary>A camera on the capture stand-in (a device folder of red frames) as frmAddFvcx adds
    ''' it behind the start's checks, switched on.</summary>
    Private Sub CameraOn()
        Frame(IO.Path.Combine(data, "devices", "Web Camera"), Color.Red)
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", IO.Path.Combine(data, "devices"))
        cam = AddCamera("Web Camera-1")
        SwitchOn(cam)
        WaitFor(Function() cam.cam_property.camrunning)
    End Sub

    ''' <summary>A folder of the capture stand-in holding one frame of that colour.</summary>
    Private Shared Sub Frame(ByVal folder As String, ByVal colour As Color)
        IO.Directory.CreateDirectory(folder)
        Using b As New Bitmap(320, 240)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(colour)
            End Using
            b.Save(IO.Path.Combine(folder, "0.png"), Imaging.ImageFormat.Png)
        End Using
    End Sub

    Private Shared Function Picture(ByVal jpeg As String) As Bitmap
        Return New Bitmap(New IO.MemoryStream(Encoding.GetEncoding(28591).GetBytes(jpeg)))
    End Function

    Private Shared Function ProgramFile(ByVal name As String) As String
        Return Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(FormGlobals.startpath & name))
    End Function

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Sends one request and returns the whole answer, header and body.</summary>
    Private Function Ask(ByVal path As String, Optional ByVal headers As String = "", Optional ByVal method As String = "GET", Optional ByVal body As String = "") As String
        Dim answer As New IO.MemoryStream
        For tries As Integer = 1 To 20
            Try
                Using c As New TcpClient()
                    c.Connect("127.0.0.1", port)
                    c.ReceiveTimeout = 10000
                    Dim s As NetworkStream = c.GetStream()
                    Dim req As String = method & " " & path & " HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & headers
                    If method = "POST" Then req &= "Content-Type: application/x-www-form-urlencoded" & vbCrLf & "Content-Length: " & body.Length & vbCrLf
                    req &= vbCrLf & body
                    Dim b() As Byte = Encoding.ASCII.GetBytes(req)
                    s.Write(b, 0, b.Length)
                    s.CopyTo(answer)
                    Return Encoding.GetEncoding(28591).GetString(answer.ToArray())
                End Using
            Catch ex As SocketException
                ' the listener thread may not be listening yet
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New Exception("no answer from 127.0.0.1:" & port)
    End Function

    ''' <summary>Ask while this thread keeps the windows' message loop going (the chat window is
    ''' reached through Invoke).</summary>
    Private Function AskPumping(ByVal path As String, Optional ByVal headers As String = "", Optional ByVal method As String = "GET", Optional ByVal body As String = "") As String
        Dim t As Task(Of String) = Task.Run(Function() Ask(path, headers, method, body))
        Dim until As Date = Now.AddSeconds(30)
        Do While Not t.IsCompleted AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        If Not t.IsCompleted Then Throw New TimeoutException(path)
        Return t.Result
    End Function

    Private Shared Function StatusOf(ByVal answer As String) As String
        Return answer.Split(" "c)(1)
    End Function

    Private Shared Function HeaderOf(ByVal answer As String, ByVal name As String) As String
        For Each line As String In answer.Substring(0, answer.IndexOf(vbCrLf & vbCrLf)).Split(New String() {vbCrLf}, StringSplitOptions.None)
            If line.StartsWith(name & ": ") Then Return line.Substring(name.Length + 2)
        Next
        Return Nothing
    End Function

    Private Shared Function BodyOf(ByVal answer As String) As String
        Return answer.Substring(answer.IndexOf(vbCrLf & vbCrLf) + 4)
    End Function

    <Fact>
    Public Sub FileComesWithItsMimeTypeAnd304WhenUnchanged()
        IO.File.WriteAllText(IO.Path.Combine(data, "site.css"), "body { color: red }")
        StartServer()
        Dim first As String = Ask("/site.css")
        Assert.Equal("200", StatusOf(first))
        Assert.Equal("text/css", HeaderOf(first, "Content-Type"))
        Assert.Equal("body { color: red }", BodyOf(first))
        Dim second As String = Ask("/site.css", "If-Modified-Since: " & HeaderOf(first, "Last-Modified") & vbCrLf)
        Assert.Equal("304", StatusOf(second))
        Assert.Equal("", BodyOf(second))
    End Sub

    <Fact>
    Public Sub ShtmlPageHasItsIncludesExpanded()
        globals.config.WebCamName = "Garden"
        IO.File.WriteAllText(IO.Path.Combine(data, "part.inc"), "<b>included</b>")
        IO.File.WriteAllText(IO.Path.Combine(data, "page.shtml"), "<h1><!--#servername --></h1><!--#include file=""part.inc"" -->")
        StartServer()
        Dim answer As String = Ask("/page.shtml")
        Assert.Equal("200", StatusOf(answer))
        Assert.StartsWith("<h1>Garden</h1><b>included</b>", BodyOf(answer))
    End Sub

    <Fact>
    Public Sub PhpPageComesBackAsItsOutput()
        ' as doit finds php-cgi on this system; tests/run.sh gives it php/renrenex.ini
        globals.webphpsupport = True
        IO.File.WriteAllText(IO.Path.Combine(data, "sum.php"), "<?php echo 2+3; ?>")
        StartServer()
        Dim answer As String = Ask("/sum.php")
        Assert.Equal("200", StatusOf(answer))
        Assert.Equal("5", BodyOf(answer))
    End Sub

    <Fact>
    Public Sub MissingPageGives404()
        StartServer()
        Dim answer As String = Ask("/nothing-here.html")
        Assert.Equal("404", StatusOf(answer))
        Assert.Contains("/nothing-here.html", BodyOf(answer))
    End Sub

    <Fact>
    Public Sub ProtectedServerWantsThePassword()
        IO.File.WriteAllText(IO.Path.Combine(data, "a.txt"), "secret")
        globals.config.ServerProtected = True
        globals.config.ServerPassword = "pw1"
        StartServer()
        Dim without As String = Ask("/a.txt")
        Assert.Equal("401", StatusOf(without))
        Assert.Equal("Basic realm=""RenreNex Main""", HeaderOf(without, "WWW-Authenticate"))
        Dim auth As String = "Authorization: Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes("me:pw1")) & vbCrLf
        Dim withit As String = Ask("/a.txt", auth)
        Assert.Equal("200", StatusOf(withit))
        Assert.Equal("secret", BodyOf(withit))
    End Sub

    <Fact>
    Public Sub WebChatReachesTheChatWindowAndComesBack()
        globals.config.ChatEnabled = True
        Dim chat As New Global.RenreNex.frmChat
        StartServer()
        Assert.Contains("username: bob: logged in", BodyOf(AskPumping("/chat-login-bob")))
        Assert.Equal("msg done", BodyOf(AskPumping("/chat-msg-bob-hello%20there")))
        Assert.Contains("bob: hello there", Global.RenreNex.frmChat.getChatText())
        Assert.Contains("bob: hello there", BodyOf(AskPumping("/chat-get.html")))
        chat.Dispose()
    End Sub

    <Fact>
    Public Sub WebLoginsWithAudioFeedbackLeaveTheServerUp()
        globals.config.ChatEnabled = True
        globals.config.AudioFeedback = True
        globals.myinitdone = True
        Dim chat As New Global.RenreNex.frmChat
        StartServer()
        AskPumping("/chat-login-ann")
        ' a sound plays at most every half second
        Threading.Thread.Sleep(600)
        AskPumping("/chat-login-bob")
        Threading.Thread.Sleep(1000)
        Assert.Contains(":ann:bob:", BodyOf(AskPumping("/chat-getusers.html")))
        ' without a sound card Mono's player loops until it is stopped
        Global.RenreNex.frmChat.playerlogin.Stop()
        chat.Dispose()
    End Sub

    <Fact>
    Public Sub ChatLineIsInTheChatLogWithinSixSeconds()
        globals.config.ChatEnabled = True
        globals.config.ChatLog = True
        Dim chat As New Global.RenreNex.frmChat
        StartServer()
        AskPumping("/chat-msg-bob-hello%20log")
        Dim file As String = utils.configdir() & "/chatlog.txt"
        WaitFor(Function() New IO.FileInfo(file).Length > 0, 6)
        Using r As New IO.StreamReader(New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Assert.Contains("bob: hello log", r.ReadToEnd())
        End Using
        chat.Dispose()
    End Sub

    <Fact>
    Public Sub ConfiguredCommandAnswersWithItsOutput()
        globals.config.Commands = New String() {"'Echo','echo','/bin/echo','from the command','Text'"}
        main.set_config(False)
        StartServer()
        Dim answer As String = Ask("/echo")
        Assert.Equal("200", StatusOf(answer))
        Assert.Equal("text/plain", HeaderOf(answer, "Content-Type"))
        Assert.Contains("from the command", BodyOf(answer))
    End Sub

    <Fact>
    Public Sub ProxyEntryRelaysAPageOfASecondServer()
        Dim otherport As Integer = FreePort()
        Dim other As New HttpListener
        other.Prefixes.Add("http://127.0.0.1:" & otherport & "/")
        other.Start()
        ' the second page is sent in chunks, without a length
        Dim served As New Threading.Thread(Sub()
                                               For Each inchunks As Boolean In {False, True}
                                                   Dim ctx As HttpListenerContext = other.GetContext()
                                                   Dim b() As Byte = Encoding.ASCII.GetBytes("page of " & ctx.Request.Url.AbsolutePath)
                                                   ctx.Response.ContentType = "text/plain"
                                                   If inchunks Then ctx.Response.SendChunked = True Else ctx.Response.ContentLength64 = b.Length
                                                   ctx.Response.OutputStream.Write(b, 0, b.Length)
                                                   ctx.Response.Close()
                                               Next
                                           End Sub)
        served.Start()
        globals.config.Proxies = New String() {"'Other','other','http://127.0.0.1:" & otherport & "'"}
        main.set_config(False)
        StartServer()
        Dim answer As String = Ask("/other/inner.txt")
        Dim chunked As String = Ask("/other/chunked.txt")
        served.Join(10000)
        other.Close()
        Assert.Equal("200", StatusOf(answer))
        Assert.EndsWith("page of /inner.txt", answer)
        Assert.EndsWith("page of /chunked.txt", chunked)
        Assert.DoesNotContain("Transfer-Encoding", chunked)
    End Sub

    <Fact>
    Public Sub SelfTestIsAnsweredWithoutPassword()
        globals.config.ServerProtected = True
        StartServer()
        ' the self-check's probe (frmMain.SelfCheckAndDevices.vb) only needs an answer
        Assert.Contains(vbCrLf & vbCrLf & "SelfTest ok", Ask("/SelfTest"))
    End Sub

    <Fact>
    Public Sub AccessLogGetsALinePerRequest()
        Dim logfile As String = IO.Path.Combine(data, "access.log")
        globals.config.LogFile = logfile
        globals.config.LogFileActive = True
        StartServer()
        Ask("/missing.gif", "Referer: http://127.0.0.1/from" & vbCrLf & "User-Agent: tester" & vbCrLf)
        ' the line is written right after the socket closes; StopWebServer closes the log file
        Threading.Thread.Sleep(500)
        ws.StopWebServer()
        ws = Nothing
        Dim lines() As String = IO.File.ReadAllLines(logfile)
        Assert.Single(lines)
        Assert.StartsWith("127.0.0.1 ", lines(0))
        Assert.Contains("""GET /missing.gif HTTP/1.1"" 404 ", lines(0))
        Assert.EndsWith("""http://127.0.0.1/from"" ""tester""", lines(0))
    End Sub

    <Fact>
    Public Sub BareConnectionLeavesTheServerAnswering()
        globals.config.LogFile = IO.Path.Combine(data, "access.log")
        globals.config.LogFileActive = True
        IO.File.WriteAllText(IO.Path.Combine(data, "a.txt"), "still here")
        StartServer()
        Ask("/a.txt")
        ' connects and leaves without a request
        Using c As New TcpClient("127.0.0.1", port)
        End Using
        Threading.Thread.Sleep(1000)
        Assert.Equal("still here", BodyOf(Ask("/a.txt")))
    End Sub

    <Fact>
    Public Sub CurrentJpgIsTheCamerasFrameAtTheAskedSize()
        CameraOn()
        StartServer()
        Dim answer As String = AskPumping("/current.jpg?size=160x120")
        Assert.Equal("image/jpeg", HeaderOf(answer, "Content-Type"))
        Using p As Bitmap = Picture(BodyOf(answer))
            Assert.Equal(New Size(160, 120), p.Size)
            Dim c As Color = p.GetPixel(80, 60)
            Assert.True(c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60, c.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub CurrentMjpgDeliversSuccessiveFrames()
        CameraOn()
        Dim c As Global.RenreNex.frmvcx.camstruc = cam.cam_property
        c.maxmjpeg = 3
        cam.cam_property = c
        StartServer()
        Dim answer As String = AskPumping("/current.mjpg?fps=10")
        Assert.Equal("multipart/x-mixed-replace; boundary=current.mjpg", HeaderOf(answer, "Content-Type"))
        Dim parts() As String = BodyOf(answer).Split(New String() {"--current.mjpg" & vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(3, parts.Length)
        For Each part As String In parts
            Using p As Bitmap = Picture(BodyOf(part).Substring(0, BodyOf(part).Length - 2))
                Assert.Equal(320, p.Width)
            End Using
        Next
    End Sub

    ''' <summary>The colour amid current.jpg once the camera has grabbed its next frames.</summary>
    Private Function CurrentColour() As Color
        WaitFor(Function() False, 1)
        Using p As Bitmap = Picture(BodyOf(AskPumping("/current.jpg")))
            Return p.GetPixel(p.Width \ 2, p.Height \ 2)
        End Using
    End Function

    <Fact>
    Public Sub VideoInputIsSwitchedFromTheWeb()
        Dim device As String = IO.Path.Combine(data, "devices", "Web Camera")
        Frame(IO.Path.Combine(device, "Composite"), Color.Blue)
        Frame(IO.Path.Combine(device, "S-Video"), Color.Lime)
        CameraOn()
        StartServer()
        Assert.True(CurrentColour().B > 200)
        Assert.StartsWith("Set Video Input to S-Video", BodyOf(AskPumping("/videoinput=+")))
        Assert.True(CurrentColour().G > 200)
    End Sub

    <Fact>
    Public Sub TunerSeeksTheNextChannelFromTheWeb()
        ' a tuner input whose own frame is the picture without signal, and channel 4
        Dim tuner As String = IO.Path.Combine(data, "devices", "Web Camera", "Tuner")
        Frame(tuner, Color.Gray)
        Frame(IO.Path.Combine(tuner, "4"), Color.Blue)
        CameraOn()
        StartServer()
        ' the web page's channel-up link
        Assert.Equal("Set TV channel to  4", BodyOf(AskPumping("/channel=++A")))
        Assert.True(CurrentColour().B > 200)
        Assert.Equal("Channel change failed", BodyOf(AskPumping("/channel=x")))
    End Sub

    <Fact>
    Public Sub CameraThatIsOffGivesTheNosuchPicture()
        CameraOn()
        Dim c As Global.RenreNex.frmvcx.camstruc = cam.cam_property
        c.active = False
        cam.cam_property = c
        StartServer()
        Assert.Equal(ProgramFile("img/nosuch.jpg"), BodyOf(AskPumping("/current0.jpg")))
    End Sub

    <Fact>
    Public Sub ScreenJpgOnlyWithPublicScreen()
        globals.config.ServerProtected = False
        StartServer()
        Assert.Equal(ProgramFile("img/nosuchfeature.jpg"), BodyOf(Ask("/screen.jpg")))
        globals.config.PublicScreen = True
        Using p As Bitmap = Picture(BodyOf(Ask("/screen.jpg")))
            Assert.Equal(Screen.PrimaryScreen.Bounds.Width, p.Width)
        End Using
    End Sub

    <Fact>
    Public Sub MotionMjpgReplaysTheSavedMotionPictures()
        CameraOn()
        Dim saved As String = IO.Path.Combine(data, "saved")
        IO.Directory.CreateDirectory(saved)
        For Each n As String In New String() {"20260101000001", "20260101000002", "20260101000003"}
            Using b As New Bitmap(40 + CInt(n.Substring(13)), 30)
                b.Save(IO.Path.Combine(saved, n & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Dim ls As Global.RenreNex.frmvcx.localsavestruc = cam.localsave_property
        ls.active = True
        ls.saveinterval = 3600
        ls.LocalSaveDir = saved
        ls.motion.motioncheck = False
        ls.motion.motionreplaycount = 2
        ls.motion.motionreplayframerate = 10
        cam.localsave_property = ls
        StartServer()
        Dim parts() As String = BodyOf(AskPumping("/motion.mjpg")).Split(New String() {"--current.mjpg" & vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(2, parts.Length)
        Using p As Bitmap = Picture(BodyOf(parts(0)))
            Assert.Equal(42, p.Width)
        End Using
        Using p As Bitmap = Picture(BodyOf(parts(1)))
            Assert.Equal(43, p.Width)
        End Using
    End Sub

    <Fact>
    Public Sub AsxAndVserverIncludeNameTheVideoServerPort()
        CameraOn()
        Dim v As Global.RenreNex.frmvcx.vserverstruc = cam.vserver_property
        v.vport = "8091"
        cam.vserver_property = v
        IO.File.WriteAllText(IO.Path.Combine(data, "video.shtml"), "<a href=""mms://<!--#include vserver -->"">live</a>")
        StartServer()
        Dim asx As String = AskPumping("/current0.asx")
        Assert.Equal("video/x-ms-asf", HeaderOf(asx, "Content-Type"))
        Assert.Contains("<Ref href=""mms://127.0.0.1:8091""/>", BodyOf(asx))
        Assert.StartsWith("<a href=""mms://127.0.0.1:8091"">live</a>", BodyOf(AskPumping("/video.shtml")))
    End Sub

    Private Shared Function AdminAuth() As String
        Return "Authorization: Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes("admin:adm1")) & vbCrLf
    End Function

    <Fact>
    Public Sub AdminPagesWantTheAdminPassword()
        globals.config.AdminPassword = "adm1"
        StartServer()
        Dim answer As String = Ask("/server-admin")
        Assert.Equal("401", StatusOf(answer))
        Assert.Equal("Basic realm=""RenreNex Admin""", HeaderOf(answer, "WWW-Authenticate"))
    End Sub

    <Fact>
    Public Sub AdminFormsShowTheCurrentValues()
        globals.config.AdminPassword = "adm1"
        globals.config.WebCamName = "Garden"
        CameraOn()
        StartServer()
        Dim main As String = BodyOf(AskPumping("/server-admin/rEgIsTeRconfigClass?acam=-1", AdminAuth()))
        Assert.Contains("<input type=""text"" name=""WebCamName""  size=40 maxsize=250 value=""Garden"">", main)
        Dim camera As String = BodyOf(AskPumping("/server-admin/rEgIsTeRcamClass?acam=00", AdminAuth()))
        Assert.Contains("name=""name""  size=40 maxsize=250 value=""" & cam.cam_property.name & """>", camera)
        Assert.Contains("<input type=hidden name=""acam"" value=""0"">", camera)
    End Sub

    <Fact>
    Public Sub PostedValuesChangeTheRunningSettings()
        globals.config.AdminPassword = "adm1"
        CameraOn()
        StartServer()
        Dim answer As String = AskPumping("/server-admin/rEgIsTeRcamClass?12:00:00", AdminAuth(), "POST", "rEgIsTeR=camClass&acam=0&name=Front+Porch")
        Assert.Equal("200", StatusOf(answer))
        Assert.Contains("value=""Front Porch""", BodyOf(answer))
        Assert.Equal("Front Porch", cam.cam_property.name)
        ' the camera form reloads its fields when it sees Reconfigured (frmCamForm.TimersAndVideoSave.vb)
        Assert.True(cam.Reconfigured)
        AskPumping("/server-admin/rEgIsTeRlocalsaveClass?12:00:01", AdminAuth(), "POST", "rEgIsTeR=localsaveClass&acam=0&saveinterval=42")
        Assert.Equal(42, cam.localsave_property.saveinterval)
    End Sub

    <Fact>
    Public Sub CameraPastTheLicenceCountIsRefused()
        globals.config.AdminPassword = "adm1"
        globals.maxcams = licenser.check_cam_licenses()
        StartServer()
        Dim answer As String = BodyOf(Ask("/server-admin/rEgIsTeRcamClass?acam=01", AdminAuth()))
        Assert.Contains("Cam 1 is not licensed", answer)
        Assert.DoesNotContain("name=""rEgIsTeR""", answer)
    End Sub
End Class
