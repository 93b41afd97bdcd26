Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.Text.RegularExpressions

Namespace RenreNex
Partial Public Class ClientHandler
    Public Sub New(ByVal listener As Socket, ByVal clientnumber As Integer, ByVal asyncresult As IAsyncResult, ByVal accesslog As AccessLog, ByVal dologging As Boolean)
        ClientSocket = listener
        number = clientnumber
        ar = asyncresult
        aclogger = accesslog
        logging = dologging
        ContinueProcess = True
        client_status = starting
        camnr = -1
        user = ""
        request = ""
        orequest = ""
        myVbCrLf = New Char() {Chr(13), Chr(10)}
        status = New String() {"inactive", "starting", "started", "request received", "sending content", "data sent", "stopping", "stopped", "aborted"}
        ' the moves has_move looks for, as mover takes them: left-5, up2-10, home-1, pos-10,20
        moves = New String() {"left", "right", "up", "down", "home", "pos"}
        ' zoom<cam>-<+ or -><amount>, groups as handle_zoom reads them
        zoomreg = New Regex("zoom(\d{0,2})\-([\+\-]?)([\d\.]+)")
        ' the blocks <!--#include start NAME --> sendfilessi knows
        comments = New String() {"chat", "tiltpan", "zoom", "tuner", "videoserver", "videoinput", "replay", "php", "cam"}
        nocache = "Cache-Control: no-cache" & vbCrLf & "Pragma: no-cache"
        AddHandler ChatEntry, AddressOf frmChat.OnChatEntry
        AddHandler LogEntry, AddressOf frmMain.OnLogEntry
        AddHandler ThreadEntry, AddressOf frmMain.OnThreadEntry
        ThreadStart = New System.Threading.ThreadStart(AddressOf Process)
        WorkerThread = New Thread(ThreadStart)
        WorkerThread.Name = "ClientHandler " & Trim(Str(number))
        WorkerThread.IsBackground = True
        client_status = started
    End Sub

    Private Function headervalue(ByVal name As String) As String
        ' value of a header line of the request, "" when it has none
        Dim i As Integer = content.IndexOf(vbCrLf & name & ":", StringComparison.OrdinalIgnoreCase)
        If i < 0 Then Return ""
        i = i + name.Length + 3
        Dim j As Integer = content.IndexOf(vbCrLf, i)
        If j < 0 Then j = content.Length
        Return content.Substring(i, j - i).Trim
    End Function

    Private Sub ProcessRequest()
        Dim firstline() As String
        Dim pos As Integer
        Dim Allowed As Boolean
        client_status = request_received
        returncode = "200 OK"
        retcode = "200"
        mimetype = "text/html"
        httpversion = "HTTP/1.0"
        contents = ""
        cookies = ""
        params = ""
        request = "/"
        orequest = "/"
        dointernal = True
        requestcommand = -1
        requestproxy = -1
        requestmoves = False
        requestzoom = False
        currentmove = ""
        thisnocache = Not config.AllowCache
        maywebsave = True
        intime = Nothing
        Try
            firstline = content.Substring(0, content.IndexOf(vbCrLf)).Split(" "c)
            method = firstline(0).ToUpper
            orequest = firstline(1)
            If firstline.Length > 2 Then httpversion = firstline(2)
            pos = orequest.IndexOf("?")
            If pos > -1 Then
                params = orequest.Substring(pos + 1)
                orequest = orequest.Substring(0, pos)
            End If
            ' A path keeps its + (the channel and video input links send it); only %XX is decoded.
            request = Uri.UnescapeDataString(orequest)
            referer = headervalue("Referer")
            browser = headervalue("User-Agent")
            host = headervalue("Host")
            ' If-Modified-Since: Tue, 15 Dec 2026 15:36:12 GMT
            Dim since() As String = headervalue("If-Modified-Since").Split(" "c)
            If since.Length > 4 Then
                Dim t() As String = since(4).Split(":"c)
                intime = New DateTime(CInt(since(3)), MonthFromStr(since(2)), CInt(since(1)), CInt(t(0)), CInt(t(1)), CInt(t(2)))
            End If
            If method = "POST" Then
                ' the body may come after the header: read it up to its Content-Length
                Dim length As Integer = CInt(Val(headervalue("Content-Length")))
                Dim body As Integer = content.IndexOf(vbCrLf & vbCrLf) + 4
                Dim buffer(1535) As Byte
                Dim got As Integer
                handler.ReceiveTimeout = 5000
                Do While content.Length - body < length
                    got = handler.Receive(buffer)
                    If got <= 0 Then Exit Do
                    content &= Encoding.ASCII.GetString(buffer, 0, got)
                Loop
                contentb = Encoding.ASCII.GetBytes(content.Substring(body))
            End If
        Catch ex As Exception
            If debugactive Then logger.write(Str(number) & ": ProcessRequest parse error " & ex.Message)
        End Try
        RaiseEvent LogEntry(address & " " & method & " " & orequest)
        client_status = sending_content
        Try
            Allowed = AnalyzeRequest()
            If Allowed Then
                Dim pos1 As Integer = request.LastIndexOf("/")
                If Not dointernal Then
                    processexternal()
                ElseIf requestmoves Then
                    handle_move()
                    SendContents()
                ElseIf requestzoom Then
                    handle_zoom(orequest)
                    SendContents()
                ElseIf requestcommand > -1 Then
                    handle_commands()
                    SendContents()
                ElseIf requestproxy > -1 Then
                    If Not handle_proxy(requestproxy) Then SendContents()
                ElseIf request.LastIndexOf("getpos") > pos1 Then
                    handle_getpos()
                    SendContents()
                ElseIf request.StartsWith("/channel") Then
                    handle_tuner(request)
                    SendContents()
                ElseIf request.StartsWith("/videoinput") Then
                    handle_videoinput(request)
                    SendContents()
                ElseIf request.StartsWith("/switch") Then
                    handle_switch()
                    SendContents()
                ElseIf request.StartsWith("/record") Then
                    handle_record(request)
                    SendContents()
                ElseIf request.LastIndexOf("chat-") > pos1 Then
                    handle_chat()
                    SendContents()
                ElseIf request.StartsWith("/license=") Then
                    mimetype = "text/plain"
                    contents = verify_license(request.Substring(9))
                    SendContents()
                ElseIf request = "/help" Then
                    contents = help_doc()
                    SendContents()
                ElseIf request.LastIndexOf("SelfTest") > pos1 Then
                    mimetype = "text/plain"
                    contents = "SelfTest ok " & config.Projectinfo
                    SendContents()
                ElseIf request.IndexOf("server-status") > -1 Or (request.IndexOf("server-admin") > -1 And params = "Status") Then
                    handle_status()
                ElseIf request.IndexOf("server-admin") > -1 Then
                    handle_admin()
                ElseIf handle_picture() Then
                Else
                    processexternal()
                End If
            End If
        Catch ex As Exception
            If debugactive Then logger.write(Str(number) & ": ProcessRequest error " & request & " " & ex.Message & " " & ex.StackTrace)
        End Try
        client_status = data_sent
        CloseConnection()
    End Sub

    Private Sub SendContents()
        ' the answer a handler left in contents
        SendHeader(Encoding.ASCII.GetByteCount(contents))
        Send(contents)
    End Sub
End Class
End Namespace
