Imports System.Text
Imports System.Threading
Imports System.Text.RegularExpressions

Namespace RenreNex
Partial Public Class ClientHandler

    Private Sub handle_status()
        ' /server-status (and /server-admin?Status): the server and each camera in status rows
        Dim sb As New StringBuilder
        sb.Append("<html><head><link rel=""stylesheet"" type=""text/css"" href=""/admin.css""><title>" & config.Projectinfo & " Status</title></head><body><table>" & vbCrLf)
        sb.Append(statusrow("Server", config.Projectinfo))
        sb.Append(statusrow("Name", System.Net.WebUtility.HtmlEncode(config.WebCamName)))
        sb.Append(statusrow("Port", Trim(Str(config.Port))))
        sb.Append(statusrow("Time", Now.ToString("R")))
        sb.Append(statusrow("Frames sent", Trim(Str(framesSent))))
        sb.Append(statusrow("Chat", config.ChatEnabled.ToString))
        If config.ChatEnabled AndAlso frmChat.users IsNot Nothing Then sb.Append(statusrow("Chat users", Trim(Str(frmChat.users.Count))))
        sb.Append(statusrow("Public screen", config.PublicScreen.ToString))
        For i As Integer = 0 To 10
            If fvcx(i) IsNot Nothing Then
                With fvcx(i).cam_property
                    sb.Append(statusrow("Cam " & Trim(Str(i)), System.Net.WebUtility.HtmlEncode(fvcx(i).camName) & ": " & IIf(.camrunning, "running", IIf(.active, "active", "off")).ToString & " " & .outputsize & " " & Trim(Str(.framerates)) & " fps"))
                End With
            End If
        Next
        sb.Append("</table></body></html>")
        thisnocache = True
        contents = sb.ToString
        SendContents()
    End Sub

    Private Function handle_picture() As Boolean
        ' the camera's own requests as AnalyzeRequest marks them; False for any other request
        Dim cols As Integer = request.LastIndexOf("/")
        If cols < 0 Then cols = 0
        If request.IndexOf(ScreenCapture, cols) > -1 Or request.IndexOf(ScreenStream, cols) > -1 Then camnr = 99
        If request.IndexOf(ImageStream, cols) > -1 Or request.IndexOf(ScreenStream, cols) > -1 Then
            send_stream()
        ElseIf request.IndexOf(ImageFile, cols) > -1 Or request.IndexOf(ScreenCapture, cols) > -1 Then
            send_picture(getpicture(sendwidth, sendheight))
        ElseIf request.IndexOf(ImageDir, cols) > -1 Or request.IndexOf(ReplayFile, cols) > -1 Then
            send_motion()
        ElseIf request.StartsWith("/highres.jpg") Then
            Dim b() As Byte = Nothing
            If camnr > -1 AndAlso camnr <= 10 AndAlso fvcx(camnr) IsNot Nothing Then
                If fvcx(camnr).cam_property.camrunning AndAlso fvcx(camnr).cam_property.enablehighres Then b = fvcx(camnr).maximgbytes()
            End If
            If b Is Nothing Then b = read_bytes(nosuchfeature)
            send_picture(b)
        ElseIf request.IndexOf(asxfile, cols) > -1 And request.IndexOf(asxfile1, cols) > -1 Then
            Dim t As Date
            mimetype = "video/x-ms-asf"
            contents = "<ASX version=""3.0"">" & vbCrLf & "<Entry><Ref href=""" & mmshref(True, camnr, t) & """/></Entry>" & vbCrLf & "</ASX>" & vbCrLf
            SendContents()
        Else
            Return False
        End If
        Return True
    End Function

    Private Function read_bytes(ByVal imgfile As String) As Byte()
        ' a picture of the program folder, such as nosuchimage
        Return IO.File.ReadAllBytes(FormGlobals.startpath & imgfile)
    End Function

    Private Function getpicture(ByVal w As Integer, ByVal h As Integer) As Byte()
        ' the current JPEG of camnr (99 the screen), w x h when h is set; else the picture that says why not
        Dim b() As Byte = Nothing
        If camnr = 99 Then
            If Not config.PublicScreen Then Return read_bytes(nosuchfeature)
            Dim area As Rectangle = Screen.PrimaryScreen.Bounds
            Using img As New Bitmap(area.Width, area.Height)
                Using g As Graphics = Graphics.FromImage(img)
                    g.CopyFromScreen(area.Location, Point.Empty, area.Size)
                End Using
                If h > 0 Then b = img2bytes(img, w, h, 50) Else b = img2bytes(img, 50)
            End Using
            Return b
        End If
        If camnr < 0 OrElse camnr > 10 OrElse fvcx(camnr) Is Nothing Then Return read_bytes(nosuchimage)
        If Not fvcx(camnr).cam_property.active OrElse Not fvcx(camnr).cam_property.camrunning Then
            If fvcx(camnr).ptz_property.active Then Return read_bytes(ptzimage)
            Return read_bytes(nosuchimage)
        End If
        If h > 0 Then
            b = fvcx(camnr).getpicturestring("web", w, h, maywebsave)
        Else
            b = fvcx(camnr).getpicturestring("web", maywebsave)
        End If
        If b.Length < 2 Then Return read_bytes(nosuchimage)
        If fvcx(camnr).cam_property.showframerate Then framesSent += 1
        Return b
    End Function

    Private Sub send_picture(ByVal b() As Byte)
        mimetype = "image/jpeg"
        thisnocache = True
        SendHeader(b.Length)
        Send(b)
    End Sub

    Private Function send_frame(ByVal b() As Byte) As Boolean
        ' one part of a multipart stream
        Return Send("--" & ImageStream & vbCrLf & "Content-Type: image/jpeg" & vbCrLf & "Content-Length: " & b.Length & vbCrLf & vbCrLf) AndAlso Send(b) AndAlso Send(vbCrLf)
    End Function

    Private Sub send_stream()
        ' current.mjpg and screen.mjpg: a frame every waittime (the camera's rate or fps=), at most maxmjpeg
        Dim maxframes As Integer = 500
        waittime = 1000
        If camnr > -1 AndAlso camnr <= 10 AndAlso fvcx(camnr) IsNot Nothing Then
            If fvcx(camnr).cam_property.framerates > 0 Then waittime = CInt(1000 / fvcx(camnr).cam_property.framerates)
            If fvcx(camnr).cam_property.maxmjpeg > 0 Then maxframes = fvcx(camnr).cam_property.maxmjpeg
        End If
        If params.IndexOf("fps=") > -1 AndAlso get_waittime(params) > 0 Then waittime = get_waittime(params)
        mimetype = "multipart/x-mixed-replace; boundary=" & ImageStream
        thisnocache = True
        SendHeader()
        For frame As Integer = 1 To maxframes
            If Not serverrunning OrElse Not send_frame(getpicture(sendwidth, sendheight)) Then Exit For
            ' only the first frame may start a save on web access
            maywebsave = False
            Thread.Sleep(waittime)
        Next
    End Sub

    Private Sub send_motion()
        ' motion.mjpg and replay.mjpg: the last motionreplaycount pictures Local Save keeps, oldest first
        Dim files() As String = New String() {}
        motionwaittime = 1000
        If camnr > -1 AndAlso camnr <= 10 AndAlso fvcx(camnr) IsNot Nothing Then
            With fvcx(camnr).localsave_property
                If fvcx(camnr).cam_property.active AndAlso .active AndAlso .motion.motionreplaycount > 0 AndAlso IO.Directory.Exists(.LocalSaveDir) Then
                    files = IO.Directory.GetFiles(.LocalSaveDir, get_filter(params) & ".jpg")
                    Array.Sort(files)
                    If files.Length > .motion.motionreplaycount Then
                        Array.Copy(files, files.Length - .motion.motionreplaycount, files, 0, .motion.motionreplaycount)
                        ReDim Preserve files(.motion.motionreplaycount - 1)
                    End If
                    If .motion.motionreplayframerate > 0 Then motionwaittime = CInt(1000 / .motion.motionreplayframerate)
                End If
            End With
        End If
        If files.Length = 0 Then
            send_picture(read_bytes(nosuchfeature))
            Exit Sub
        End If
        mimetype = "multipart/x-mixed-replace; boundary=" & ImageStream
        thisnocache = True
        SendHeader()
        For Each f As String In files
            If Not serverrunning OrElse Not send_frame(IO.File.ReadAllBytes(f)) Then Exit For
            Thread.Sleep(motionwaittime)
        Next
    End Sub

    Private Function mmshref(ByVal full As Boolean, ByVal camnr As Integer, ByRef timemodified As Date) As String
        ' the camera's video server: mms://host:port when full, else host:port
        Dim vhost As String = host
        If vhost = "" Then vhost = config.HostName
        If vhost.IndexOf(":") > -1 Then vhost = vhost.Substring(0, vhost.IndexOf(":"))
        If camnr < 0 OrElse camnr > 10 OrElse fvcx(camnr) Is Nothing Then Return ""
        With fvcx(camnr).vserver_property
            If .configchangedutc > timemodified Then timemodified = .configchangedutc
            If .vsbroadcast AndAlso .vsbroadcasturl > "" Then Return .vsbroadcasturl
            If full Then Return "mms://" & vhost & ":" & Trim(.vport)
            Return vhost & ":" & Trim(.vport)
        End With
    End Function

    Private Sub handle_admin()
        ' /server-admin/rEgIsTeR<Class>?acam=N: GET shows the forms, POST writes the posted fields back
        Dim showregister As String = ""
        Dim msg As String = ""
        Dim foundany As Boolean = False
        Dim acam As Integer = -1
        Dim posted As String = ""
        If method = "POST" AndAlso contentb IsNot Nothing Then posted = Encoding.ASCII.GetString(contentb)
        extract_menu(content, showregister)
        Dim m As Match = New Regex("(?:^|&)acam=(\d+)").Match(posted & "&" & params)
        If m.Success Then acam = CInt(m.Groups(1).Value)
        If acam >= maxcams Then
            ' only cameras within the camera-licence count are managed
            msg = "Cam " & Trim(Str(acam)) & " is not licensed"
            contents = server_admin(-1, "", msg)
        Else
            If method = "POST" AndAlso showregister > "" Then
                app.getConfig(acam)
                For Each pair As String In posted.Split("&"c)
                    Dim eq As Integer = pair.IndexOf("=")
                    If eq > 0 Then
                        Dim field As String = Uri.UnescapeDataString(pair.Substring(0, eq))
                        If field <> "rEgIsTeR" AndAlso field <> "acam" Then
                            setvalueform(acam, app.myData, field, Uri.UnescapeDataString(pair.Substring(eq + 1)), showregister, msg)
                            foundany = True
                        End If
                    End If
                Next
            End If
            If foundany Then
                contents = app.postposted(acam, showregister, foundany, msg)
                RaiseEvent LogEntry(address & " changed " & showregister & " settings")
            Else
                contents = server_admin(acam, showregister, msg)
            End If
        End If
        thisnocache = True
        SendContents()
    End Sub

End Class
End Namespace
