#Region "Imports"
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
#End Region
Namespace RenreNex
Partial Public Class ClientHandler
#Region "Variable Declaration"
    Dim ClientSocket As System.Net.Sockets.Socket
    Const startdelay As Integer = 2000
    Dim ContinueProcess As Boolean
    Dim bytes() As Byte
    Dim contents, cookies, request, method, params, orequest, filter, referer, browser As String
    Dim contentb() As Byte
    Dim sb As StringBuilder
    Dim intime As DateTime
    Dim incamnr As Integer
    Dim thisnocache As Boolean
    Dim thistimemodified As DateTime
    Dim maywebsave As Boolean
    Dim user, password As String
    Dim currentmove As String
    Dim movevalue As String
    Dim client_status As Integer
    Dim httpversion, mimetype As String
    Dim dointernal, requestmoves, requestzoom As Boolean
    Dim requestcommand, requestproxy As Integer
    Dim returncode, retcode As String
    Dim number As Integer
    Dim address As String
    Dim handler As System.Net.Sockets.Socket
    Dim sendheight, sendwidth As Integer
    Dim content As String
    Dim ar As IAsyncResult
    Dim aclogger As AccessLog
    Dim logging As Boolean
    Dim sentbytes, waittime, motionwaittime As Integer
    Dim ThreadStart As System.Threading.ThreadStart
    Dim WorkerThread As System.Threading.Thread
    Dim status() As String
    Dim waitcount, sentcount, sendcount, sendcount2 As Integer
    Dim host As String
    Dim player As playwav
    Dim moves() As String
    Dim authenticate As Boolean
    Dim myVbCrLf() As Char
    Dim camnr As Integer
    Dim zoomreg As System.Text.RegularExpressions.Regex
    Dim match As System.Text.RegularExpressions.Match
    Dim comments() As String
    Dim nocache As String
    Const starting As Integer = 1
    Const started As Integer = 2
    Const request_received As Integer = 3
    Const sending_content As Integer = 4
    Const data_sent As Integer = 5
    Const stopping As Integer = 6
    Const stopped As Integer = 7
    Const aborted As Integer = 8
    Const ImageFile As String = "current.jpg"
    Const ScreenCapture As String = "screen.jpg"
    Const ScreenStream As String = "screen.mjpg"
    Const ImageStream As String = "current.mjpg"
    Const asxfile As String = ".asx"
    Const asxfile1 As String = "current"
    Const ImageDir As String = "motion.mjpg"
    Const ReplayFile As String = "replay.mjpg"
    Const nosuchimage As String = "img/nosuch.jpg"
    Const ptzimage As String = "img/ptz.jpg"
    Const nosuchfeature As String = "img/nosuchfeature.jpg"
#End Region
#Region "Method declares"
    Public Event ChatEntry As frmChat.ChatEntryEventHandler
    Public Event LogEntry As frmMain.LogEntryEventHandler
    Public Event ThreadEntry As frmMain.ThreadEntryEventHandler
    Public Event MoveSphere As frmMain.MoveSphereEventHandler
    Public Sub Start()
        WorkerThread.Start()
    End Sub
    Public Sub Process()
        Dim handler As Socket
        Dim listener As Socket = CType(ar.AsyncState, Socket)
        Try
            handler = listener.EndAccept(ar) ' Connection made... get end point
            Dim state As StateObject = New StateObject
            state.workSocket = handler
            handler.BeginReceive(state.buffer, 0, 1536, 0, AddressOf ReadCallback, state)
        Catch ex As Exception
            If debugactive Then logger.write(Str(number) & " ClientHandler Starting Error" & ex.Message & Thread.CurrentThread.GetHashCode)
        End Try
        If Not abort Then
            Do While client_status < stopped And waitcount < 120 And serverrunning
                Thread.Sleep(100)
                waitcount = waitcount + 1
                If sendcount2 < sendcount Then
                    waitcount = 1
                End If
                sendcount2 = sendcount
            Loop
            If debugactive AndAlso client_status < stopped Then logger.write(Str(number) & " waited " & Str(config.ThreadSleepTime * waitcount / 1000) & " seconds, now closing connection " & Thread.CurrentThread.GetHashCode)
        End If
        If (client_status < stopping) Then
            CloseConnection()
        End If
        If debugactive Then logger.write(Str(number) & " Process ended " & Thread.CurrentThread.GetHashCode)
    End Sub
    Public Sub ReadCallback(ByVal ar As IAsyncResult)
        content = String.Empty
        Dim state As StateObject
        Dim bytesRead As Int32
        state = CType(ar.AsyncState, StateObject)
        handler = state.workSocket
        address = CType(handler.RemoteEndPoint, IPEndPoint).Address.ToString()
        caller_address = address
        If webthreadswindow Then
            RaiseEvent ThreadEntry(WorkerThread.GetHashCode, "ip", caller_address, 0)
        End If
        Try
            bytesRead = handler.EndReceive(ar)
        Catch ex As Exception
            If debugactive Then logger.write(Str(number) & ": status " & status(client_status) & "ReadCallback Error" & ex.Message & " " & ex.Source & Thread.CurrentThread.GetHashCode)
        End Try
        If bytesRead > 0 Then
            state.sb.Append(System.Text.Encoding.ASCII.GetString(state.buffer, 0, bytesRead))
            content = state.sb.ToString()
            If debugactive Then logger.write("Webserver receives: " & Regex.Replace(content, "Authorization:[^\r\n]*", "Authorization: ***"))
            If content.IndexOf(Chr(13) & Chr(10) & Chr(13) & Chr(10)) > -1 Then
                ProcessRequest()
            Else
                handler.BeginReceive(state.buffer, 0, 1536, 0, AddressOf ReadCallback, state)
            End If
        Else
            CloseConnection()
        End If
    End Sub
#End Region
    Private Function has_move(ByVal request As String) As Boolean
        Dim regx As Regex
        Dim hasmove As Boolean = False
        requestmoves = False
        currentmove = ""
        match = zoomreg.Match(request)
        If match.Success Then
            hasmove = True
            currentmove = "zoom"
            requestmoves = True
            If match.Groups(1).Value > "" Then
                camnr = CInt(match.Groups(1).Value)
            End If
            movevalue = match.Groups(2).Value & match.Groups(3).Value
            If Not fvcx(camnr).ptz_property.active Then
                requestzoom = True
                hasmove = False
            End If
        Else
            requestzoom = False
            currentmove = ""
            For Each move As String In moves
                regx = New Regex("(" & move & ")(\d{0,2})\-([\d\.\-\,]+)")
                match = regx.Match(request)
                If match.Success Then
                    hasmove = True
                    requestmoves = True
                    currentmove = match.Groups(1).Value
                    If match.Groups(2).Value > "" Then
                        camnr = CInt(match.Groups(2).Value)
                    End If
                    movevalue = match.Groups(3).Value
                    Exit For
                End If
            Next
        End If
        Return hasmove
    End Function
    Private Function getRealm(ByVal request As String) As String
        Dim pic As Boolean, asx As Integer
        Dim realm As String = "Main"
        If request.IndexOf("/server-") > -1 Then
            realm = "Admin"
        Else
            Dim cols As Integer = request.LastIndexOf("/")
            If cols < 0 Then cols = 0
            pic = request.IndexOf(ImageFile, cols) > -1 Or request.IndexOf(ImageStream, cols) > -1
            If request.IndexOf(asxfile, cols) > -1 And request.IndexOf(asxfile1, cols) > -1 Then asx = 1 Else asx = 0
            If pic Or asx Then
                If config.ServerPassword = config.CameraPassword Then
                    realm = "Main"
                Else
                    realm = "Camera"
                End If
            ElseIf request.IndexOf(ScreenCapture, cols) > -1 Or request.IndexOf(ScreenStream, cols) > -1 Or camnr = 99 Then
                If config.ServerPassword = config.ScreenPassword Then
                    realm = "Main"
                Else
                    realm = "Screen"
                End If
            ElseIf request.IndexOf(ImageDir, cols) > -1 Or request.IndexOf(ReplayFile, cols) > -1 Then
                If config.ServerPassword = config.CameraPassword Then
                    realm = "Main"
                Else
                    realm = "Camera"
                End If
            ElseIf request.StartsWith("/record") Then
                realm = "Admin"
            ElseIf (request.IndexOf("motion", cols) > -1 Or request.IndexOf("replay", cols) > -1) AndAlso request.IndexOf(".mjpg") > -1 Then
                realm = "Replay"
            Else
                Dim Contained As Boolean = False
                For index As Integer = moves.GetLowerBound(0) To moves.GetUpperBound(0)
                    If request.IndexOf(moves(index), cols) > -1 Then
                        Contained = True
                        If config.ServerPassword = config.PTZPassword Then 'make same if same passwords
                            realm = "Main"
                            Exit For
                        ElseIf config.CameraPassword = config.PTZPassword Then
                            realm = "Camera"
                            Exit For
                        Else
                            realm = "TiltPan"
                            Exit For
                        End If
                    End If
                Next
                If Not Contained Then realm = "Main"
            End If
        End If
        Return realm
    End Function
    Private Function getAuthInfo(ByVal content As String) As String()
        Dim i1, i2 As Integer
        Dim authin, auth As String
        Dim sep() As Char = {":"}
        Dim userpass() As String = {"", ""}
        i1 = content.IndexOf("Authorization: Basic")
        If i1 > -1 Then
            Try
                i2 = content.IndexOf(Chr(13) & Chr(10), i1) - 1
                auth = content.Substring(i1 + 21, i2 - 20 - i1)
                authin = Base64Decode(auth)
                If debugactive Then logger.write("authin received")
                userpass = authin.Split(sep)
                user = userpass(0)
                password = userpass(1)
                Return userpass
            Catch ex As Exception
                If debugactive Then logger.write("Error in getAuthInfo " & ex.Message)
                Return userpass
            End Try
        Else
            Return userpass
        End If
    End Function
    Private Function Authenticated(ByVal request As String) As Boolean
        Dim isAuthenticated As Boolean = False
        Dim auth As String
        Dim pass As String
        Dim cre As Boolean = True
        Dim realm As String = getRealm(request)
        pass = ""
        Select Case realm
            Case "Main"
                pass = config.ServerPassword
            Case "TiltPan"
                pass = config.PTZPassword
            Case "Camera"
                pass = config.CameraPassword
            Case "Screen"
                pass = config.ScreenPassword
            Case "Replay"
                pass = config.ReplayPassword
            Case "Admin"
                pass = config.AdminPassword
                If pass = "" Then
                    contents = get404()
                    SendHeader(contents.Length)
                    Send(contents)
                    Return False
                End If
        End Select
        If pass > "" Then
            auth = getAuthInfo(content)(1)
            If auth = pass Then
                isAuthenticated = True
            ElseIf auth = config.AdminPassword AndAlso config.AdminPassword > "" Then
                isAuthenticated = True
            End If
        Else
            isAuthenticated = True
        End If
        If Not isAuthenticated Then
            contents = get401(realm)
            SendHeader(contents.Length)
            Send(contents)
            RaiseEvent LogEntry(address & " " & request & " Authentication requested")
        End If
        Return isAuthenticated
    End Function
    Private Sub set_size(ByVal params As String)
        Dim index1, index2, index3, length As Integer
        sendwidth = 0
        sendheight = 0
        Try
            index1 = params.IndexOf("size=") + 5
            index2 = params.IndexOf("x", index1)
            length = index2 - index1 + 1
            index3 = params.IndexOf("&", index2)
            If index3 < 0 Then index3 = params.Length
            sendwidth = CInt(Val(params.Substring(index1, length)))
            sendheight = CInt(Val(params.Substring(index2 + 1, index3 - index2 - 1)))
        Catch
            sendwidth = 0
            sendheight = 0
        End Try
    End Sub
    Private Function get_filter(ByVal request As String) As String
        Dim filter As String = "*"
        Dim index1, index2 As Integer
        Try
            index1 = request.IndexOf("filter=")
            If index1 > -1 Then
                index1 = index1 + 7
                index2 = request.IndexOf("&", index1)
                If index2 < 0 Then index2 = request.Length
                filter = request.Substring(index1, index2 - index1)
                If debugactive Then logger.write("filter = " & filter)
            End If
        Catch ex As Exception
            If debugactive Then logger.write("get_filter error " & request & vbCrLf & ex.Message & " " & ex.Source & " " & ex.StackTrace)
        End Try
        Return filter
    End Function
    Private Function get_waittime(ByVal params As String) As Integer
        Dim index1, index2 As Integer
        Dim wait As Double
        Try
            index1 = params.IndexOf("fps=") + 4
            index2 = params.IndexOf("&", index1)
            If index2 < 0 Then index2 = params.Length
            wait = Val(params.Substring(index1, index2 - index1))
            Return CInt(1000 / wait)
        Catch
            Return 0
        End Try
    End Function
    Private Function AnalyzeRequest() As Boolean
        Dim pos As Integer
        Dim filename As String
        If webthreadswindow Then
            RaiseEvent ThreadEntry(WorkerThread.GetHashCode, "address", request, 0)
        End If
        Dim Allowed As Boolean = True
        authenticate = config.ServerProtected
        Try
            If params.IndexOf("size=") > -1 Then set_size(params)
            Dim pic As Boolean, asx As Integer
            pic = request.IndexOf(ImageFile) > -1 Or request.IndexOf(ScreenCapture) > -1
            If request.IndexOf(asxfile) > -1 And request.IndexOf(asxfile1) > -1 Then asx = 1 Else asx = 0
            If pic Or asx Or request.IndexOf(ImageStream) > -1 Or request.IndexOf(ScreenStream) > -1 Then
                dointernal = True
            ElseIf has_move(orequest) Then 'has_move sets camnr too
                dointernal = True
            ElseIf request.IndexOf(ImageDir) > -1 Or request.IndexOf(ReplayFile) > -1 Then
                dointernal = True
            ElseIf method <> "POST" And doesexist(request, config.DataDir) Then
                dointernal = False
            ElseIf request.IndexOf("server-") > -1 Then ' detect back commands
                authenticate = True
                dointernal = True
            ElseIf request.StartsWith("/record") Then
                authenticate = True
                dointernal = True
            ElseIf request.StartsWith("/switch") Then
                dointernal = True
            ElseIf request.StartsWith("/highres.jpg") Then
                dointernal = True
            ElseIf request.StartsWith("/channel") Then
                dointernal = True
            ElseIf request.IndexOf("motiondetection") > -1 Then
                authenticate = True
                dointernal = True
            End If
            If dointernal And currentmove = "" Then
                pos = request.LastIndexOf("/")
                If pos > -1 AndAlso pos + 1 < request.Length Then
                    filename = request.Substring(pos + 1)
                Else
                    filename = request
                End If
                If doesexist(filename, FormGlobals.startpath + "img") Then
                    dointernal = False
                Else
                    requestcommand = -1
                    For index As Integer = LBound(CurrentCommands) To UBound(CurrentCommands)
                        If CurrentCommands(index).address IsNot Nothing Then
                            If CurrentCommands(index).address > "" Then
                                If request.Substring(1) = CurrentCommands(index).address Then
                                    dointernal = True
                                    requestcommand = index
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If requestcommand = -1 Then
                        requestproxy = -1
                        For index As Integer = LBound(CurrentProxies) To UBound(CurrentProxies)
                            If CurrentProxies(index).address IsNot Nothing Then
                                If CurrentProxies(index).address > "" Then
                                    If orequest.IndexOf(CurrentProxies(index).address) = 1 Then
                                        dointernal = True
                                        requestproxy = index
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            If debugactive Then logger.write("AnalyzeRequest error " & request & vbCrLf & ex.Message & " " & ex.Source & " " & ex.StackTrace)
        End Try
        If dointernal Then
            getCamNr(request, params, camnr)
        Else
            getCamNr("", params, camnr)
        End If
        If authenticate Then
            If dointernal Then
                Dim pos1 As Integer = request.LastIndexOf("/")
                If request.IndexOf("server-status") > -1 Or _
                        request.LastIndexOf("chat-") > pos1 Or _
                        request.LastIndexOf("SelfTest") > pos1 Or _
                        request.LastIndexOf("getpos-") > pos1 Then
                    authenticate = False ' allow for older programs
                End If
            End If
            If authenticate Then
                Allowed = Authenticated(request)
            End If
        End If
        Return Allowed
    End Function
    Private Function doesexist(ByVal str As String, ByVal baseref As String) As Boolean
        Dim filename As String = str
        Dim exist As Boolean = False
        filename = filename.Replace("/"c, IO.Path.DirectorySeparatorChar)
        filename = baseref & IO.Path.DirectorySeparatorChar & filename
        If IO.File.Exists(filename) Then
            exist = True
        Else
            If webphpsupport Then
                If IO.File.Exists(filename & "/index.php") Then
                    exist = True
                End If
            End If
            If IO.File.Exists(filename & "/" & config.AutoDoc) Then
                exist = True
            End If
        End If
        Return exist
    End Function
End Class
End Namespace
