' Serves one HTTP request's file to the client socket. sendfile picks how the file is produced:
' server-side includes through sendfilessi, PHP run through phpfile, a resized JPEG through
' sendsizedfile, or the raw bytes. When the browser's timestamp matches, it answers with a 304
' instead. Every reply goes through SendHeader and Send, which queue asynchronous socket writes
' and limit how many may be outstanding by comparing sentcount with sendcount. CloseConnection
' issues a zero-length send whose callback shuts the socket, writes the access log and clears the
' per-request fields. getCamNr picks the camera number the other code uses (camnr, incamnr, the
' cam cookie) from the cookie, the path, the query string or the first active camera.
Imports System.Net.Sockets
Imports System.Net
Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices


Namespace RenreNex
Partial Public Class ClientHandler

    ' **************************  private  fucntions     ***************************************

    Private Shared ReadOnly phpEnvLock As New Object()

    ''' <summary>
    ''' Runs the script through the phpcgi executable via command_results after putting request and
    ''' camera details into process environment variables. It returns the body, sets mimetype from
    ''' the script's Content-type line and passes any further header lines back through tag.
    ''' </summary>
    Private Function phpfile(ByVal filename As String, ByRef tag As String) As String
        Dim ttag As Integer
        Dim dirname As String
        Dim result As String, camname As String, outputsize As String, framerates As String, savedir As String, activecams As String
        Dim params As String, camnames As String
        Dim randomize As New Random()

        dirname = IO.Path.GetDirectoryName(filename)
        params = ""
        ' Copies the query string only when it is non-empty; otherwise QUERY_STRING is set to "".
        If Me.params > "" Then params = Me.params
        Dim sname As String = IO.Path.GetFileName(filename)
        ' The environment and the current directory belong to the whole process, so setup, script
        ' run and directory restore all sit in one lock; another handler cannot overwrite these
        ' values while a script is running.
        SyncLock phpEnvLock
        ' Makes the script's own directory current so relative paths inside it resolve; it is
        ' switched back at the end of the lock.
        ChDir(dirname)

        camname = ""
        outputsize = ""
        framerates = ""
        savedir = ""
        activecams = ""
        camnames = ""


        ' Any exception here is swallowed, so fields not yet filled stay "" and the script still
        ' runs, just with empty camera variables.
        Try
            Dim i As Integer

            ' Checks slots 0 to 10 and builds comma-terminated lists; with cameras 0 and 2 active,
            ' ACTIVECAMS becomes "0,2," and CAMNAMES holds their names in the same order.
            For i = 0 To 10
                If fvcx(i) Is Nothing = False Then
                    If fvcx(i).cam_property.active Then
                        activecams = activecams & Trim(Str(i)) & ","
                        camnames = camnames & fvcx(i).camName & ","
                    End If
                End If
            Next

            ' 99 stands for the screen pseudo-camera and is appended only when PublicScreen is on.
            If config.PublicScreen Then
                activecams = activecams & "99,"
                camnames = camnames & "Screen,"
            End If

            camname = fvcx(camnr).camName
            outputsize = fvcx(camnr).cam_property.outputsize
            framerates = fvcx(camnr).cam_property.framerates
            savedir = fvcx(camnr).localsave_property.LocalSaveDir


        Catch
        End Try

        ' Standard CGI variables, followed by camera-specific ones the scripts can read; all are
        ' set before command_results runs inside the same lock.
        System.Environment.SetEnvironmentVariable("PATH_INFO", Me.request)
        System.Environment.SetEnvironmentVariable("PATH_TRANSLATED", sname)
        System.Environment.SetEnvironmentVariable("REMOTE_ADDR", Me.address)
        System.Environment.SetEnvironmentVariable("REQUEST_METHOD", Me.method)
        System.Environment.SetEnvironmentVariable("SCRIPT_NAME", sname)
        System.Environment.SetEnvironmentVariable("USER_AGENT", Me.browser)
        System.Environment.SetEnvironmentVariable("SERVER_PROTOCOLL", Me.httpversion)
        System.Environment.SetEnvironmentVariable("SERVER_PROTOCOL", Me.httpversion)
        System.Environment.SetEnvironmentVariable("HTTP_REFERER", Me.referer)
        System.Environment.SetEnvironmentVariable("SCRIPT_FILENAME", sname)
        System.Environment.SetEnvironmentVariable("QUERY_STRING", params)
        System.Environment.SetEnvironmentVariable("ACTIVECAMS", activecams)
        System.Environment.SetEnvironmentVariable("CAMNAMES", camnames)
        System.Environment.SetEnvironmentVariable("CAMNR", Trim(Str(camnr)))
        System.Environment.SetEnvironmentVariable("CAMNAME", camname)
        System.Environment.SetEnvironmentVariable("CAMFOLDER", savedir)
        System.Environment.SetEnvironmentVariable("CAMRESOLUTION", outputsize)
        System.Environment.SetEnvironmentVariable("CAMFPS", framerates)

        ' The raw output includes the CGI header block in front of the body.
        result = command_results(phpcgi, filename)
        ChDir(FormGlobals.startpath)
        End SyncLock

        ' Splits the CGI output: for "X-Powered-By: PHP\r\nContent-type: text/html\r\nSet-Cookie:
        ' a=1\r\n\r\n<html>", mimetype becomes "text/html", tag "Set-Cookie: a=1", and the result
        ' "<html>". Lines before Content-type are dropped. Offset 14 assumes one space after the
        ' colon. Without a Content-type line, the whole output is returned and mimetype is left
        ' unchanged.
        ttag = result.ToLower.IndexOf("content-type:")
        If ttag > -1 Then
            result = result.Substring(ttag)
            Me.mimetype = result.Substring(14, result.IndexOf(vbCrLf) - 14)
            result = result.Substring(result.IndexOf(vbCrLf))
            ' Math.Max covers Content-type being the last header, where the blank line starts at 0
            ' and tag comes out "".
            tag = result.Substring(2, Math.Max(result.IndexOf(vbCrLf & vbCrLf) - 2, 0))
            result = result.Substring(result.IndexOf(vbCrLf & vbCrLf) + 4)
            While result.StartsWith(vbCrLf)
                result = result.Substring(2)
            End While
        End If
        phpfile = result

    End Function


    ''' <summary>
    ''' Returns True once a reply is queued and False when reading a raw file fails. header controls
    ''' only whether the raw-file path sends a header. close sets client_status to 5 after sending.
    ''' </summary>
    Private Function sendfile(ByVal filename As String, ByVal header As Boolean, ByVal close As Boolean) As Boolean
        Dim ContinueProcess As Boolean = True
        Dim fileisssi As Boolean = False
        Dim result As String = ""
        Dim fi As FileInfo
        Dim ftime As Date
        Dim totalbytes As Integer

        fi = New FileInfo(filename)
        ' sendfilessi receives ftime, which is used below as Last-Modified. If no SSI call runs,
        ' ftime keeps Date's default (year 1), which the Year > 1900 tests treat as unknown.
        If filename.IndexOf(".shtml") > -1 Then
            result = sendfilessi(filename, fileisssi, ftime)
        End If

        ' IndexOf matches the extension anywhere in the path, so for example "data.json" also
        ' matches ".js".
        If config.AutoSSI AndAlso (filename.IndexOf(".html") > -1 Or filename.IndexOf(".inc") > -1 Or filename.IndexOf(".js") > -1 Or filename.IndexOf(".php") > -1) Then
            result = sendfilessi(filename, fileisssi, ftime)
        End If

        ' The PHP branch replaces any SSI result and returns at once, so SSI output for a .php
        ' file is discarded when PHP support is on.
        If webphpsupport Then
            Dim headertag As String = ""
            If filename.IndexOf(".php") > -1 Then
                result = phpfile(filename, headertag)
                ' result.Length serves as Content-Length, which matches the byte count because
                ' Send encodes as ASCII, one byte per character.
                SendHeader(result.Length, headertag, Format(ftime, "R"))
                Send(result)
                If close Then
                    client_status = 5
                End If
                Return True
            End If
        End If

        If result > "" Then
            ' The comparison goes down to whole seconds only, because the "R" date format the
            ' browser echoes back has no fractions. A year-1 ftime never yields a 304.
            If intime.Date = ftime.Date AndAlso intime.Hour = ftime.Hour AndAlso intime.Minute = ftime.Minute AndAlso intime.Second = ftime.Second AndAlso Year(ftime) > 1900 Then
                get304()
                Return True
            Else
                If ftime.Year > 1900 Then If debugactive Then logger.write(filename & vbCrLf & " browser had " & intime.ToLongTimeString & ", processed file has " & ftime.ToLongTimeString & ", on disk " & fi.LastWriteTimeUtc.ToLongTimeString)

            End If
            ' Processed output is always labelled text/html, even when the file is a .js handled
            ' by AutoSSI.
            mimetype = "text/html"
            SendHeader(result.Length, "", Format(ftime, "R"))
            Send(result)
            If close Then client_status = 5
            Return True
        Else


            ' Only JPEGs with a requested height are resized. For cameras 0 to 10 with
            ' showframerate on, each such reply counts as one frame sent.
            If filename.ToLower.IndexOf(".jpg") > -1 AndAlso sendheight > 0 Then
                sendsizedfile(filename, header, close, sendwidth, sendheight, Format(ftime, "R"))
                If camnr >= 0 AndAlso camnr <= 10 Then
                    If fvcx(camnr).cam_property.showframerate Then
                        framesSent += 1
                    End If
                End If
            Else

                'open for reading only and allow CP to open it at the same time
                Dim lastwrite As Date = fi.LastWriteTimeUtc
                ' A 304 here also needs the camera from the cookie (incamnr) to match the current
                ' one, so the same URL served for another camera is sent in full.
                If intime.Date = lastwrite.Date AndAlso intime.Hour = lastwrite.Hour AndAlso intime.Minute = lastwrite.Minute AndAlso intime.Second = lastwrite.Second AndAlso incamnr = camnr Then
                    get304()
                    Return True
                Else
                    Dim fs As FileStream = Nothing
                    Try
                        Dim br As BinaryReader
                        totalbytes = 0
                        ' FileShare.Read lets other readers open the file at the same time but
                        ' refuses writers while it is open.
                        fs = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read)
                        br = New BinaryReader(fs)
                        ' The buffer holds the whole file. A zero-length file gives an empty
                        ' array, the loop never runs, totalbytes stays 0 and SendHeader leaves out
                        ' Content-Length.
                        Dim byData() As Byte = New Byte(CInt(fs.Length - 1)) {}
                        fi = New FileInfo(filename)
                        ' Each pass reads into the whole buffer from offset 0, and totalbytes is
                        ' set to the full length. The loop also stops once serverrunning turns
                        ' False.
                        Do While (br.BaseStream.Position < br.BaseStream.Length) And serverrunning
                            br.Read(byData, 0, byData.Length)
                            totalbytes = CInt(br.BaseStream.Length)
                        Loop
                        br.Close()
                        fs.Close()
                        If header Then
                            SendHeader(totalbytes, "", Format(fi.LastWriteTimeUtc, "R"))
                        End If
                        Send(byData)
                    Catch ex As Exception
                        ' On failure nothing is sent, but close still sets client_status 5 below.
                        If debugactive Then logger.write("ws sendfile Error " & filename & " " & ex.Message)
                        If fs IsNot Nothing Then fs.Close()
                        ContinueProcess = False
                    End Try
                    If close Then client_status = 5
                    Return ContinueProcess
                End If
            End If
        End If
        ' The resized-JPEG branch ends here; Nothing converts to False for a Boolean result.
        Return Nothing

    End Function

    ''' <summary>
    ''' Closing is left to SendCallbackEnd, the callback of a zero-length send. If the socket is
    ''' already disconnected, no send is issued, so its access logging and field reset do not
    ''' happen.
    ''' </summary>
    Public Sub CloseConnection()
        client_status = 6
        If debugactive Then logger.write(Str(Me.number) & ": closing  " & Thread.CurrentThread.GetHashCode)
        Dim emptybytes As Byte() = Encoding.ASCII.GetBytes("")
        If handler IsNot Nothing AndAlso handler.Connected Then
            Try
                handler.BeginSend(emptybytes, 0, emptybytes.Length, SocketFlags.None, New AsyncCallback(AddressOf SendCallbackEnd), handler)
            Catch ex As Exception
                If debugactive Then logger.write(" " & Str(Me.number) & ": CloseConnection error " & ex.Message & "  " & Thread.CurrentThread.GetHashCode)
            End Try
        End If
        client_status = 7
        If webthreadswindow Then
            RaiseEvent ThreadEntry(WorkerThread.GetHashCode, "remove", "", 0)
        End If
    End Sub

    ''' <summary>
    ''' Reports the ContinueProcess field, which SendCallbackEnd clears; sendfile's local of the
    ''' same name does not affect it.
    ''' </summary>
    Public Function Alive() As Boolean
        Return ContinueProcess
    End Function

    ''' <summary>
    ''' Encoding.ASCII turns every non-ASCII character into "?", so a string's length equals the
    ''' number of bytes sent.
    ''' </summary>
    Private Function Send(ByVal s As String) As Boolean
        Return Send(Encoding.ASCII.GetBytes(s))
    End Function

    Private Function SendHeader() As Boolean
        Return SendHeader(0, "", "")
    End Function

    Private Function SendHeader(ByVal tag As String) As Boolean
        Return SendHeader(0, tag)
    End Function

    Private Function SendHeader(ByVal totalbytes As Integer) As Boolean
        Return SendHeader(totalbytes, "")
    End Function

    ''' <summary>
    ''' Builds the status line, cookies, Date, Server, Last-Modified, Content-Type, an optional
    ''' Content-Length, extra tag lines and the no-cache line, then the blank line that ends the
    ''' header. cookies must be empty or end in CRLF, as getCamNr sets it.
    ''' </summary>
    Private Function SendHeader(ByVal totalbytes As Integer, ByVal tag As String, Optional ByVal thentime As String = "") As Boolean
        Dim sendbuffer As String = ""
        Dim nowstring = Format(Now, "R")
        If thentime = "" Then thentime = nowstring
        Dim contentlengthheader As String = ""
        ' totalbytes 0 means unknown length, so the header is left out rather than sent as 0.
        If totalbytes > 0 Then contentlengthheader = "Content-Length: " & totalbytes & vbCrLf
        sendbuffer = Me.httpversion & " " & Me.returncode & vbCrLf & cookies _
             & "Date: " & nowstring & vbCrLf _
             & "Server: " & config.Projectinfo & vbCrLf _
             & "Last-Modified: " & thentime & vbCrLf _
             & "Content-Type: " & Me.mimetype & vbCrLf _
             & contentlengthheader
        If tag > "" Then
            sendbuffer = sendbuffer & tag & vbCrLf
        End If
        ' Adds the no-cache line only if it isn't already in the buffer, for example when it came
        ' in through tag.
        If thisnocache And sendbuffer.IndexOf(Me.nocache) <= -1 Then
            sendbuffer = sendbuffer & Me.nocache & vbCrLf
        End If
        sendbuffer = sendbuffer & vbCrLf
        Return Me.Send(sendbuffer)
    End Function

    ''' <summary>
    ''' Limits outstanding writes: sentcount rises with each BeginSend and sendcount with each
    ''' completed callback. With sentcount 10 and sendcount 4, the caller sleeps in 100 ms steps
    ''' until sendcount reaches 5. True means the write was queued, not that it was delivered;
    ''' sentbytes sums queued bytes for the access log.
    ''' </summary>
    Private Function Send(ByVal bytes As Byte()) As Boolean

        Try
            While serverrunning AndAlso handler.Connected AndAlso sentcount > sendcount + 5
                Thread.Sleep(100)
            End While
            If handler.Connected Then
                sentcount = sentcount + 1
                handler.BeginSend(bytes, 0, bytes.Length, SocketFlags.None, New AsyncCallback(AddressOf SendCallback), handler)
                sentbytes += bytes.Length
                If webthreadswindow Then
                    RaiseEvent ThreadEntry(WorkerThread.GetHashCode, "update", "", bytes.Length)
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If debugactive Then logger.write(Str(Me.number) & ": error sending " & ex.Message & "  " & Thread.CurrentThread.GetHashCode)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finishes the zero-length send, shuts down both directions with errors ignored, and closes
    ''' the socket. It then writes the access log line and clears the request fields, even when the
    ''' socket steps threw.
    ''' </summary>
    Private Sub SendCallbackEnd(ByVal ar As IAsyncResult)
        Dim handler As Socket
        Dim bytessent As Int32
        Try
            handler = CType(ar.AsyncState, Socket)

            If handler.Connected Then
                bytessent = handler.EndSend(ar)
            End If

            'shutdown the connection
            Try
                handler.Shutdown(SocketShutdown.Both)
            Catch
            End Try
            handler.Close()
            If handler.Connected Then
                logger.write("ws Winsock error: " & System.Convert.ToString(Marshal.GetLastWin32Error()))
            End If
            If debugactive Then logger.write(Str(Me.number) & ": closed socket SendCallback  " & Thread.CurrentThread.GetHashCode)

        Catch ex As Exception
            If debugactive Then logger.write(Str(number) & ": sendcallbackend error 3 " & ex.Message & "  " & Thread.CurrentThread.GetHashCode)
        End Try
        If logging Then
            ' Requests for /msg and /server-status are not logged, and 304 replies log "-" instead
            ' of a byte count.
            If request.IndexOf("/msg") = -1 AndAlso request.IndexOf("/server-status") = -1 Then
                Dim sb As String = sentbytes.ToString()
                If retcode = "304" Then

                    sb = "-"
                End If
                aclogger.write(address, request, httpversion, retcode, sb, referer, browser, user)
            End If
        End If
        address = ""
        request = ""
        orequest = ""
        camnr = -1
        sentbytes = 0
        referer = ""
        browser = ""
        user = ""
        client_status = 7
        ContinueProcess = False

    End Sub

    ''' <summary>
    ''' Completes one data write and increments sendcount atomically, which lets Send's wait loop
    ''' continue. If EndSend throws, sendcount is not incremented, and that loop then ends only on
    ''' disconnect or server stop.
    ''' </summary>
    Private Sub SendCallback(ByVal ar As IAsyncResult)

        Try
            Dim handler As Socket = CType(ar.AsyncState, Socket)
            Dim bytesSent As Integer
            If handler.Connected Then bytesSent = handler.EndSend(ar)
            waitcount = 0
            Interlocked.Increment(sendcount)

        Catch ex As Exception
            If debugactive Then logger.write(Str(Me.number) & ": sendcallback error " & ex.Message & "  " & Thread.CurrentThread.GetHashCode)

        End Try

    End Sub

    ''' <summary>
    ''' Raises error 1 if the length after removing CRLF, tabs and spaces is not a multiple of 4,
    ''' and error 2 for a character outside the alphabet. "TWFu" gives 19,22,5,46, which combine to
    ''' 5071214 = hex 4D616E, that is "Man". For "TQ==" the two "=" drop OnBits to 1, so only "M" of
    ''' "M\0\0" is kept.
    ''' </summary>
    Public Function Base64Decode(ByVal base64String As String) As String
        'Rule to make :
        'each 4 byte of Base64 data are made from 3 byte of real data
        'we do this for every 4 byte in the Base64 string
        'we look up the code of each base64 character in the base64 string to build the 3 byte of the data
        'Also take care of the "=" sign .
        'Each "=" sign means -1 byte of the original string .
        '3 byte of real data are equals to "ABC" ( 3 character - 24 bit)
        'Each 4 base64 character are made from 6 bit of the 24 bit of the real data
        'take 6 bit of the buffer (ABC as 24 bits)
        'use 1 character of the base64 string for those 6 bits
        'repeat this Until end Of the Base64 string
        Base64Decode = ""

        Dim TempString As String, i%, vLen%, nextBase64Char%, j%, OnBits%

        TempString = ""

        base64String = Replace(base64String, vbCrLf, "")
        base64String = Replace(base64String, Chr(9), "")
        base64String = Replace(base64String, Chr(32), "")

        vLen = Len(base64String)
        If vLen Mod 4 <> 0 Then
            Err.Raise(1, "Base64Decode", "Bad Base64 string.")
            Exit Function
        End If

        For i = 1 To vLen Step 4
            OnBits = 3
            nextBase64Char = 0
            j = 0

            Dim nextTempChar As String, tempChar$, CharValue%, TempHex$

            Do
                tempChar = Mid(base64String, i + j, 1)
                If tempChar = "=" Then
                    OnBits = OnBits - 1
                    CharValue = 0
                Else
                    ' InStr is 1-based and returns 0 when the character is absent, so subtracting
                    ' 1 leaves -1 for invalid characters.
                    CharValue = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/", tempChar) - 1
                End If
                If CharValue = -1 Then
                    Err.Raise(2, "Base64Decode", "Bad character In Base64 string.")
                    Exit Function
                End If

                nextBase64Char = (64 * nextBase64Char + CharValue)

                j = j + 1
            Loop Until j > 3
            TempHex = Hex(nextBase64Char)

            ' Left-pads with zeros to six hex digits so the three two-digit slices line up with
            ' the three bytes.
            Do While Len(TempHex) < 6
                TempHex = "0" & TempHex
            Loop

            nextTempChar = Chr(CByte("&H" & Mid(TempHex, 1, 2))) & _
               Chr(CByte("&H" & Mid(TempHex, 3, 2))) & _
               Chr(CByte("&H" & Mid(TempHex, 5, 2)))

            TempString = TempString + Left(nextTempChar, OnBits)
        Next i

        Base64Decode = TempString

    End Function  ' to decode user/pass

    ''' <summary>
    ''' Resolves the camera in order: cookie cam="n" into incamnr, a number in the path, cam= in
    ''' params, then the cookie value. The result is checked against active cameras; if none is
    ''' valid, the lowest active camera is used, or 99 when PublicScreen is on. request is ByRef and
    ''' loses its number when one is taken from the path.
    ''' </summary>
    Public Function getCamNr(ByRef request As String, ByVal params As String, ByRef camnr As Integer) As Boolean

        getCamNr = False
        camnr = -1
        incamnr = -1
        ' first check cookie
        Dim c As Integer = content.IndexOf("Cookie:")
        If c > -1 Then
            Dim cc As String = content.Substring(c + 7, content.IndexOf(vbCr, c + 7) - c - 7)
            ' Adding 5 turns a missing match (-1) into 4, so c > 4 means cam=" was found.
            c = cc.IndexOf("cam=""") + 5
            If c > 4 Then
                Dim letter As Integer = cc.IndexOf("""", c + 1)
                If letter > c Then
                    Try
                        incamnr = CInt(cc.Substring(c, letter - c))
                        ' incamnr keeps the cookie value whether or not that camera is active;
                        ' only the log line depends on it. An unparsable value throws and leaves
                        ' -1.
                        If incamnr < 10 Then
                            If fvcx(incamnr) Is Nothing = False Then
                                With fvcx(incamnr).cam_property
                                    If .active Then
                                        If debugactive Then logger.write("set cam nr from cookie " & " " & cc & " :" & Str(incamnr))
                                    End If
                                End With
                            End If
                        End If
                    Catch ex As Exception
                        If incamnr = 99 Then
                            If debugactive Then logger.write("set cam nr to streen :" & Str(incamnr))
                        Else
                            If debugactive Then logger.write("getCamNr Error " & ex.Message)
                            incamnr = -1
                        End If
                    End Try
                End If
            End If
        End If
        ' then check currentmove
        Dim camreg As Regex
        Dim oomove As String

        ' Regex.Escape makes currentmove match literally. Without it, "/image2.jpg" splits into
        ' "/image", "2", ".jpg", giving camnr 2 and request "/image.jpg".
        If currentmove > "" Then
            camreg = New Regex("^([\S]+" & Regex.Escape(currentmove) & ")([0-9]{1,2})([^0-9]+.+)$")
            oomove = " move "
        Else
            camreg = New Regex("^([\S]+[a-zA-Z\-]+)([0-9]{1,2})([\-\.]\S+)$")
            oomove = " request "
        End If

        Dim m As Match

        Try
            m = camreg.Match(request)
            If m.Success Then
                camnr = CInt(m.Groups(2).Value)
                If debugactive Then logger.write("set cam nr from " & oomove & " " & request & " :" & Str(camnr))
                request = m.Groups(1).Value & m.Groups(3).Value
                getCamNr = True

            End If

        Catch ex As Exception
            If debugactive Then logger.write("getCamNr Error " & ex.Message)
        End Try

        ' Accepts the parameter only for an active camera or PTZ. When the lookup throws, 99 is
        ' accepted as the screen only if PublicScreen is on; any other number is dropped.
        If getCamNr = False AndAlso params > "" Then
            camreg = New Regex("cam=(\d+)")
            m = camreg.Match(params)
            Try
                If m.Success Then
                    camnr = CInt(m.Groups(1).Value)
                    If fvcx(camnr) Is Nothing = False Then
                        With fvcx(camnr).cam_property
                            If .active Or fvcx(camnr).ptz_property.active Then
                                If debugactive Then logger.write("set cam nr from parameter " & params & " :" & Str(camnr))
                                getCamNr = True
                                Exit Try
                            End If

                        End With
                    End If

                    If debugactive Then logger.write("found cam nr from parameter " & params & " :" & Str(camnr) & " but fvcx is not active")
                    camnr = -1

                End If
            Catch ex As Exception
                If camnr = 99 Then
                    If config.PublicScreen Then
                        getCamNr = True
                        If debugactive Then logger.write("set cam nr to screen :" & Str(camnr))
                    Else
                        camnr = -1
                        getCamNr = False
                    End If
                Else
                    If debugactive Then logger.write("getCamNr error " & ex.Message)
                    camnr = -1
                End If
            End Try
        End If

        ' The cookie number is used only when path and params gave none; it is still checked
        ' below.
        If getCamNr = False AndAlso incamnr > -1 Then
            camnr = incamnr
            If debugactive Then logger.write("set camnr from cookie to " & incamnr)
            getCamNr = True
        End If


        ' 99 passes only with PublicScreen, and 0 to 10 pass if the camera or its PTZ is active;
        ' valid numbers are saved in the cam cookie. Numbers above 10 or without an fvcx entry are
        ' reset. An existing but inactive slot keeps its number without a cookie.
        If getCamNr Then
            'Check camrequest
            Dim vcok As Boolean = False
            If camnr = 99 And config.PublicScreen Then vcok = True
            If vcok = False AndAlso camnr <= 10 Then
                If fvcx(camnr) Is Nothing = False Then
                    Dim cam_property As frmvcx.camstruc = fvcx(camnr).cam_property
                    If cam_property.active Or fvcx(camnr).ptz_property.active Then vcok = True
                End If
            End If
            If vcok Then
                If debugactive Then logger.write("have valid nr" + Str(camnr))
                cookies = "Set-Cookie: cam=""" & Trim(Str(camnr)) & """; path=/" & vbCrLf
                If debugactive Then logger.write("set cam cookie to " & camnr.ToString)
            ElseIf camnr > 10 OrElse fvcx(camnr) Is Nothing Then
                camnr = -1
                getCamNr = False
            End If
        End If
        ' Falls back to the lowest-numbered active camera, else 99 with PublicScreen. If neither
        ' applies, camnr stays -1 and the result is False.
        If getCamNr = False Then
            Dim i As Integer
            For i = 0 To 10
                If fvcx(i) Is Nothing = False Then
                    If fvcx(i).cam_property.active Then
                        camnr = i
                        Exit For
                    End If
                End If
            Next
            If camnr < 0 And config.PublicScreen Then camnr = 99
            If camnr > -1 Then getCamNr = True
        End If

        If getCamNr = False Then
            If debugactive Then logger.write("return no cam nr " & Str(camnr))
        End If

    End Function  'determine camera nr from request


    ''' <summary>
    ''' Returns "0" to "9" for those cameras; 10, 99 and -1 all give "".
    ''' </summary>
    Public Function currentcam() As String
        If camnr > -1 AndAlso camnr < 10 Then
            currentcam = Trim(Str(camnr))
        Else
            currentcam = ""
        End If
    End Function

    ''' <summary>
    ''' Records chat activity with the current TickCount. A new user is added to the list and the
    ''' list box; a known user's entry is removed and re-added with the new tick. Only Add and
    ''' Remove run under SyncRoot.
    ''' </summary>
    Public Shared Sub checkuser(ByVal user As String)

        Try
            Dim ut As frmChat.userqel = New frmChat.userqel
            Dim utmp As frmChat.userqel = New frmChat.userqel
            Dim timeout As Integer = Environment.TickCount
            ut.tick = timeout
            ut.user = user
            Dim found As Boolean = False
            For Each utmp In frmChat.users
                If utmp.user = ut.user Then
                    found = True
                    Exit For
                End If
            Next
            If (found = False) Then
                SyncLock frmChat.users.SyncRoot
                    frmChat.users.Add(ut)
                End SyncLock
                frmChat.listboxusersAdd(ut.user)
            Else
                SyncLock frmChat.users.SyncRoot
                    frmChat.users.Remove(utmp)
                    frmChat.users.Add(ut)
                End SyncLock
            End If
        Catch ex As Exception
            If debugactive Then logger.write("error in checkuser " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Matches a three-letter English month, ignoring case, so "Feb" gives 2. The "xxx" placeholder
    ''' makes the index equal the month number; an unknown string returns 0.
    ''' </summary>
    Public Function MonthFromStr(ByVal str As String) As Integer
        MonthFromStr = 0
        Dim month() As String = {"xxx", "jan", "feb", "mar", "apr", "may", "jun", "jul", "aug", "sep", "oct", "nov", "dec"}
        For i As Integer = 0 To 12
            If str.ToLower = month(i) Then
                MonthFromStr = i
                Exit For
            End If
        Next
    End Function
End Class
End Namespace
