' Shared helpers used across the program. They load and save settings objects as XML, fetch web
' pages, run console commands and capture their output, switch the per-user autostart registry
' value, read and write text files, compare images, draw the PTZ control pad, and show message
' boxes. Most of them read or change program-wide state: debugactive and logger for debug output,
' config, ServerLog and ServerLogQueue, the fvcx camera array, and the splash screen status.
' set_debug takes its flag from config, so debug logging follows whatever config holds when it is
' called.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Net
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Namespace RenreNex
Module utils
    ''' <summary>
    ''' PostMessageA only queues the message, so the control acts on it when its own thread next
    ''' processes messages.
    ''' </summary>
    Private Declare Function PostMessageA Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    Private Declare Function SetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer
    Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean

    ' Scroll bar constants
    Const SB_BOTTOM As Integer = 7 ' Scrolls to the lower right (SB_RIGHT)
    Const SB_THUMBPOSITION As Integer = 4 ' Sets the position of the scroll box and sends a message
    ' Windows message constants
    Const WM_HSCROLL As Integer = &H114 ' WM_HSCROLL
    Const WM_VSCROLL As Integer = &H115
    Const WM_MOUSEWHEEL As Integer = &H20A
    Const WM_COMMAND As Integer = &H111
    Const WM_USER As Integer = &H400
    ' Control constants
    Const SBS_HORZ As Integer = &H0
    ''' <summary>
    ''' SBS_VERT is 1, the same value SetScrollPos and GetScrollPos take to mean the vertical bar,
    ''' and control_scrolldown uses it that way.
    ''' </summary>
    Const SBS_VERT As Integer = &H1


    ''' <summary>
    ''' CommonAppDataPath ends in a version folder. Cutting at the last separator gives its parent:
    ''' for example, a path ending in RenreNex\2.1.0 yields the folder ending in RenreNex.
    ''' </summary>
    Function configdir() As String
        Dim dir As String = Application.CommonAppDataPath
        configdir = dir.Substring(0, dir.LastIndexOf(IO.Path.DirectorySeparatorChar))
    End Function

    ''' <summary>
    ''' The image is handed to clsPicture with the quality, and the bytes are then requested at w by
    ''' h.
    ''' </summary>
    Function img2bytes(ByVal im As Drawing.Image, ByVal w As Integer, ByVal h As Integer, ByVal quality As Integer) As Byte()
        Dim pic As New clsPicture(99)
        pic.setimage(im, quality)
        img2bytes = pic.getbytes(w, h)
        pic = Nothing
    End Function
    ''' <summary>
    ''' Keeps the image's own size.
    ''' </summary>
    Function img2bytes(ByVal img As Drawing.Image, ByVal quality As Integer) As Byte()
        Dim w As Integer = img.Width
        Dim h As Integer = img.Height
        img2bytes = img2bytes(img, w, h, quality)
    End Function
    ''' <summary>
    ''' Keeps the image's own size and uses quality 80.
    ''' </summary>
    Function img2bytes(ByVal img As Drawing.Image) As Byte()
        Dim w As Integer = img.Width
        Dim h As Integer = img.Height
        img2bytes = img2bytes(img, w, h, 80)
    End Function
    Function fontlist() As String()
        Dim installedFonts As InstalledFontCollection = New InstalledFontCollection()
        Dim c As Integer = installedFonts.Families.Length - 1 'Count font 
        Dim f As Integer = 0
        ' The array's upper bound is the family count minus one, so each family fills exactly one
        ' slot.
        Dim fntList(c) As String
        For Each myFont As FontFamily In installedFonts.Families
            ' GetName(0) asks for the language-neutral family name.
            fntList(f) = myFont.GetName(0)
            f += 1
        Next
        fontlist = fntList
    End Function

    ''' <summary>
    ''' oKlasse only supplies the type: its values are never read. When the file is missing, a fresh
    ''' instance of that type comes from ObjectFactory.Create. On an exception the message goes to
    ''' errormsg and the plain Object created first is returned, so callers must check errormsg
    ''' before casting.
    ''' </summary>
    Function ReadConfig(ByVal oKlasse As Object, ByVal filename As String, ByRef errormsg As String) As Object
        Dim objResult As New Object
        Try
            Dim bSuccess As Boolean = False

            If File.Exists(filename) Then bSuccess = True

            If bSuccess Then
                Dim s As XmlSerializer
                s = New XmlSerializer(oKlasse.GetType)
                'debug stuff
                AddHandler s.UnknownNode, New XmlNodeEventHandler(AddressOf serializer_UnknownNode)
                AddHandler s.UnknownAttribute, New XmlAttributeEventHandler(AddressOf serializer_UnknownAttribute)
                Dim fs As New FileStream(filename, FileMode.Open)
                objResult = s.Deserialize(fs)
                fs.Close()
            Else
                Dim objKlasse As Type
                objKlasse = oKlasse.GetType()

                Dim obj As Object = ObjectFactory.Create(objKlasse.AssemblyQualifiedName)
                objResult = obj
            End If
        Catch ex As Exception
            errormsg = ex.Message
        End Try

        ReadConfig = objResult
    End Function
    Private Sub serializer_UnknownNode(ByVal sender As Object, _
        ByVal e As XmlNodeEventArgs)
        Console.WriteLine("Unknown Node:" & e.Name & _
            ControlChars.Tab & e.Text)
    End Sub
    Private Sub serializer_UnknownAttribute(ByVal sender As Object, _
    ByVal e As XmlAttributeEventArgs)
        Dim attr As XmlAttribute = e.Attr
        Console.WriteLine("Unknown attribute " & attr.Name & _
            "='" & attr.Value & "'")
    End Sub
    ''' <summary>
    ''' Writes only when the file is absent or overwrite is True. An existing file with overwrite
    ''' False is left as it is and nothing is written. Any exception is swallowed, so the caller
    ''' never learns of a failed save.
    ''' </summary>
    Sub SaveConfig(ByVal oKlasse As Object, ByVal sfilename As String, ByVal overwrite As Boolean)
        Try
            Dim bSuccess As Boolean = True

            If File.Exists(sfilename) Then
                If overwrite Then
                    ' The old file is deleted first, so the writer starts a new file.
                    File.Delete(sfilename)
                    bSuccess = overwrite
                Else
                    bSuccess = False
                End If
            End If
            If bSuccess Then
                Dim s As XmlSerializer
                s = New XmlSerializer(oKlasse.GetType)
                Dim w As New XmlTextWriter(sfilename, New UTF8Encoding)
                s.Serialize(w, oKlasse)

                w.Close()
            End If
        Catch ex As Exception
            'Ok so we catch a blanket exception here, not really
            'good programming form. You really should catch 
            'explicit exceptions but for this example we don't
            'really care why this thing failed, we just care
            'that it did. Also, in an MDI windows app you would
            'want to display some helpful message to the user.
        End Try
    End Sub
    Private Sub ShowObjectProperties(ByVal obj As Object)
        Dim objKlasse As Type
        objKlasse = CType(obj.GetType, Type)

        Dim objFields() As FieldInfo
        ' Get the field values
        objFields = objKlasse.GetFields()

        Dim objProperties() As PropertyInfo
        ' Get the properties
        objProperties = objKlasse.GetProperties()


        Dim f As FieldInfo
        For Each f In objFields
        Next

        Dim p As PropertyInfo
        For Each p In objProperties
        Next


    End Sub
    ''' <summary>
    ''' Credentials are attached only when the password is non-empty; in VB a Nothing password
    ''' compares as empty. On a WebException the exception's message is returned in place of a body.
    ''' Other exceptions reach the caller.
    ''' </summary>
    Function GetPage(ByVal query As String, ByVal user As String, ByVal password As String) As String
        Try
            Dim repsonse As String
            Dim wWebRequest As WebRequest = WebRequest.Create(query)
            If password > "" Then
                wWebRequest.PreAuthenticate = True
                Dim networkcredentials As New System.Net.NetworkCredential(user, password)
                wWebRequest.Credentials = networkcredentials
            End If

            Dim responseResult As WebResponse = wWebRequest.GetResponse()
            ' With ASCII decoding, each byte above 127 becomes a question mark.
            Dim reader As StreamReader = New StreamReader(responseResult.GetResponseStream(), System.Text.Encoding.ASCII)
            repsonse = reader.ReadToEnd()
            reader.Close()
            'remark still assuming ready with last line
            GetPage = repsonse
        Catch exWebException As WebException
            If debugactive Then logger.write("ws StreamReader Error " & exWebException.Message)
            GetPage = exWebException.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the first run of digits as a number, or 0 when there is none. For example,
    ''' "abc12.5x" gives 12, because the dot ends the match.
    ''' </summary>
    Function getnumber(ByVal s As String) As Double
        Dim m As Match
        Dim r As New Regex("(\d)+") 'use this for a number more than one digit
        m = r.Match(s)
        If m.Success Then
            getnumber = CDbl(m.Value)
        Else
            getnumber = 0
        End If


    End Function

    ''' <summary>
    ''' Turning debug on starts a new log file, named with the current time in the config folder, on
    ''' every call. Turning it off clears the file name and announces the close only if a file had
    ''' been set.
    ''' </summary>
    Public Sub set_debug()
        'multiple debug lines may appear
        debugactive = config.Debug
        If debugactive = True Then
            Dim debugfile As String = configdir() & "/debug" & Format(Now, "yyMMdd-HHmmss") & ".txt"
            ' ServerLogQueue is locked for each enqueue because other code reads the same queue.
            SyncLock ServerLogQueue
                ServerLogQueue.Enqueue("Debug logging to " & debugfile)
            End SyncLock
            logger.file = debugfile
            logger.write("------------------------------------------------------------------------" & vbCrLf & DateString() & " Started log 2.1.0 Release: 2007-02-27")
            logger.write(getOS())
            logger.write(GetSoundDevices())
        Else
            SyncLock ServerLogQueue
                If logger.file > "" Then
                    ServerLogQueue.Enqueue("Debug file " & logger.file & " closed")
                End If
            End SyncLock
            logger.file = ""
        End If
    End Sub
    ''' <summary>
    ''' compare images
    ''' </summary>
    ''' <remarks>size for this app min of both</remarks>
    Function ImageDifferent(ByVal img1 As Image, ByVal img2 As Image) As Boolean
        Dim bmp1, bmp2 As Bitmap
        Dim w, h, i, j, count As Integer
        Dim bOK As Boolean
        w = Math.Min(img1.Width, img2.Width)
        h = Math.Min(img1.Height, img2.Height)
        bmp1 = New Bitmap(img1)
        bmp2 = New Bitmap(img2)
        bOK = True
        count = 0
        For i = 0 To w - 1
            For j = 0 To h - 1
                If Not bmp1.GetPixel(i, j).Equals(bmp2.GetPixel(i, j)) Then
                    bOK = False
                    count += 1
                    Exit For
                End If
            Next
            If Not bOK Then Exit For
        Next
        'improved change image detection 
        If debugactive Then logger.write("SelfTest ImageDiff " & Str(count))
        ImageDifferent = Not bOK
        bmp1.Dispose()
        bmp2.Dispose()
    End Function


    ''' <summary>
    ''' linesToScroll is used as the bar position, not as a count of lines. After the position is
    ''' set, WM_VSCROLL with SB_BOTTOM asks the control to scroll to its end. Exceptions are logged
    ''' when debugging and otherwise dropped.
    ''' </summary>
    Sub control_scrolldown(ByVal control As Control, ByVal linesToScroll As Integer)
        Try
            Dim pos As Integer = linesToScroll
            If SetScrollPos(control.Handle, SBS_VERT, pos, True) <> -1 Then
                PostMessageA(control.Handle, WM_VSCROLL, SB_BOTTOM, 0)
            Else
                If debugactive Then logger.write("control scrolldown Can't set info (Err: " & Marshal.GetLastWin32Error() & ")")
            End If
            ' Where no scroll bar moved (an X window under Mono, whose text boxes also ignore
            ' WM_VSCROLL), the text box is scrolled to its end by the framework.
            Dim box As TextBoxBase = TryCast(control, TextBoxBase)
            If box IsNot Nothing AndAlso GetScrollPos(control.Handle, SBS_VERT) = 0 Then
                box.Select(box.TextLength, 0)
                box.ScrollToCaret()
            End If

        Catch ex As Exception
            If debugactive Then logger.write("error control scrolldown " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns value when CInt throws, for example on "" or "abc". Otherwise CInt rounds half to
    ''' even: "2.5" gives 2 and "3.5" gives 4.
    ''' </summary>
    Function myCint(ByVal text As String, ByVal value As Integer) As Integer
        Try
            myCint = CInt(text)
        Catch ex As Exception
            myCint = value
        End Try
    End Function

    Function IsValidEmail(ByVal strIn As String) As Boolean
        Return Regex.IsMatch(strIn, "^([0-9a-zA-Z-\._\+]+)@((\[[0-9]{1,3}" & "\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([0-9a-zA-Z-]+\.)+))" & "([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
    End Function
    ''' <summary>
    ''' The getter always returns empty, so this property is only for writing. Setting it passes the
    ''' text to ServerLog.AddTextAndTime.
    ''' </summary>
    Property UpdateServerLog() As String
        Get
            UpdateServerLog = ""
        End Get
        Set(ByVal Value As String)
            ServerLog.AddTextAndTime = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns empty. The setter calls the same AddTextAndTime as UpdateServerLog.
    ''' </summary>
    Property UpdateServerLogNoTime() As String
        Get
            UpdateServerLogNoTime = ""
        End Get
        Set(ByVal Value As String)
            ServerLog.AddTextAndTime = Value
        End Set
    End Property
    ''' <summary>
    ''' The text is prefixed with the current time. Any exception from the log is swallowed, so such
    ''' a warning is dropped without notice.
    ''' </summary>
    Property WarningServerLog() As String
        Get
            WarningServerLog = ""
        End Get
        Set(ByVal Value As String)
            Try
                ServerLog.AddTextWarning = TimeString() & " " & Value
            Catch ex As Exception
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Without a splash screen the getter returns empty and the setter does nothing. Otherwise the
    ''' text set by CurrentCamConfiguring, when non-empty, goes in front of the status.
    ''' </summary>
    Property Activity() As String
        Get
            If Not MySplashScreen Is Nothing Then
                Activity = MySplashScreen.Status
            Else
                Activity = ""
            End If
        End Get
        Set(ByVal Value As String)
            If Not MySplashScreen Is Nothing Then
                If CamConfiguring > "" Then
                    MySplashScreen.Status = CamConfiguring & " " & Value
                Else
                    MySplashScreen.Status = Value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only stores the text for Activity to use as a prefix; the getter returns empty.
    ''' </summary>
    Property CurrentCamConfiguring() As String
        Get
            CurrentCamConfiguring = ""
        End Get
        Set(ByVal Value As String)
            CamConfiguring = Value

        End Set
    End Property

    ''' <summary>
    ''' Counts entries of fvcx other than index camnr; the default -1 skips none, and Nothing
    ''' entries are ignored. An active camera counts. An inactive camera that is still connected is
    ''' only logged. An inactive, disconnected one counts when its PTZ is active, unless
    ''' RealCamsOnly is set. For example, an active camera, a disconnected one with PTZ active and a
    ''' Nothing entry give 2, or 1 with RealCamsOnly.
    ''' </summary>
    Function OnlineCamCounter(Optional ByVal camnr As Integer = -1, Optional ByVal RealCamsOnly As Boolean = False) As Integer
        Dim fvcxnr As Integer
        'count online cams
        OnlineCamCounter = 0 ' nr of cams connected

        For fvcxnr = 0 To fvcx.Length - 1

            If camnr <> fvcxnr Then
                If (Not fvcx(fvcxnr) Is Nothing) Then
                    If fvcx(fvcxnr).cam_property.active Then
                        OnlineCamCounter += 1
                    Else
                        If fvcx(fvcxnr).vcx.Connected Then
                            If debugactive Then logger.write("Strange: cam " & fvcx(fvcxnr).camName & " reports not active but is connected")
                        Else
                            If Not RealCamsOnly Then
                                'ptz can be linked to real cam, so real cam can go offline but still ptz available
                                If fvcx(fvcxnr).ptz_property.active Then OnlineCamCounter += 1
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Function

#Region "get remote data"
    Function GetPage(ByVal query As String) As String
        'create file url based on query string (url provided)

        Dim backslash As String = System.Uri.HexEscape(Chr(92)) & System.Uri.HexEscape(Chr(92))
        Dim quote As String = "\'"
        Dim repsonse As String
        ' The field values go into the address without URL encoding, so spaces or ampersands in
        ' them reach the Uri constructor as typed.
        Dim payload As String = RenreNexcgi & query & _
            "?license=" & licenser.get_key() & "&owner=" & licenser.get_holder() & "&email=" & config.Email & "&name=" & _
            config.UserName & "&ver=" & version
        ' Uri.HexEscape of a backslash gives %5C, so each backslash becomes %5C%5C.
        payload = payload.Replace("\", backslash)
        payload = payload.Replace("'", quote)
        ' Step 430 already put a backslash before each quote, so this leaves backslash %20: O'Neil
        ' becomes O\%20Neil.
        payload = payload.Replace("'", "%20")
        ' A malformed address throws here, outside the Try, and so reaches the caller. Only a
        ' WebException during the request gives the empty result.
        Dim requestUri As Uri = New Uri(payload)
        Try
            Dim wWebRequest As WebRequest = WebRequest.Create(requestUri)
            Dim responseResult As WebResponse = wWebRequest.GetResponse()
            Dim reader As StreamReader = New StreamReader(responseResult.GetResponseStream(), System.Text.Encoding.ASCII)

            repsonse = reader.ReadToEnd()
            reader.Close()

            GetPage = repsonse
        Catch exWebException As WebException
            If debugactive Then logger.write("ws StreamReader Error " & exWebException.Message)
            GetPage = ""
        End Try
    End Function
#End Region
#Region "read/write files"
    ''' <summary>
    ''' Entries in the mimetypes collection come before the built-in list and so override it. The
    ''' extension is everything after the last dot, in lower case. A name with no dot uses the whole
    ''' name: "README" becomes "readme" and falls through to application/octet-stream.
    ''' </summary>
    Function GetMimeType(ByVal sRequestFile As String) As String
        'check extension to determine mime type
        Dim extension As String
        extension = sRequestFile.Substring(sRequestFile.LastIndexOf(".") + 1).ToLower
        'switch to global mimetypes collection to be able to expand mime list
        If mimetypes.ContainsKey(extension) Then
            Return CType(mimetypes(extension), String)
        End If
        Select Case extension
            Case "jpg", "jpeg"
                GetMimeType = "image/jpeg"
            Case "gif"
                GetMimeType = "image/gif"
            Case "png"
                GetMimeType = "image/png"
            Case "html", "htm", "shtml", "shtm"
                GetMimeType = "text/html"
            Case "txt", "log"
                GetMimeType = "text/plain"
            Case "css"
                GetMimeType = "text/css"
            Case "jar"
                GetMimeType = "application/java-archive; charset=iso-8859-1"
            Case Else
                GetMimeType = "application/octet-stream"
        End Select
    End Function

#End Region

#Region "commands"
    ''' <summary>
    ''' Starts the program directly with the arguments and no window. It reads all of standard
    ''' output and then all of standard error, appending the error text after the output.
    ''' </summary>
    Function command_results(ByVal command As String, ByVal parameter As String) As String
        'run commando print to dos window or add to ini
        Dim p As New Process
        With p.StartInfo
            .FileName = command
            .Arguments = parameter
            .CreateNoWindow = True
            .RedirectStandardInput = True
            .RedirectStandardOutput = True
            .RedirectStandardError = True
            .UseShellExecute = False
        End With
        p.Start()
        Dim si As StreamWriter = p.StandardInput
        si.AutoFlush = True
        Dim so As StreamReader = p.StandardOutput
        Dim se As StreamReader = p.StandardError
        Dim result As String = ""

        Dim errorresult As String
        result = so.ReadToEnd()
        errorresult = se.ReadToEnd()
        si.Close()
        so.Close()
        se.Close()
        'ok perhaps on win2000 need translation, but unclear what this did to win98
        result = Encoding.GetEncoding(850).GetString(System.Text.Encoding.Default.GetBytes(result))
        command_results = result & errorresult
    End Function
    ''' <summary>
    ''' Runs the command inside the shell named by COMSPEC, feeding it through standard input. The
    ''' banner lines and the echoed lines are consumed and left out of the result, and the returned
    ''' text is cut at the echoed EXIT.
    ''' </summary>
    Function command_results(ByVal command As String) As String
        'run commando print to dos window or add to ini
        Dim p As New Process
        With p.StartInfo
            .FileName = Environ("COMSPEC")
            .CreateNoWindow = True
            .RedirectStandardInput = True
            .RedirectStandardOutput = True
            .RedirectStandardError = True
            .UseShellExecute = False
        End With
        p.Start()
        Dim si As StreamWriter = p.StandardInput
        si.AutoFlush = True
        Dim so As StreamReader = p.StandardOutput
        Dim se As StreamReader = p.StandardError
        Dim result As String = ""
        ' These three lines are read before any command is sent; the assignment at 532 discards
        ' them.
        result = result & so.ReadLine & vbCrLf
        result = result & so.ReadLine & vbCrLf
        result = result & so.ReadLine & vbCrLf
        ' ECHO OFF, the command, then EXIT are written in that order. EXIT ends the shell, so
        ' ReadToEnd below can return.
        si.WriteLine("ECHO OFF" & vbCrLf)
        si.WriteLine(command)
        si.WriteLine(vbCrLf & "EXIT" & vbCrLf)
        result = so.ReadLine
        result = so.ReadLine
        result = so.ReadLine
        Dim errorresult As String
        result = so.ReadToEnd()
        errorresult = se.ReadToEnd()
        si.Close()
        so.Close()
        se.Close()
        ' If the output has no line starting with EXIT, IndexOf gives -1 and Left throws an
        ' ArgumentException, which this function does not catch.
        result = Left(result, result.IndexOf(vbCrLf & "EXIT"))
        'ok perhaps on win2000 need translation, but unclear what this did to win98
        result = Encoding.GetEncoding(850).GetString(System.Text.Encoding.Default.GetBytes(result))
        command_results = result & errorresult
    End Function
    ''' <summary>
    ''' The value under the per-user Run key points at RenreNex.exe in startpath. CreateSubKey opens
    ''' the key, or creates it if it is missing. An exception from SetValue leaves config.AutoStart
    ''' unchanged, because that line is reached only after the registry step.
    ''' </summary>
    Sub runonstartup(ByVal activate As Boolean)
        Dim startupkey As Microsoft.Win32.RegistryKey
        Dim runkey As String = startpath & "RenreNex.exe"
        Dim currentkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        'get software in current_user\microsoft\windows\currentversion
        startupkey = currentkey.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        If activate Then
            startupkey.SetValue("RenreNex", runkey)
        Else
            If check_runonstartup() = True Then
                Try
                    startupkey.DeleteValue("RenreNex")
                Catch ex As Exception

                End Try
            End If
        End If
        config.AutoStart = activate
    End Sub
    Function check_runonstartup() As Boolean
        Dim startupkey As Microsoft.Win32.RegistryKey
        Dim currentkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim runkey As String
        ' Only a non-empty RenreNex value counts, and its path is not compared with this program's
        ' path. Any error gives False.
        check_runonstartup = False
        Try
            'get software in current_user\microsoft\windows\currentversion
            startupkey = currentkey.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            runkey = CType(startupkey.GetValue("RenreNex"), String)
            If runkey > "" Then
                check_runonstartup = True
            End If
        Catch ex As Exception

        End Try

    End Function
#End Region
#Region "file functions"
    ''' <summary>
    ''' Returns the whole text, read as UTF-8, or an empty string when the file is missing or cannot
    ''' be read.
    ''' </summary>
    Function read_file(ByVal filename As String) As String
        Dim reader As StreamReader
        read_file = ""
        If System.IO.File.Exists(filename) Then
            Try
                reader = File.OpenText(filename)
                read_file = reader.ReadToEnd
                reader.Close()
                reader = Nothing
            Catch ex As Exception
                If debugactive Then logger.write("unable to read " & filename)
            End Try
        Else
            If debugactive Then logger.write(filename & " does not exist")
        End If
    End Function
    ''' <summary>
    ''' StreamWriter replaces any existing file. True is returned only after the close has
    ''' succeeded.
    ''' </summary>
    Function writefile(ByVal filename As String, ByVal content As String) As Boolean
        Dim write As StreamWriter
        writefile = False
        Try
            write = New StreamWriter(filename)
            write.Write(content)
            write.Close()
            write = Nothing
            writefile = True
        Catch ex As Exception
            If debugactive Then logger.write("unable to write " & filename)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Paints a white canvas with the control square inset by half a circle, a half-size centre
    ''' square, a cross and a red dot placed from the camera's ptzHpos and ptzVpos. For example,
    ''' with 200 by 200 and circlesize 10: margin 5, control square (5,5,190,190), centre square
    ''' (53,53,95,95), and a dot whose x runs from 0 to 190 as ptzHpos goes from -100 to 100. Its y
    ''' runs from 190 to 0 as ptzVpos goes from -100 to 100, so a larger ptzVpos moves the dot up.
    ''' </summary>
    Sub DrawPTZRect(ByVal fvcxnr As Integer, ByVal g As Graphics, ByVal width As Integer, ByVal height As Integer, ByVal circlesize As Integer)
        'draw control rectangle
        'this feature was requested as that was the only way to precisely set control settings (according to them)
        Dim margin As Integer = CInt(circlesize / 2)
        Dim canvasrectangle As New Rectangle(0, 0, width, height)
        Dim controlrectangle As New Rectangle(margin, margin, width - circlesize, height - circlesize)
        Dim centerrectangle As New Rectangle(margin + CInt(controlrectangle.Width / 4), margin + CInt(controlrectangle.Height / 4), CInt(controlrectangle.Width / 2), CInt(controlrectangle.Height / 2))
        'define in client coordinates rectangle in which we will point
        'define control border as 10% of actual rectangle
        g.FillRectangle(Brushes.White, canvasrectangle)
        g.DrawRectangle(Pens.Black, controlrectangle)
        g.DrawRectangle(Pens.Gray, centerrectangle)
        g.DrawLine(Pens.Black, margin + 1, margin + CInt(controlrectangle.Height / 2), controlrectangle.Width + margin, margin + CInt(controlrectangle.Height / 2))
        g.DrawLine(Pens.Black, margin + CInt(controlrectangle.Width / 2), margin + 1, margin + CInt(controlrectangle.Width / 2), controlrectangle.Height + margin)
        Dim pointrectangle As New Rectangle(CInt(centerrectangle.Width + centerrectangle.Width * Str(fvcx(fvcxnr).ptzHpos) / 100), CInt(centerrectangle.Height - centerrectangle.Height * Str(fvcx(fvcxnr).ptzVpos) / 100), circlesize, circlesize)

        g.FillEllipse(Brushes.Red, pointrectangle)
        g.DrawEllipse(Pens.Red, pointrectangle)

        'can't dispose as it gives unvisible but we kept allocating so what we did not clean up
        canvasrectangle = Nothing
        controlrectangle = Nothing
        centerrectangle = Nothing
    End Sub
    ''' <summary>
    ''' Opens a web address or a folder with the system's handler. Mono starts no handler for
    ''' them and throws, so there xdg-open is asked.
    ''' </summary>
    Public Sub OpenUrlOrFolder(ByVal target As String)
        Try
            Process.Start(target)
        Catch ex As System.ComponentModel.Win32Exception
            ' Only a Win32Exception leads here. Quoting the target keeps a path with spaces as one
            ' argument.
            Process.Start("xdg-open", """" & target & """")
        End Try
    End Sub
    ''' <summary>
    ''' What a form's close validates on Windows: only the box with focus, as leaving it does. False
    ''' when that box refuses its value.
    ''' </summary>
    Public Function ValidateFocusedBox(ByVal form As ContainerControl) As Boolean
        Dim focused As Control = form.ActiveControl
        ' SelectNextControl with validation raises Validating on the focused box. A refusal
        ' cancels the move, so focus stays and the result is False. On success focus has moved to
        ' the next control. With no focus, or no other control to select, the result is True.
        Return focused Is Nothing OrElse Not form.SelectNextControl(focused, True, True, True, True) OrElse form.ActiveControl IsNot focused
    End Function
    ''' <summary>
    ''' When running as a service no box is shown: the prompt is logged when debugging and vbNo (7)
    ''' is returned.
    ''' </summary>
    Public Function myMsgBox(ByVal prompt As Object, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As Object = Nothing) As Integer
        If Not runsAsService Then
            ' Under Mono a box's message loop on a background thread takes the window events that
            ' the main window's thread waits for, and the windows freeze; so that thread shows it.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso FormMain IsNot Nothing AndAlso FormMain.IsHandleCreated AndAlso FormMain.InvokeRequired Then
                ' Invoke calls this function again on FormMain's thread and waits for its answer.
                ' There InvokeRequired is False, so the box is shown directly.
                Return CInt(FormMain.Invoke(New Func(Of Object, MsgBoxStyle, Object, Integer)(AddressOf myMsgBox), prompt, buttons, title))
            End If
            Return MsgBox(prompt, buttons, title)
        Else
            If debugactive Then logger.write("running as service, supressed MsgBox with prompt " & prompt.ToString)
            Return CInt(vbNo)
        End If
    End Function
End Module
End Namespace
