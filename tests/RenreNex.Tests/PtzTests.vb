Imports RenreNex.RenreNex
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Tasks

''' <summary>
''' Pan/tilt heads on the CamControl stand-in: a Logitech PTZ head named by CAMCONTROL_DEVICES,
''' driven by a camera on the capture stand-in as frmAddFvcx adds it behind the start's checks.
''' </summary>
Public Class PtzTests
    Implements IDisposable

    Const LogitechPath As String = "\\?\usb#vid_046d&pid_08cc&mi_00#7&1a2b&0&0000#{ptz}"
    Private root As String = IO.Path.Combine(IO.Path.GetTempPath(), "ptz-" & Guid.NewGuid.ToString("N"))
    Private cam As Global.RenreNex.frmvcx
    Private ws As AsynchronousSocketListener

    Public Sub New()
        TestSetup.BehindTheChecks()
        IO.Directory.CreateDirectory(root & "/devices/Test Camera")
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", root & "/devices")
        Environment.SetEnvironmentVariable("CAMCONTROL_DEVICES", LogitechPath)
        Environment.SetEnvironmentVariable("CAMCONTROL_TRACKERPODS", "0")
        ReDim globals.TPdevicesnames(20)
        FormGlobals.ServerLog = New MyRichtextAutoScroll(New GroupBox, New Size(400, 300), BorderStyle.None, True, RichTextBoxScrollBars.Vertical, DockStyle.Fill, True, 200)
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
        Environment.SetEnvironmentVariable("CAMCONTROL_DEVICES", Nothing)
        IO.Directory.Delete(root, True)
    End Sub

    ''' <summary>Frames of the device folder: grey, with a white block in the top left corner on the
    ''' frames asked for.</summary>
    Private Sub Frames(ByVal ParamArray block() As Boolean)
        For i As Integer = 0 To block.Length - 1
            Using b As New Bitmap(160, 120)
                Using g As Graphics = Graphics.FromImage(b)
                    g.Clear(Color.Gray)
                    If block(i) Then g.FillRectangle(Brushes.White, 0, 0, 40, 30)
                End Using
                b.Save(root & "/devices/Test Camera/" & i & ".png", Imaging.ImageFormat.Png)
            End Using
        Next
    End Sub

    ''' <summary>What doit does after its checks, the camera added, and in its form the head chosen
    ''' from the list and Use PTZ ticked.</summary>
    Private Sub CameraWithHead(ByVal followmotion As Boolean)
        main.init_tp_devices()
        cam = AddCamera("Test Camera-1")
        Dim p As Global.RenreNex.frmvcx.ptzstruc = cam.ptz_property
        p.devicename = "Logitech PTZ-1"
        p.tpdevice = cam.getTPDevice("Logitech PTZ-1")
        p.followMotion = followmotion
        p.active = True
        cam.ptz_property = p
        Assert.True(cam.ptz_property.active)
    End Sub

    <Fact>
    Public Sub DeviceScanListsTheHeads()
        Environment.SetEnvironmentVariable("CAMCONTROL_DEVICES", LogitechPath & ";\\?\usb#vid_0c45&pid_6340#5&1#{cam}")
        Environment.SetEnvironmentVariable("CAMCONTROL_TRACKERPODS", "2")
        main.init_tp_devices()
        Assert.Equal("Logitech PTZ-1", globals.TPdevicesnames(0))
        Assert.Equal(LogitechPath, globals.TPdeviceslist(0))
        ' The second path is no pan/tilt head; the TrackerPods follow the Logitech.
        Assert.Equal("TrackerPod-1", globals.TPdevicesnames(1))
        Assert.Equal("TrackerPod-2", globals.TPdevicesnames(2))
        Assert.Equal(3, globals.TPdeviceslist.Length)
    End Sub

    <Fact>
    Public Sub FollowMotionMovesTheHeadTowardTheChange()
        Frames(False, True)
        CameraWithHead(True)
        Dim c As Global.RenreNex.frmvcx.camstruc = cam.cam_property
        c.active = True
        c.framerates = 5
        cam.cam_property = c
        WaitFor(Function() cam.ptzHpos < 0 And cam.ptzVpos > 0)
        Assert.True(cam.ptzHpos < 0, "pan " & cam.ptzHpos)
        Assert.True(cam.ptzVpos > 0, "tilt " & cam.ptzVpos)
    End Sub

    <Fact>
    Public Sub WebMoveIsAnsweredByGetpos()
        Frames(False)
        CameraWithHead(False)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        globals.config.Port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        If globals.mimetypes Is Nothing Then globals.mimetypes = New Hashtable
        If globals.app Is Nothing Then globals.app = New appclass
        ws = New AsynchronousSocketListener
        ws.StartListening(globals.config.Port, globals.config.ThreadSleepTime)
        globals.serverrunning = True
        Dim n As String = Trim(Str(cam.getCamNr))
        Ask("/pos" & n & "-30,-20")
        WaitFor(Function() cam.ptzHpos = 30 And cam.ptzStatus = "idle")
        Assert.StartsWith("pan=30" & vbCrLf & "tilt=-20" & vbCrLf, Ask("/getpos?cam=" & n))
        Ask("/right" & n & "-2")
        WaitFor(Function() cam.ptzHpos = 40 And cam.ptzStatus = "idle")
        Assert.Contains("<pan>40</pan>" & vbCrLf & "<tilt>-20</tilt>", Ask("/getpos-xml?cam=" & n))
    End Sub

    ''' <summary>One GET to the web server while this thread keeps the message loop going; the body
    ''' of the answer.</summary>
    Private Function Ask(ByVal path As String) As String
        Dim t As Task(Of String) = Task.Run(
            Function()
                Using c As New TcpClient()
                    c.Connect("127.0.0.1", globals.config.Port)
                    c.ReceiveTimeout = 10000
                    Dim b() As Byte = Text.Encoding.ASCII.GetBytes("GET " & path & " HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & vbCrLf)
                    c.GetStream().Write(b, 0, b.Length)
                    Return New IO.StreamReader(c.GetStream()).ReadToEnd()
                End Using
            End Function)
        WaitFor(Function() t.IsCompleted, 15)
        Return t.Result.Substring(t.Result.IndexOf(vbCrLf & vbCrLf) + 4)
    End Function
End Class
