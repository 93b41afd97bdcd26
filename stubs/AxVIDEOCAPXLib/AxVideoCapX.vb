' Stand-in for the VideoCapX capture ActiveX control and the camera behind it; neither exists here.
' A capture device is a sub-folder of the folder named by the environment variable
' VIDEOCAPX_DEVICES; its frames are the .jpg and .png files in it, in name order, taken in turn.
' Its sub-folders, if any, are its video inputs; an input named Tuner makes it a TV tuner, whose
' channels are the Tuner folder's sub-folders named by number.
Imports System.IO
Imports System.Net
Imports System.Drawing.Imaging

Namespace AxVIDEOCAPXLib

    Public Class _DVideoCapXEvents_ConnectionRequestEvent
        Public fromAddress As String
        Public Sub New(ByVal fromAddress As String)
            Me.fromAddress = fromAddress
        End Sub
    End Class

    Public Class _DVideoCapXEvents_ConnectionClosedEvent
        Public remoteAddress As String
        Public Sub New(ByVal remoteAddress As String)
            Me.remoteAddress = remoteAddress
        End Sub
    End Class

    Partial Public Class AxVideoCapX
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Event ConnectionRequest(ByVal sender As Object, ByVal e As _DVideoCapXEvents_ConnectionRequestEvent)
        Public Event ConnectionClosed(ByVal sender As Object, ByVal e As _DVideoCapXEvents_ConnectionClosedEvent)
        Public Event DeviceLost(ByVal sender As Object, ByVal e As EventArgs)
        Public Event CaptureStart(ByVal sender As Object, ByVal e As EventArgs)
        Public Event CaptureEnd(ByVal sender As Object, ByVal e As EventArgs)

        Public Property OcxState As AxHost.State
        Public Property VideoDeviceIndex As Integer = -1
        Public Property VideoSourceURL As String = ""
        Public Property AudioDeviceIndex As Integer = -1
        Public Property AudioInputIndex As Integer = -1
        Public Property VideoCodecIndex As Integer = -1
        Public Property AudioCodecIndex As Integer = -1
        Public Property VideoCodecQuality As Integer
        Public Property ProfileIndex As Integer
        Public Property WMTVersion As Integer
        Public Property WMAttributes As String = ""
        Public Property CaptureRate As Double = 15
        Public Property CaptureAudio As Boolean
        Public Property PreviewAudio As Boolean
        Public Property PreviewScale As Boolean
        Public Property UseVideoFilter As Integer
        Public Property UseVMR9 As Boolean
        Public Property ColorFormat As Integer

        Public ReadOnly Property Version As String
            Get
                Return "5,0,0,8"
            End Get
        End Property

        Private _connected As Boolean
        Private _preview As Boolean
        Private frames() As String = {}
        Private frameindex As Integer
        Private current As Bitmap
        Private previous As Bitmap
        Private formatsize As Size = Size.Empty

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            ' As the ActiveX host does, the parent control's window is created here.
            If Parent IsNot Nothing Then Dim h As IntPtr = Parent.Handle
        End Sub

        Private Shared Function devices() As String()
            Return subfolders(Environment.GetEnvironmentVariable("VIDEOCAPX_DEVICES"))
        End Function

        ' The sub-folders of that folder in name order, none when it is missing.
        Private Shared Function subfolders(ByVal folder As String) As String()
            If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Return New String() {}
            Dim d() As String = Directory.GetDirectories(folder)
            Array.Sort(d, StringComparer.Ordinal)
            Return d
        End Function

        Private Function inputs() As String()
            Dim d() As String = devices()
            Return If(VideoDeviceIndex >= 0 And VideoDeviceIndex < d.Length, subfolders(d(VideoDeviceIndex)), New String() {})
        End Function

        ' The selected input's folder (the device's own without inputs); on the tuner, that
        ' channel's sub-folder where one exists.
        Private Sub loadframes()
            Dim folder As String = devices()(VideoDeviceIndex)
            Dim i() As String = inputs()
            If VideoInputIndex >= 0 And VideoInputIndex < i.Length Then folder = i(VideoInputIndex)
            If folder = tuner() AndAlso Directory.Exists(Path.Combine(folder, CStr(tunerchannel))) Then folder = Path.Combine(folder, CStr(tunerchannel))
            Dim f As New List(Of String)
            For Each file As String In Directory.GetFiles(folder)
                Dim ext As String = Path.GetExtension(file).ToLowerInvariant
                If ext = ".jpg" Or ext = ".png" Then f.Add(file)
            Next
            f.Sort(StringComparer.Ordinal)
            frames = f.ToArray
        End Sub

        Private _videoinput As Integer = -1
        ''' <summary>The input whose frames are captured; a connected device switches at once.</summary>
        Public Property VideoInputIndex As Integer
            Get
                Return _videoinput
            End Get
            Set(ByVal value As Integer)
                _videoinput = value
                If _connected And VideoDeviceIndex >= 0 Then loadframes()
            End Set
        End Property

        Public Function GetVideoDeviceCount() As Integer
            Return devices().Length
        End Function
        Public Function GetVideoDeviceName(ByVal index As Integer) As String
            Return Path.GetFileName(devices()(index))
        End Function

        ''' <summary>Connecting opens the selected device folder or the Web Video URL; a missing one throws.</summary>
        Public Property Connected As Boolean
            Get
                Return _connected
            End Get
            Set(ByVal value As Boolean)
                If value And Not _connected Then
                    If VideoDeviceIndex = -2 Then
                        frames = New String() {}
                    Else
                        If VideoDeviceIndex < 0 Or VideoDeviceIndex >= devices().Length Then Throw New InvalidOperationException("no such video device")
                        loadframes()
                    End If
                    frameindex = 0
                    previous = Nothing
                    current = Nothing
                End If
                _connected = value
                Invalidate()
            End Set
        End Property

        Public Property Preview As Boolean
            Get
                Return _preview
            End Get
            Set(ByVal value As Boolean)
                _preview = value
                Invalidate()
            End Set
        End Property

        Public Sub SetVideoFormat(ByVal width As Integer, ByVal height As Integer)
            formatsize = New Size(width, height)
        End Sub

        ''' <summary>Rows of width, height, bit count and colour format for each size the frames come in.</summary>
        Public Function GetVideoCaps() As Object
            Dim sizes As New List(Of Size)
            For Each file As String In frames
                Using img As Image = Image.FromFile(file)
                    If Not sizes.Contains(img.Size) Then sizes.Add(img.Size)
                End Using
            Next
            If sizes.Count = 0 Then Return Nothing
            Dim caps(sizes.Count - 1, 3) As Integer
            For i As Integer = 0 To sizes.Count - 1
                caps(i, 0) = sizes(i).Width
                caps(i, 1) = sizes(i).Height
                caps(i, 2) = 24
                caps(i, 3) = 0
            Next
            Return caps
        End Function

        Public ReadOnly Property VideoWidth As Integer
            Get
                If current Is Nothing Then GrabFrame()
                Return If(current Is Nothing, 0, current.Width)
            End Get
        End Property
        Public ReadOnly Property VideoHeight As Integer
            Get
                If current Is Nothing Then GrabFrame()
                Return If(current Is Nothing, 0, current.Height)
            End Get
        End Property

        Private Function nextframe() As Bitmap
            Dim img As Image
            If VideoDeviceIndex = -2 Then
                Using wc As New WebClient
                    Dim u As New Uri(VideoSourceURL)
                    If u.UserInfo <> "" Then
                        Dim ui() As String = Uri.UnescapeDataString(u.UserInfo).Split(":"c)
                        wc.Credentials = New NetworkCredential(ui(0), If(ui.Length > 1, ui(1), ""))
                    End If
                    img = Image.FromStream(New MemoryStream(wc.DownloadData(u.GetLeftPart(UriPartial.Path))))
                End Using
            Else
                If frames.Length = 0 Then Return Nothing
                Using fs As New FileStream(frames(frameindex Mod frames.Length), FileMode.Open, FileAccess.Read)
                    img = Image.FromStream(New MemoryStream(New BinaryReader(fs).ReadBytes(CInt(fs.Length))))
                End Using
                frameindex += 1
            End If
            Dim sz As Size = If(formatsize.IsEmpty, img.Size, formatsize)
            Dim bmp As New Bitmap(sz.Width, sz.Height, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.DrawImage(img, 0, 0, sz.Width, sz.Height)
            End Using
            img.Dispose()
            Return bmp
        End Function

        ''' <summary>The device's next frame, or Nothing when it is not connected or has none.</summary>
        Public Function GrabFrame() As Image
            If Not _connected Then Return Nothing
            Dim bmp As Bitmap
            Try
                bmp = nextframe()
            Catch ex As Exception
                RaiseEvent DeviceLost(Me, EventArgs.Empty)
                Return Nothing
            End Try
            If bmp Is Nothing Then Return Nothing
            SyncLock Me
                previous = current
                current = bmp
            End SyncLock
            If _preview Then Invalidate()
            Return New Bitmap(bmp)
        End Function

        ''' <summary>The change between the last two grabbed frames, 0..100: the share of sample
        ''' points where a colour channel moved by more than a tenth.</summary>
        Public Function DetectMotion() As Integer
            Dim a, b As Bitmap
            SyncLock Me
                If current Is Nothing OrElse previous Is Nothing Then Return 0
                a = New Bitmap(current, 40, 30)
                b = New Bitmap(previous, 40, 30)
            End SyncLock
            Dim changed As Integer = 0
            For x As Integer = 0 To 39
                For y As Integer = 0 To 29
                    Dim p As Color = a.GetPixel(x, y), q As Color = b.GetPixel(x, y)
                    If Math.Max(Math.Abs(CInt(p.R) - q.R), Math.Max(Math.Abs(CInt(p.G) - q.G), Math.Abs(CInt(p.B) - q.B))) > 25 Then changed += 1
                Next
            Next
            Return CInt(changed * 100 / 1200)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            SyncLock Me
                If _preview AndAlso current IsNot Nothing Then e.Graphics.DrawImage(current, ClientRectangle)
            End SyncLock
        End Sub

        ' One audio device, the silence of the frame folders, with one input; the device folder's
        ' video inputs; one video codec, the Motion JPEG that the capture writes, and no audio codec;
        ' one Windows Media profile, the multipart JPEG stream that the video server sends.
        Public Function GetAudioDeviceCount() As Integer
            Return 1
        End Function
        Public Function GetAudioDeviceName(ByVal index As Integer) As String
            Return If(index = 0, "Silence", "")
        End Function
        Public Function GetAudioInputCount() As Integer
            Return If(AudioDeviceIndex = 0, 1, 0)
        End Function
        Public Function GetAudioInputName(ByVal index As Integer) As String
            Return If(index = 0 And AudioDeviceIndex = 0, "Silence", "")
        End Function
        Public Function GetVideoInputCount() As Integer
            Return inputs().Length
        End Function
        Public Function GetVideoInputName(ByVal index As Integer) As String
            Dim i() As String = inputs()
            Return If(index >= 0 And index < i.Length, Path.GetFileName(i(index)), "")
        End Function
        Public Function GetVideoCodecCount() As Integer
            Return 1
        End Function
        Public Function GetVideoCodecName(ByVal index As Integer) As String
            Return If(index = 0, "Motion JPEG", "")
        End Function
        Public Function GetAudioCodecCount() As Integer
            Return 0
        End Function
        Public Function GetAudioCodecName(ByVal index As Integer) As String
            Return ""
        End Function
        Public Function GetProfileCount() As Integer
            Return 1
        End Function
        Public Function GetProfileName(ByVal index As Integer) As String
            Return If(index = 0, "Motion JPEG stream", "")
        End Function

        ' The tuner: the device's input named Tuner, Nothing on a device that is no tuner. It
        ' starts on channel 1; a channel with a sub-folder of its number has a signal.
        Private Function tuner() As String
            Return Array.Find(inputs(), Function(i) Path.GetFileName(i) = "Tuner")
        End Function
        Private tunerchannel As Integer = 1

        ''' <summary>Tunes that channel when it is 0 or more; answers the channel, -1 on a device that is no tuner.</summary>
        Public Function SetTunerChannel(ByVal channel As Integer) As Integer
            If tuner() Is Nothing Then Return -1
            If channel >= 0 Then
                tunerchannel = channel
                If _connected Then loadframes()
            End If
            Return tunerchannel
        End Function
        Public Function GetTunerSignal() As Integer
            Return If(tuner() IsNot Nothing AndAlso Directory.Exists(Path.Combine(tuner(), CStr(tunerchannel))), 1, 0)
        End Function
        Public Sub AutoTune(ByVal channel As Integer)
            SetTunerChannel(channel)
        End Sub

        ' The driver has no dialogs here; the codec and tuner ones name the codec or the channel.
        Public Sub ShowVideoSourceDlg()
        End Sub
        Public Sub ShowVideoFormatDlg()
        End Sub
        Public Sub ShowVideoCodecDlg()
            MessageBox.Show("Video codec: " & GetVideoCodecName(0), "Video Codec")
        End Sub
        Public Sub ShowAudioCodecDlg()
        End Sub
        Public Sub ShowTunerDlg()
            MessageBox.Show("TV channel " & tunerchannel, "TV Tuner")
        End Sub

        ''' <summary>Uploads the current frame as a JPEG of that quality to the FTP server; False when it fails.</summary>
        Public Function UploadFrame(ByVal host As String, ByVal user As String, ByVal password As String, ByVal dir As String, ByVal file As String, ByVal port As Integer, ByVal quality As Integer) As Boolean
            Try
                If current Is Nothing Then GrabFrame()
                Dim jpg() As Byte = jpegbytes(quality)
                If jpg Is Nothing Then Return False
                Dim req As FtpWebRequest = CType(WebRequest.Create("ftp://" & host & ":" & port & "/" & (dir.Trim("/"c) & "/" & file).TrimStart("/"c)), FtpWebRequest)
                req.Method = WebRequestMethods.Ftp.UploadFile
                req.Credentials = New NetworkCredential(user, password)
                req.UseBinary = True
                req.Timeout = 30000
                Using s As Stream = req.GetRequestStream()
                    s.Write(jpg, 0, jpg.Length)
                End Using
                Using resp As FtpWebResponse = CType(req.GetResponse(), FtpWebResponse)
                    Return resp.StatusCode = FtpStatusCode.ClosingData Or resp.StatusCode = FtpStatusCode.FileActionOK
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Function jpegbytes(ByVal quality As Integer) As Byte()
            Dim codec As ImageCodecInfo = Nothing
            For Each c As ImageCodecInfo In ImageCodecInfo.GetImageEncoders()
                If c.MimeType = "image/jpeg" Then codec = c
            Next
            Dim ep As New EncoderParameters(1)
            ep.Param(0) = New EncoderParameter(Encoder.Quality, CLng(If(quality > 0, quality, 75)))
            Using ms As New MemoryStream
                SyncLock Me
                    If current Is Nothing Then Return Nothing
                    current.Save(ms, codec, ep)
                End SyncLock
                Return ms.ToArray
            End Using
        End Function

        ' The video server: a listener on that port of this machine that sends each client the
        ' current frame as a multipart JPEG stream at CaptureRate; the push form posts the same
        ' stream to a publishing URL.
        Private listener As Sockets.TcpListener
        Private maxclients As Integer
        Private clients As New List(Of Sockets.TcpClient)
        Private push As Threading.Thread
        Private broadcasting As Boolean
        Private Const boundary As String = "videocapxframe"

        ''' <summary>Starts the server on that port for up to that many clients: 0 when it listens, else an error number.</summary>
        Public Function StartBroadcast(ByVal port As Integer, ByVal clients As Integer) As Integer
            ' A running server stays as it is.
            If listener IsNot Nothing Then Return 0
            Try
                listener = New Sockets.TcpListener(IPAddress.Loopback, port)
                listener.Start()
            Catch ex As Exception
                listener = Nothing
                Return 1
            End Try
            maxclients = clients
            broadcasting = True
            Dim t As New Threading.Thread(AddressOf acceptclients)
            t.IsBackground = True
            t.Start(listener)
            Return 0
        End Function

        Private Sub acceptclients(ByVal l As Object)
            Do
                Dim c As Sockets.TcpClient
                Try
                    c = CType(l, Sockets.TcpListener).AcceptTcpClient()
                Catch ex As Exception
                    Exit Do
                End Try
                SyncLock clients
                    If clients.Count >= maxclients Then
                        c.Close()
                        Continue Do
                    End If
                    clients.Add(c)
                End SyncLock
                Dim t As New Threading.Thread(AddressOf serveclient)
                t.IsBackground = True
                t.Start(c)
            Loop
        End Sub

        Private Sub serveclient(ByVal o As Object)
            Dim c As Sockets.TcpClient = CType(o, Sockets.TcpClient)
            Dim address As String = CType(c.Client.RemoteEndPoint, IPEndPoint).Address.ToString
            raise(New _DVideoCapXEvents_ConnectionRequestEvent(address))
            Try
                Dim s As Stream = c.GetStream()
                ' The request's header lines are read and ignored, up to the empty line.
                s.ReadTimeout = 5000
                Dim r As New StreamReader(s)
                Dim line As String = r.ReadLine()
                Do While line IsNot Nothing AndAlso line <> ""
                    line = r.ReadLine()
                Loop
                sendstream(s)
            Catch ex As Exception
            End Try
            SyncLock clients
                clients.Remove(c)
            End SyncLock
            c.Close()
            raise(New _DVideoCapXEvents_ConnectionClosedEvent(address))
        End Sub

        ''' <summary>Writes frames to the stream until the broadcast stops or the other side goes.</summary>
        Private Sub sendstream(ByVal s As Stream)
            Dim head() As Byte = System.Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: multipart/x-mixed-replace; boundary=" & boundary & vbCrLf & vbCrLf)
            s.Write(head, 0, head.Length)
            Do While broadcasting
                Dim jpg() As Byte = jpegbytes(VideoCodecQuality)
                If jpg IsNot Nothing Then
                    Dim part() As Byte = System.Text.Encoding.ASCII.GetBytes("--" & boundary & vbCrLf & "Content-Type: image/jpeg" & vbCrLf & "Content-Length: " & jpg.Length & vbCrLf & vbCrLf)
                    s.Write(part, 0, part.Length)
                    s.Write(jpg, 0, jpg.Length)
                    s.Write(New Byte() {13, 10}, 0, 2)
                    s.Flush()
                End If
                Threading.Thread.Sleep(CInt(1000 / If(CaptureRate > 0, CaptureRate, 1)))
            Loop
        End Sub

        ' The events are raised on the control's thread, as the control did.
        Private Sub raise(ByVal e As Object)
            If IsHandleCreated AndAlso InvokeRequired Then
                BeginInvoke(New Action(Of Object)(AddressOf raise), e)
            ElseIf TypeOf e Is _DVideoCapXEvents_ConnectionRequestEvent Then
                RaiseEvent ConnectionRequest(Me, CType(e, _DVideoCapXEvents_ConnectionRequestEvent))
            Else
                RaiseEvent ConnectionClosed(Me, CType(e, _DVideoCapXEvents_ConnectionClosedEvent))
            End If
        End Sub

        ''' <summary>Posts the stream to the publishing URL as that user: 0 when the URL takes it, else an error number.</summary>
        Public Function StartBroadcastPush(ByVal url As String, ByVal user As String, ByVal password As String) As Integer
            Dim s As Stream
            Try
                Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
                req.Method = "POST"
                req.SendChunked = True
                req.AllowWriteStreamBuffering = False
                req.ContentType = "multipart/x-mixed-replace; boundary=" & boundary
                req.Headers("Authorization") = "Basic " & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(user & ":" & password))
                req.Timeout = 10000
                s = req.GetRequestStream()
            Catch ex As Exception
                Return 1
            End Try
            broadcasting = True
            push = New Threading.Thread(Sub()
                                            Try
                                                sendstream(s)
                                                s.Close()
                                            Catch ex As Exception
                                            End Try
                                        End Sub)
            push.IsBackground = True
            push.Start()
            Return 0
        End Function

        Public Sub StopBroadcast()
            broadcasting = False
            If listener IsNot Nothing Then listener.Stop()
            listener = Nothing
            SyncLock clients
                For Each c As Sockets.TcpClient In clients
                    c.Close()
                Next
            End SyncLock
            If push IsNot Nothing Then push.Join(5000)
            push = Nothing
        End Sub

        ' The file that the capture part (AxVideoCapX.Capture.vb) is writing.
        Friend capfile As String = ""
        ''' <summary>The size in bytes of the capture file being written, 0 when there is none.</summary>
        Public Function GetCapFileSize() As Long
            If capfile = "" OrElse Not File.Exists(capfile) Then Return 0
            Return New FileInfo(capfile).Length
        End Function
    End Class
End Namespace
