' Expands server-side-include style comment directives in an HTML page for the camera web server,
' and sends resized images. sendfilessi reads the whole file and repeatedly replaces the first
' directive it finds, rescanning after each replacement so that included text is expanded too, for
' at most 150 passes. It then replaces simple placeholders in one sweep using the helper functions
' below, which all read the shared camnr field and the fvcx camera array. Along the way it raises
' timemodified to the newest relevant configuration change, so the caller can tell how fresh the
' output is. sendsizedfile is separate: it loads an image, re-encodes it at a requested size and
' sends it.
Option Strict On
Imports System.net.sockets
Imports VIDEOCAPXLib
Imports System.text
Imports System.web


Namespace RenreNex
Partial Public Class ClientHandler

    ''' <summary>
    ''' Returns the expanded page text, or "" when the file cannot be read or any step of the
    ''' expansion throws. changed is set True whenever a directive or placeholder is handled
    ''' (nocache excepted), and timemodified returns the newest of the file's UTC write time and
    ''' each configuration change time that a used directive depends on.
    ''' </summary>
    Private Function sendfilessi(ByVal filename As String, ByRef changed As Boolean, ByRef timemodified As Date) As String
        ' Prefix lengths are used to cut out the argument between a prefix and the next " -->";
        ' for example, "<!--#include file" is 17 characters, so <!--#include file="a.html" -->
        ' yields the argument ="a.html".
        Dim putlen As Integer = "<!--#include file".Length
        Dim execlen As Integer = "<!--#include exec".Length
        Dim vsrvlen As Integer = "<!--#include vserver".Length
        Dim setcamlen As Integer = "<!--#set cam=".Length

        Dim index As Integer
        Dim fexec As Integer
        Dim fvserver As Integer
        Dim fsetcam As Integer
        Dim fblock As Integer
        Dim teksttozenden As String
        Dim vonden As Integer
        Dim bytestosend() As Byte
        Dim contentlen As Integer
        Dim dirstring As String
        Dim AspFile As String
        Dim b As Boolean
        ' Only used in the final report; the pass budget actually counted down is ssiinitial.
        Dim ssiincludecount As Integer = 150
        Dim almosttimemodified As Date
        Dim hasnocache As Integer
        Dim inputindex As Integer
        Dim quitrecursive As Boolean = True
        Dim ssirandom As Integer
        Dim ssiinitial As Integer
        Dim replaceblock As String
        Dim fframerate As Integer
        Dim framerate As String
        Dim localfile As Boolean
        Dim appsetting As frmvcx.localsavestruc
        Dim changebytes() As Byte
        Dim includeframeratescreen As Integer
        Dim tekst As String

        replaceblock = ""
        localfile = False
        ' localfile is True only for a camera slot 0..9 that holds an object, and it guards most
        ' of the fvcx(camnr) lookups below.
        If camnr > -1 And camnr < 10 Then
            If fvcx(camnr) IsNot Nothing Then localfile = True
        End If
        Try
            ' The whole file is read into memory, so every directive search below works on a
            ' single string.
            Dim asrf As New IO.StreamReader(filename)
            AspFile = asrf.ReadToEnd
            asrf.Close()
        Catch e As Exception
            If debugactive Then logger.write("error ssi read file:" & e.Message)
            Return ""
        End Try
        Dim file As New IO.FileInfo(filename)
        ' The page counts as changed when either the file or the global configuration changed,
        ' whichever is later.
        timemodified = file.LastWriteTimeUtc
        If timemodified < config.configchangedutc Then timemodified = config.configchangedutc
        ' Each position is the first occurrence of that directive, or -1 when it is absent.
        index = AspFile.IndexOf("<!--#include file")
        fexec = AspFile.IndexOf("<!--#include exec")
        fvserver = AspFile.IndexOf("<!--#include vserver")
        fframerate = AspFile.IndexOf("<!--#include framerate-")
        fblock = AspFile.IndexOf("<!--#include start ")
        fsetcam = AspFile.IndexOf("<!--#set cam=")

        If fsetcam > -1 Then
            Try  'includes camera in 
                Dim camin As Integer
                ' Parses the number between "<!--#set cam=" and the next " -->", so <!--#set cam=3
                ' --> sets camnr to 3 for the rest of this request; text that does not parse is
                ' ignored. Only the first occurrence is used, and the directive text stays in the
                ' output.
                camin = CType(AspFile.Substring(fsetcam + setcamlen, AspFile.IndexOf(" -->", fsetcam + setcamlen) - fsetcam - setcamlen), Integer)
                camnr = camin
            Catch ex As Exception
            End Try
        End If

        ' Despite its name, this variable holds the position of the tuner directive.
        includeframeratescreen = AspFile.IndexOf("<!--#include tuner -->")
        inputindex = AspFile.IndexOf("<!--#include videoinput -->")
        'support 150 includes
        ssiinitial = 150
        Try
            'recurisly resolve ssi for cgi
            Do While (index > -1 Or fexec > -1 Or fvserver > -1 Or fframerate > -1 Or includeframeratescreen > -1 Or fblock > -1 Or inputindex > -1) And ssiinitial > 0
                ssiinitial -= 1
                If fblock > -1 Then
                    changed = True
                    ' By default only the start marker itself is replaced, which keeps the block's
                    ' content.
                    vonden = AspFile.IndexOf(" -->", fblock) + " -->".Length
                    ' Finds the feature name whose exact start marker sits at fblock and decides
                    ' from b whether that feature is on.
                    For looper As Integer = comments.GetLowerBound(0) To comments.GetUpperBound(0)
                        Dim cstartno As String = "<!--#include start no " & comments(looper) & " -->"
                        Dim cendno As String = "<!--#include stop no " & comments(looper) & " -->"
                        Dim cstart As String = "<!--#include start " & comments(looper) & " -->"
                        Dim cend As String = "<!--#include stop " & comments(looper) & " -->"
                        ' chat depends only on global configuration, not on any camera.
                        If comments(looper) = "chat" Then
                            b = config.ChatEnabled
                        Else
                            b = False
                            Try
                                ' Camera features are only tested for a local camera; otherwise b
                                ' stays False. Each case also raises timemodified to that property
                                ' group's change time, so toggling the camera setting makes cached
                                ' pages stale. Any exception here counts as disabled.
                                If localfile Then  'camnr = 0..9 are for up to 10 cameras
                                    Select Case comments(looper)
                                        Case "tiltpan" 'enough to enable functionality
                                            b = fvcx(camnr).ptz_property.active
                                            If timemodified < fvcx(camnr).ptz_property.configchangedutc Then timemodified = fvcx(camnr).ptz_property.configchangedutc
                                        Case "zoom"
                                            b = (fvcx(camnr).cam_property.maxzoom <> fvcx(camnr).cam_property.minzoom)
                                            If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
                                        Case "tuner"
                                            b = (fvcx(camnr).cam_property.active And fvcx(camnr).cam_property.isTuner)
                                            If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
                                        Case "videoserver"
                                            b = (fvcx(camnr).cam_property.active And fvcx(camnr).vserver_property.active And Not fvcx(camnr).vserver_property.vsbroadcast)
                                            If fvcx(camnr).vserver_property.configchangedutc > timemodified Then timemodified = fvcx(camnr).vserver_property.configchangedutc
                                        Case "videoinput"
                                            b = (fvcx(camnr).cam_property.active And fvcx(camnr).cam_property.hasVideoInputs)
                                            If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
                                        Case "replay"
                                            b = ((fvcx(camnr).cam_property.active AndAlso fvcx(camnr).localsave_property.active AndAlso (fvcx(camnr).localsave_property.motion.motionreplaycount > 0)))
                                            If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
                                        Case "php"
                                            b = webphpsupport
                                        Case "cam"
                                            If (camnr = 99) Then
                                                b = config.PublicScreen
                                            Else
                                                b = fvcx(camnr).cam_property.active
                                                If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
                                            End If
                                    End Select
                                End If
                            Catch ex2 As Exception
                                b = False
                            End Try
                        End If

                        ' For a "start X" block that is active, only the start marker becomes
                        ' "<!-- X active -->" and the content stays; when inactive, everything
                        ' through the stop marker is removed. For example, <!--#include start zoom
                        ' -->ABC<!--#include stop zoom --> with equal min and max zoom becomes
                        ' "<!-- zoom not active -->".
                        If fblock = AspFile.IndexOf(cstart) Then
                            changed = True
                            If b Then
                                replaceblock = "<!-- " & comments(looper) & " active -->"
                            Else
                                replaceblock = "<!-- " & comments(looper) & " not active -->"
                                vonden = AspFile.IndexOf(cend, fblock) + cend.Length
                            End If
                            ' When the stop marker is missing, IndexOf gives -1 and vonden falls
                            ' at or before fblock, so nothing is replaced. The same block is then
                            ' found again on every later pass until the budget runs out.
                            If vonden <= fblock Then Exit For
                            AspFile = AspFile.Substring(0, fblock) & replaceblock & AspFile.Substring(vonden)
                            Exit For
                        ElseIf fblock = AspFile.IndexOf(cstartno) Then
                            changed = True
                            If Not b Then
                                replaceblock = "<!-- " & comments(looper) & " not active -->"
                            Else
                                replaceblock = "<!-- " & comments(looper) & " active -->"
                                vonden = AspFile.IndexOf(cendno, fblock) + cendno.Length
                            End If
                            If vonden <= fblock Then Exit For
                            AspFile = AspFile.Substring(0, fblock) & replaceblock & AspFile.Substring(vonden)
                            Exit For
                        End If
                    Next

                ElseIf index > -1 Then
                    changed = True
                    vonden = AspFile.IndexOf(" -->", index)
                    dirstring = AspFile.Substring(index + putlen, vonden - index - putlen)
                    ' get_ssi receives the raw argument text and the including file's name; the
                    ' whole directive, including " -->", is replaced by its result.
                    teksttozenden = AspFile.Substring(0, index) & get_ssi(dirstring, filename, timemodified) & AspFile.Substring(vonden + " -->".Length)
                    AspFile = teksttozenden
                ElseIf fvserver > -1 Then
                    changed = True
                    vonden = AspFile.IndexOf(" -->", fvserver)
                    ' The vserver directive is replaced by mmshref's output for the current
                    ' camera; any text after "vserver" is ignored.
                    teksttozenden = AspFile.Substring(0, fvserver) & mmshref(False, camnr, timemodified) & AspFile.Substring(vonden + " -->".Length)
                    AspFile = teksttozenden
                ElseIf fframerate > -1 Then
                    changed = True
                    vonden = AspFile.IndexOf(" -->", fframerate) + " -->".Length
                    Try
                        ' tekst is the complete directive, so only the three exact spellings below
                        ' are replaced; any other framerate suffix is left in place and found
                        ' again on the next pass.
                        tekst = AspFile.Substring(fframerate, vonden - fframerate)
                        ' screen and stored both give the motion replay frame rate; capture gives
                        ' the camera's framerates value.
                        If tekst = "<!--#include framerate-screen -->" Then
                            AspFile = AspFile.Substring(0, fframerate) & CType(fvcx(camnr).localsave_property.motion.motionreplayframerate, String) & AspFile.Substring(vonden)
                            If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
                        ElseIf tekst = "<!--#include framerate-capture -->" Then
                            AspFile = AspFile.Substring(0, fframerate) & CType(fvcx(camnr).cam_property.framerates, String) & AspFile.Substring(vonden)
                            If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
                        ElseIf tekst = "<!--#include framerate-stored -->" Then
                            AspFile = AspFile.Substring(0, fframerate) & CType(fvcx(camnr).localsave_property.motion.motionreplayframerate, String) & AspFile.Substring(vonden)
                            If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
                        End If
                    Catch ex As Exception
                        ' Any failure, such as no camera at camnr, replaces the directive with
                        ' "N/A" instead of aborting the page.
                        AspFile = AspFile.Substring(0, fframerate) & "N/A" & AspFile.Substring(vonden)
                    End Try
                ElseIf fexec > -1 Then
                    changed = True
                    vonden = AspFile.IndexOf(" -->", fexec)
                    dirstring = AspFile.Substring(fexec + execlen, vonden - fexec - execlen)
                    teksttozenden = AspFile.Substring(0, fexec) & get_exec(dirstring, filename) & AspFile.Substring(vonden + " -->".Length)
                    ' Command output can differ on every request, so the modification time is set
                    ' to now.
                    timemodified = (System.DateTime.Now.ToUniversalTime)
                    AspFile = teksttozenden
                ElseIf includeframeratescreen > -1 Then
                    changed = True
                    ' The tuner directive is removed entirely when camnr is outside 0..9, and is
                    ' otherwise replaced by TunerOptions.
                    vonden = includeframeratescreen + Len("<!--#include tuner -->")
                    If camnr > -1 And camnr < 10 And camnr < 99 Then
                        AspFile = AspFile.Substring(0, includeframeratescreen) & TunerOptions() & AspFile.Substring(vonden)
                    Else
                        AspFile = AspFile.Substring(0, includeframeratescreen) & AspFile.Substring(vonden)
                    End If
                ElseIf inputindex > -1 Then
                    changed = True
                    ' The same rule applies to the video input directive, which is replaced by
                    ' VideoInputOptions.
                    vonden = inputindex + Len("<!--#include videoinput -->")
                    If camnr > -1 And camnr < 10 Then
                        AspFile = AspFile.Substring(0, inputindex) & VideoInputOptions() & AspFile.Substring(vonden)
                    Else
                        AspFile = AspFile.Substring(0, inputindex) & AspFile.Substring(vonden)
                    End If
                End If

                ' Positions are recomputed because the replacement shifted the text and may have
                ' added new directives.
                index = AspFile.IndexOf("<!--#include file")
                fexec = AspFile.IndexOf("<!--#include exec")
                fvserver = AspFile.IndexOf("<!--#include vserver")
                fframerate = AspFile.IndexOf("<!--#include framerate-")
                includeframeratescreen = AspFile.IndexOf("<!--#include tuner -->")
                inputindex = AspFile.IndexOf("<!--#include videoinput -->")
                fblock = AspFile.IndexOf("<!--#include start ")
                If debugactive AndAlso fblock > -1 Then logger.write("found ssi " & Mid(AspFile, fblock + ("<!--#include start ").Length + 1, 10))
            Loop

            ' The placeholders from here on are replaced in one sweep each and are not rescanned,
            ' so directives inside their replacement text stay unexpanded.
            If AspFile.IndexOf("<!--#camarray -->") > -1 Then
                changed = True
                AspFile = AspFile.Replace("<!--#camarray -->", camArray)
                If localfile Then If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
            End If
            If AspFile.IndexOf("<!--#videoinputarray -->") > -1 Then
                changed = True
                AspFile = AspFile.Replace("<!--#videoinputarray -->", VideoInputArray)
                If localfile Then If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
            End If
            If AspFile.IndexOf("<!--#camnamearray -->") > -1 Then
                changed = True
                AspFile = AspFile.Replace("<!--#camnamearray -->", camNameArray)
                If localfile Then If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
            End If

            If AspFile.IndexOf("<!--#pdacams -->") > -1 Then
                changed = True
                AspFile = AspFile.Replace("<!--#pdacams -->", PdaCams)
                If localfile Then If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
            End If
            If AspFile.IndexOf("<!--#outputwidth -->") > -1 Then
                changed = True
                AspFile = AspFile.Replace("<!--#outputwidth -->", camOutPutWidth)
                If localfile Then If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
            End If

            If AspFile.IndexOf("<!--#outputheight -->") > -1 Then
                changed = True
                AspFile = AspFile.Replace("<!--#outputheight -->", camOutPutHeight)
                If localfile Then If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
            End If
            If AspFile.IndexOf("<!--#currentcam -->") > -1 Then
                changed = True
                AspFile = AspFile.Replace("<!--#currentcam -->", currentcam)
            End If
            ' camnr 99 gives "Screen", -1 gives "None", a local camera gives its name, and any
            ' other value gives an empty name.
            If AspFile.IndexOf("<!--#camname -->") > -1 Then 'camname is not central because also used Ajax
                changed = True
                Dim camnametext As String = ""
                Select Case camnr
                    Case 99
                        camnametext = "Screen"
                    Case -1
                        camnametext = "None"
                    Case Else
                        If localfile Then camnametext = fvcx(camnr).camName()
                End Select
                AspFile = AspFile.Replace("<!--#camname -->", camnametext)
                If localfile Then If timemodified < fvcx(camnr).cam_property.configchangedutc Then timemodified = fvcx(camnr).cam_property.configchangedutc
            End If
            If AspFile.IndexOf("<!--#servername -->") > -1 Then
                changed = True
                AspFile = AspFile.Replace("<!--#servername -->", config.WebCamName)
                If localfile Then
                    If timemodified < config.configchangedutc Then timemodified = config.configchangedutc
                End If
            End If
            ' nocache only sets the instance flag thisnocache and removes the marker; it does not
            ' set changed.
            If AspFile.IndexOf("<!--#nocache -->") > -1 Then
                thisnocache = True
                AspFile = AspFile.Replace("<!--#nocache -->", "")
            End If

            ' Without a local camera the marker is left in the text, although changed is still
            ' set.
            If AspFile.IndexOf("<!--#capturefolder -->") > -1 Then
                changed = True
                If localfile Then
                    AspFile = AspFile.Replace("<!--#capturefolder -->", fvcx(camnr).localsave_property.LocalSaveDir)
                End If
            End If


            ' Replace swaps every occurrence at once, so this loop normally runs a single time.
            ' Str puts a leading space before positive numbers, so a TickCount of 123456789 gives
            ' " 123456789" and Right keeps "456789". The page then counts as modified now.
            Do While AspFile.IndexOf("<!--#random -->") > -1
                AspFile = AspFile.Replace("<!--#random -->", Right(Str(Environment.TickCount), 6))
                timemodified = (System.DateTime.Now.ToUniversalTime)
            Loop


        Catch ex As Exception
            If debugactive Then logger.write("ssi include error: " & ex.Message & vbCrLf & ex.StackTrace)
            Return ""
        End Try

        ' An exhausted budget appends a red fixed-position error note. Otherwise the number of
        ' passes used is appended as an HTML comment, for example "<!-- SSI:3 includes replaced
        ' -->" after three passes, including passes that replaced nothing.
        If ssiinitial = 0 Then
            AspFile = AspFile & "<div style=""position: fixed; top: 5px; left: 5px; color:#f00; font-size: large;"" > ssi error: too many includes max " & Str(ssiincludecount) & " </div>" & vbCrLf
        ElseIf ssiinitial <> ssiincludecount Then
            AspFile = AspFile & "<!-- SSI:" & ssiincludecount - ssiinitial & " includes replaced -->"
        End If
        Return AspFile
    End Function
    ''' <summary>
    ''' Takes the part before "x" in the camera's output size, so "640x480" gives "640". camnr 99
    ''' uses the primary screen's working-area width, and any other case gives "320".
    ''' </summary>
    Private Function camOutPutWidth() As String
        Dim outputsize As String = "320"
        Dim x As Screen
        If camnr > -1 And camnr < 10 Then
            If fvcx(camnr) IsNot Nothing Then
                outputsize = CType(fvcx(camnr).cam_property.outputsize, String).Substring(0, fvcx(camnr).cam_property.outputsize.IndexOf("x"))
            End If
        ElseIf camnr = 99 Then
            x = Screen.PrimaryScreen
            outputsize = Trim(CType(x.WorkingArea.Width, String))
        End If
        Return outputsize
    End Function
    ''' <summary>
    ''' Mirrors camOutPutWidth, taking the part after "x" ("640x480" gives "480"), the screen height
    ''' for camnr 99, or "240" by default.
    ''' </summary>
    Private Function camOutPutHeight() As String
        Dim outputsize As String = "240"
        Dim x As Screen
        If camnr > -1 And camnr < 10 Then
            If fvcx(camnr) IsNot Nothing Then
                outputsize = CType(fvcx(camnr).cam_property.outputsize, String).Substring(fvcx(camnr).cam_property.outputsize.IndexOf("x") + 1)
            End If
        ElseIf camnr = 99 Then
            x = Screen.PrimaryScreen
            outputsize = Trim(CType(x.WorkingArea.Height, String))
        End If
        Return outputsize
    End Function
    ''' <summary>
    ''' Builds JavaScript assignments with a dense index over slots 0 through 10 whose camera or PTZ
    ''' is active; with slots 0 and 2 active it emits camArray[0] = "0"; and camArray[1] = "2";,
    ''' then "99" when the public screen is enabled.
    ''' </summary>
    Private Function camArray() As String
        Dim d, da, c As Integer
        Dim teller As Integer
        Dim camline As String
        camline = ""
        teller = 0
        c = 0
        Do While c <= 10
            If Not (fvcx(c) Is Nothing) Then
                If fvcx(c).cam_property.active Or fvcx(c).ptz_property.active Then
                    camline = camline & "camArray[" & Trim(Str(teller)) & "] = """ & Trim(Str(c)) & """;" & vbCrLf
                    teller += 1
                End If
            End If
            c += 1
        Loop
        If config.PublicScreen Then
            camline = camline & "camArray[" & Trim(Str(teller)) & "] = ""99"";" & vbCrLf
        End If
        Return camline
    End Function
    ''' <summary>
    ''' Returns "" for a camnr outside the array or an inactive camera. Each input with a non-empty
    ''' name gets a name entry and a number entry under the same index, so indices skip the empty
    ''' names; the current camera number and its current input index follow.
    ''' </summary>
    Private Function VideoInputArray() As String
        Dim teller As Integer
        Dim camlineinputname As String
        camlineinputname = ""

        If camnr < 0 OrElse camnr >= fvcx.GetLength(0) Then Return camlineinputname
        If fvcx(camnr) Is Nothing OrElse (Not fvcx(camnr).cam_property.active) Then Return camlineinputname

        For teller = 0 To fvcx(camnr).VideoInputsText.GetLength(0) - 1
            If fvcx(camnr).VideoInputsText(teller) > "" Then
                camlineinputname = camlineinputname & "videoinputsArray[" & Trim(Str(teller)) & "] = """ & fvcx(camnr).VideoInputsText(teller) & """;" & vbCrLf
                camlineinputname = camlineinputname & "videoinputsnumArray[" & Trim(Str(teller)) & "] = """ & Trim(Str(fvcx(camnr).videoinputs(teller))) & """;" & vbCrLf
            End If
        Next
        camlineinputname = camlineinputname & "camnr = " & Trim(Str(camnr)) & ";" & vbCrLf
        camlineinputname = camlineinputname & "currentinput = " & Trim(Str(fvcx(camnr).vcx.VideoInputIndex)) & ";" & vbCrLf

        Return camlineinputname
    End Function
    ''' <summary>
    ''' Uses the same filter and order as camArray, so camNameArray[i] names the camera listed in
    ''' camArray[i], with "Screen" matching "99".
    ''' </summary>
    Private Function camNameArray() As String
        Dim d, da, c As Integer
        Dim teller As Integer
        Dim camline As String
        camline = ""
        teller = 0
        c = 0
        Do While c <= 10
            If Not (fvcx(c) Is Nothing) Then
                If fvcx(c).cam_property.active Or fvcx(c).ptz_property.active Then
                    camline = camline & "camNameArray[" & Trim(Str(teller)) & "] = """ & fvcx(c).camName & """;" & vbCrLf
                    teller += 1
                End If
            End If
            c += 1
        Loop

        If config.PublicScreen Then
            camline = camline & "camNameArray[" & Trim(Str(teller)) & "] = ""Screen"";" & vbCrLf
        End If

        Return camline
    End Function

    ''' <summary>
    ''' Builds plain links for small screens. Only cam_property.active is tested, and the cam= value
    ''' is the dense link count rather than the slot number, so it matches camArray only when no
    ''' camera is PTZ-only; spaces in names become &amp;nbsp; so names do not wrap.
    ''' </summary>
    Private Function PdaCams() As String
        Dim d, da, c As Integer
        Dim teller As Integer
        Dim camline As String
        camline = ""
        teller = 0
        c = 0
        Do While c <= 10
            If Not (fvcx(c) Is Nothing) Then
                If fvcx(c).cam_property.active Then
                    camline = camline & "<a href=""cam.html?cam=" & Trim(Str(teller)) & """>" & fvcx(c).camName.Replace(" ", "&nbsp;") & "</a>" & vbCrLf
                    teller += 1
                End If
            End If
            c += 1
        Loop

        If config.PublicScreen Then
            camline &= "<a href=""cam.html?cam=99"">Screen</a>" & vbCrLf
        End If
        Return camline
    End Function
    ''' <summary>
    ''' The zero-size iframe named tuner is the target of the channel links, so clicking up or down
    ''' sends "/channel=++A" or "/channel=--A" without leaving the page. Non-tuner cameras get "".
    ''' </summary>
    Private Function TunerOptions() As String
        Dim tunerstring As String
        If (camnr <= 10 AndAlso fvcx(camnr) IsNot Nothing) AndAlso fvcx(camnr).cam_property.isTuner Then
            tunerstring = "<iframe src="""" height=""0"" width=""0"" name=""tuner"" frameborder=""0""></iframe>"
            tunerstring = tunerstring & "TV Channel <a href=""/channel=++A"" target=""tuner""><img src=""/img/up.gif"" border=""0""></a>"
            tunerstring = tunerstring & "<a href=""/channel=--A"" target=""tuner""><img src=""/img/down.gif"" border=""0""></a>"
        Else
            tunerstring = ""
        End If
        Return tunerstring
    End Function
    ''' <summary>
    ''' The up link appears only below the last input and the down link only above input 0; with
    ''' three inputs at index 0 only up is shown, and at index 2 only down. The current input's name
    ''' follows the links.
    ''' </summary>
    Private Function VideoInputOptions() As String
        Dim inputstring As String
        Dim inputindex As Integer
        If fvcx(camnr) IsNot Nothing AndAlso fvcx(camnr).cam_property.hasVideoInputs Then
            inputindex = fvcx(camnr).vcx.VideoInputIndex
            If camnr <= 10 AndAlso fvcx(camnr) IsNot Nothing Then

                If fvcx(camnr).cam_property.hasVideoInputs Then
                    inputstring = "<iframe src="""" height=""0"" width=""0"" name=""videoinput"" frameborder=""0""></iframe>"
                    If inputindex < fvcx(camnr).vcx.GetVideoInputCount - 1 Then
                        inputstring &= "Video Input Channel <a href=""/videoinput=+"" target=""videoinput""><img src=""/img/up.gif"" border=""0""></a>"
                    End If
                    If inputindex > 0 Then
                        inputstring &= "<a href=""/videoinput=-"" target=""videoinput""><img src=""/img/down.gif"" border=""0""></a>"
                    End If
                    inputstring &= " " & fvcx(camnr).vcx.GetVideoInputName(inputindex)
                Else
                    inputstring = ""
                End If
            Else
                inputstring = ""
            End If
        Else
            inputstring = ""
        End If
        Return inputstring
    End Function

    ''' <summary>
    ''' Loads the image file, re-encodes it through clsPicture at w by h, and sends it, preceded by
    ''' a header carrying the byte length and thentime when header is True. Returns False on any
    ''' failure.
    ''' </summary>
    Private Function sendsizedfile(ByVal filename As String, ByVal header As Boolean, ByVal close As Boolean, ByVal w As Integer, ByVal h As Integer, Optional ByVal thentime As String = "") As Boolean
        Dim b As Boolean
        b = True
        Dim bytestosend() As Byte
        Dim img As Image
        Dim p As clsPicture
        Dim qual As Integer

        Try
            img = Image.FromFile(filename)
            p = New clsPicture(camnr)  'send the file
            Try
                ' Quality comes from the camera's videoquality setting; camnr 10 or above, an
                ' empty slot, or a negative camnr (whose index throws and is caught) all fall back
                ' to 50.
                If (camnr < 10) AndAlso fvcx(camnr) IsNot Nothing Then
                    qual = fvcx(camnr).cam_property.videoquality
                Else
                    qual = 50
                End If
            Catch ex As Exception
                qual = 50
            End Try
            p.setimage(img, qual)
            bytestosend = p.getbytes(w, h)
            If header Then SendHeader(bytestosend.Length, "", thentime)
            Send(bytestosend)
            bytestosend = Nothing
        Catch ex As Exception
            If debugactive Then logger.write("ws sendfile Error " & filename & " " & ex.Message)
            b = False
        Finally
            ' img stays Nothing when FromFile failed, hence the check before Dispose.
            If img IsNot Nothing Then img.Dispose()
        End Try
        ' close sets client_status to 5 whether or not the send succeeded.
        If close Then
            client_status = 5
        End If
        Return b
    End Function


End Class
End Namespace
