' Handles the camera-related requests of a client connection: choosing a video input or TV
' channel, switching resolution, starting, stopping or reporting recording, queuing pan-tilt-zoom
' moves and reporting position, plus small HTML form builders and a chat-name helper. Each handler
' reads the request text, acts on the camera entry globals.fvcx(camnr) and leaves its reply in the
' shared contents field, with handle_getpos also setting mimetype. Moves and zooms are not carried
' out here; they are handed to ptzEnqueue. The input, tuner and record handlers keep a Static busy
' flag, so a call that arrives while the flag is set gets a "busy" reply instead of acting.
Imports System.Text.RegularExpressions
Imports System.Net.Sockets


Namespace RenreNex
    Partial Public Class ClientHandler

        Private Const inactive As Integer = 0


        ''' <summary>
        ''' Builds an HTML select list whose first option is the default value, marked selected,
        ''' followed by fixed options from 5 to 100 in steps of 5, each labelled with the unit. The
        ''' default is not removed from the fixed range, so it can appear twice.
        ''' </summary>
        Public Function createselectstring(ByVal name As String, ByVal def As Integer, ByVal unit As String) As String
            Dim sb As New System.Text.StringBuilder
            Dim i As Integer
            sb.Append("<select name=" & """" & name & """" & ">")
            ' Str puts a leading space before positive numbers, so Trim is needed to keep the
            ' option value and label free of that space.
            sb.Append("<option value=" & """" & Trim(Str(def)) & """" & " selected" & ">" & Trim(Str(def)) & unit & vbCrLf)
            ' With def = 25 and unit "%", the list is "25%" (selected), then 5%, 10%, …, 100%,
            ' which is 20 fixed options after the default.
            i = 5
            While i <= 100
                sb.Append("<option value=" & """" & Trim(Str(i)) & """" & ">" & Trim(Str(i)) & unit & vbCrLf)
                i += 5
            End While
            sb.Append("</select>")
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Returns two radio inputs sharing one name, with values "on" and "off"; the one that
        ''' matches value carries the checked attribute, so the browser submits name=on or name=off.
        ''' </summary>
        Public Function createcheckbox(ByVal name As String, ByVal value As Boolean) As String
            If value Then
                Return "<input type=" & """radio""" & " name=" & """" & name & """" & " value=" & """" & "on" & """" & " checked> on" & "<input type=" & """radio""" & " name=" & """" & name & """" & " value=" & """" & "off" & """" & " > off"
            Else
                Return "<input type=" & """radio""" & " name=" & """" & name & """" & " value=" & """" & "on" & """" & " > on" & "<input type=" & """radio""" & " name=" & """" & name & """" & " value=" & """" & "off" & """" & " checked> off"
            End If
        End Function

        ''' <summary>
        ''' Changes the capture device's video input from a request whose text after the first "="
        ''' is "+", "-" or an input number, then writes a confirmation or failure message to
        ''' contents and logs the result.
        ''' </summary>
        Private Sub handle_videoinput(ByVal req As String)
            ' Static, so the flag keeps its value between calls; it is set on entry and cleared on
            ' every path that leaves, which makes an overlapping call answer "Busy" instead of
            ' switching inputs twice.
            Static inhandlevideoinput As Boolean
            Dim videoinputcount As Integer = 100

            Dim trythis As Integer = 0
            If Not inhandlevideoinput Then
                inhandlevideoinput = True
                ' A device without multiple inputs ends the call here; the busy flag has to be
                ' cleared before Exit Sub, or every later call would get the busy reply.
                With globals.fvcx(camnr).cam_property
                    If Not .hasVideoInputs Then
                        contents = "Device " & globals.fvcx(camnr).cam_property.camdevice & " does not have multiple inputs"
                        inhandlevideoinput = False
                        Exit Sub
                    End If
                End With
                Dim newinput As Integer = globals.fvcx(camnr).vcx.VideoInputIndex
                Dim valpos As Integer
                ' IndexOf returns -1 when there is no "=", so valpos becomes 0 and the whole
                ' request is read as the value.
                valpos = req.IndexOf("=") + 1
                Try
                    ' When maxvideoinput is below 20, stepping moves through the videoinputs list
                    ' rather than adding 1 to the index, so gaps in the input numbering are
                    ' skipped.
                    If globals.fvcx(camnr).maxvideoinput < 20 Then
                        'ok so we're dealing with a tuner
                        'process a tuning up down
                        'find channel in array
                        Dim index As New Integer
                        index = 0
                        ' Finds the position of the current input in videoinputs; if it is not
                        ' found, index stays 0 and stepping starts from the beginning of the list.
                        For i As Integer = 0 To UBound(globals.fvcx(camnr).videoinputs) - 1
                            If globals.fvcx(camnr).videoinputs(i) = newinput Then
                                index = i
                                Exit For
                            End If
                        Next
                        ' Steps wrap around: with videoinputs {0, 2, 3} and current input 3 (the
                        ' maximum), "+" goes to minvideoinput; with current input 2 at index 1,
                        ' "+" picks videoinputs(2) = 3.
                        If req.Substring(valpos, 1) = "+" Then
                            If newinput = globals.fvcx(camnr).maxvideoinput Then
                                newinput = globals.fvcx(camnr).minvideoinput
                            Else
                                newinput = globals.fvcx(camnr).videoinputs(index + 1)
                            End If
                        ElseIf req.Substring(valpos, 1) = "-" Then
                            If newinput = globals.fvcx(camnr).minvideoinput Then
                                newinput = globals.fvcx(camnr).maxvideoinput
                            Else
                                newinput = globals.fvcx(camnr).videoinputs(index - 1)
                            End If
                        Else
                            ' Any other value is converted implicitly from the text after "=" to
                            ' Integer; text that does not convert throws, the Catch below takes
                            ' it, and newinput keeps the value it had before.
                            newinput = req.Substring(valpos)
                        End If
                        globals.fvcx(camnr).vcx.VideoInputIndex = newinput
                    Else
                        ' For larger input ranges the index is simply moved by one with no
                        ' wraparound, and a number is applied directly.
                        If req.Substring(valpos, 1) = "+" Then
                            newinput = newinput + 1
                        ElseIf req.Substring(valpos, 1) = "-" Then
                            newinput = newinput - 1
                        Else
                            newinput = req.Substring(valpos)
                        End If
                        globals.fvcx(camnr).vcx.VideoInputIndex = newinput
                    End If
                Catch ex As Exception
                    ' Errors while setting the input are logged only in debug mode and are not
                    ' shown to the client; the reply below is still built from newinput.
                    If debugactive Then
                        logger.write("error changing videoinput: " & ex.Message)
                    End If
                End Try
                ' The reply names the input by finding newinput in videoinputs and taking the text
                ' at the same position in VideoInputsText; if no entry matches, contents keeps its
                ' earlier value.
                If newinput >= 0 Then
                    For i As Integer = 0 To globals.fvcx(camnr).VideoInputsText.GetLength(0) - 1
                        If globals.fvcx(camnr).videoinputs(i) = newinput Then
                            contents = "Set Video Input to " & globals.fvcx(camnr).VideoInputsText(i)
                            ' The embedded script sends the browser back one page, so the user
                            ' returns to the page that issued the change.
                            contents &= "<script type=" & """text/javascript""" & "><!-- " & vbCrLf & "history.go(-1);" & vbCrLf & "//--></script>"
                        End If
                    Next
                Else
                    contents = "videoinput change failed"
                End If
                ' The flag is cleared before LogEntry is raised, so an event handler can already
                ' start another input change.
                inhandlevideoinput = False
                RaiseEvent LogEntry(address & " changed video input to " & Trim(Str(newinput)))
            Else
                contents = "Busy changing videoinput already"
            End If
        End Sub

        ''' <summary>
        ''' Changes the TV tuner channel from the text after "=": "+" or "-" steps, a number sets
        ''' the channel, "++" or "--" seeks for a signal, and any "A" in the value also triggers
        ''' AutoTune on the chosen channel.
        ''' </summary>
        Private Sub handle_tuner(ByVal req As String)
            Static inhandletuner As Boolean
            Dim trythis As Integer = -1

            Dim channelcount As Integer = 100
            Dim seekstep As Integer = 0

            If Not inhandletuner Then
                inhandletuner = True
                ' The code treats the return of SetTunerChannel(-1) as the current channel and
                ' uses it as a read; a negative result is taken to mean the device is not a tuner.
                Dim oldchannel As Integer = globals.fvcx(camnr).vcx.SetTunerChannel(-1)
                Dim newchannel As Integer
                If oldchannel < 0 Then
                    contents = "Device " & globals.fvcx(camnr).cam_property.camdevice & " is not a TV Tuner"
                    inhandletuner = False
                    Exit Sub
                End If
                newchannel = oldchannel
                Dim valpos As Integer
                valpos = req.IndexOf("=") + 1
                Try
                    If globals.fvcx(camnr).havechannels Then
                        'ok so we're dealing with a tuner
                        'process a tuning up down
                        'find channel in array
                        Dim index As New Integer
                        index = 0
                        ' Finds where the current channel sits in the channels list; if it is
                        ' absent, index stays 0.
                        For i As Integer = 0 To UBound(globals.fvcx(camnr).channels) - 1
                            If globals.fvcx(camnr).channels(i) = newchannel Then
                                index = i
                                Exit For
                            End If
                        Next
                        ' Any failure while picking the next channel, such as stepping past the
                        ' list bounds or a value that does not convert, falls back to minchannel
                        ' instead of aborting the change.
                        Try
                            If req.Substring(valpos, 1) = "+" Then
                                If oldchannel = globals.fvcx(camnr).maxchannel Then
                                    newchannel = globals.fvcx(camnr).minchannel
                                Else
                                    newchannel = globals.fvcx(camnr).channels(index + 1)
                                End If
                            ElseIf req.Substring(valpos, 1) = "-" Then
                                If newchannel = globals.fvcx(camnr).minchannel Then
                                    newchannel = globals.fvcx(camnr).maxchannel
                                Else
                                    newchannel = globals.fvcx(camnr).channels(index - 1)
                                End If
                            Else
                                newchannel = req.Substring(valpos)
                            End If
                        Catch
                            newchannel = globals.fvcx(camnr).minchannel
                        End Try
                        globals.fvcx(camnr).vcx.SetTunerChannel(newchannel)
                        ' The channel is read back after setting it; trythis is what the reply
                        ' reports, so the client sees the channel the device accepted, not the one
                        ' requested.
                        trythis = globals.fvcx(camnr).vcx.SetTunerChannel(-1)
                        If req.Substring(valpos).IndexOf("A") > -1 Then
                            globals.fvcx(camnr).vcx.AutoTune(newchannel)
                        End If
                    Else
                        ' Without a channel list, "+" and "-" move the channel number by one and a
                        ' number is applied as given, with no wraparound.
                        If req.Substring(valpos, 1) = "+" Then
                            newchannel = newchannel + 1
                        ElseIf req.Substring(valpos, 1) = "-" Then
                            newchannel = newchannel - 1
                        Else
                            newchannel = req.Substring(valpos)
                        End If
                        globals.fvcx(camnr).vcx.SetTunerChannel(newchannel)
                        trythis = globals.fvcx(camnr).vcx.SetTunerChannel(-1)

                        ' Two "+" or two "-" after "=" turn on seeking; by then the first step has
                        ' already been applied by the single-character check above.
                        If req.Substring(valpos, 2) = "++" Then
                            seekstep = 1
                        ElseIf req.Substring(valpos, 2) = "--" Then
                            seekstep = -1
                        End If
                        ' seekstep is an Integer used as a condition, so any non-zero step
                        ' counts as True.
                        If seekstep Then
                            ' Seeking keeps stepping while GetTunerSignal is not 1, for at most
                            ' 100 extra steps; for example, from channel 5 with "++", channel 6 is
                            ' set first, then 7, 8 and so on until a signal is found or the count
                            ' runs out.
                            While (globals.fvcx(camnr).vcx.GetTunerSignal <> 1 AndAlso channelcount > 0)
                                newchannel = newchannel + seekstep
                                channelcount = channelcount - 1
                                globals.fvcx(camnr).vcx.SetTunerChannel(newchannel)
                                trythis = globals.fvcx(camnr).vcx.SetTunerChannel(-1)
                                ' If the readback differs from the requested channel, the device
                                ' did not take the step, so seeking stops; a negative readback
                                ' also puts a warning in the server log.
                                If newchannel <> trythis Then
                                    If trythis < 0 Then
                                        utils.WarningServerLog = "Setting Channel on " & globals.fvcx(camnr).camName & " failed"
                                    End If
                                    channelcount = 0
                                End If
                            End While

                            ' When seeking ends without a signal, the tuner goes back to the
                            ' channel it had before the request; AutoTune runs only when a signal
                            ' was found.
                            If globals.fvcx(camnr).vcx.GetTunerSignal <> 1 Then
                                globals.fvcx(camnr).vcx.SetTunerChannel(oldchannel)
                            ElseIf req.Substring(valpos).IndexOf("A") > -1 Then
                                globals.fvcx(camnr).vcx.AutoTune(newchannel)
                            End If
                        End If
                    End If

                Catch ex As Exception
                    If globals.debugactive Then
                        logger.write("error changing TV channel: " & ex.Message)
                    End If
                End Try

                ' trythis starts at -1 and is only updated by a readback, so an exception before
                ' the first readback gives the "failed" reply.
                If trythis >= 0 Then
                    contents = "Set TV channel to " & Str(trythis)
                Else
                    contents = "Channel change failed"
                End If
                inhandletuner = False
                RaiseEvent LogEntry(address & " changed channel to " & Trim(Str(trythis)))
            Else
                contents = "Busy changing channel already"
            End If
        End Sub

        ''' <summary>
        ''' Forwards params to the camera's switch call and returns its text, but only when the
        ''' camera is active and high resolution is enabled; any exception is logged only in debug
        ''' mode.
        ''' </summary>
        Private Sub handle_switch()
            Try
                If globals.fvcx(camnr).cam_property.active Then
                    If globals.fvcx(camnr).cam_property.enablehighres Then
                        contents = globals.fvcx(camnr).switch(params)
                    Else
                        contents = "Resolution Switching is not enabled"
                    End If
                Else
                    contents = "Cam is not active"
                End If
                ' LogEntry is raised even when the switch was refused because the camera is
                ' inactive or switching is disabled.
                RaiseEvent LogEntry(address & " resolution changed")
            Catch ex As Exception
                If debugactive Then
                    logger.write("error in handle_switch: " & ex.Message)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Runs a recording command taken from the part of the request after the first "-":
        ''' "status" reports mode and state, "start" and "stop" change the recording state; the
        ''' reply is an HTML page headed by the camera name, project info and time.
        ''' </summary>
        Private Sub handle_record(ByVal req As String)
            Static inhandlerecord As Boolean
            Dim resp As String = ""
            If Not inhandlerecord Then
                inhandlerecord = True
                resp = "<center><h1>" & globals.fvcx(camnr).camName & "</h1> " & globals.config.Projectinfo & " " & TimeString & "<p>"
                ' The settings are changed through this local variable, and each change is then
                ' assigned back to videosave_property so the camera entry holds the new state.
                Dim recordsettings As frmvcx.videosavestruc = globals.fvcx(camnr).videosave_property
                With recordsettings
                    Dim sp() As Char = {"-"c}
                    Dim pram(1) As String
                    ' A request such as "record-start" splits into {"record", "start"}, and the
                    ' second part picks the command, compared in lower case.
                    pram = req.Split(sp)
                    Select Case pram(1).ToLower
                        Case "status"
                            resp &= "<h2>Video Recording Status</h2>"
                            resp &= "Mode: " & globals.fvcx(camnr).videosave_property.svrecordtype & "<br>" & vbCrLf
                            resp &= "Recording is "
                            If globals.fvcx(camnr).videosave_property.svactive Then
                                resp &= "on"
                            Else
                                resp &= "off"
                            End If
                        Case "start"
                            ' Recording is refused while the camera's video server is active, and
                            ' the reply links to the server admin page instead.
                            If Not .active Then
                                If globals.fvcx(camnr).vserver_property.active Then
                                    resp &= "Can't start video recording<br>" & "because Video Server is active<br>" & "&nbsp;<br>" & "<a href=""/server-admin"">Server Admin</a>"
                                Else
                                    .active = True
                                    ' The property is written back before svrecordtype is read for
                                    ' the reply.
                                    globals.fvcx(camnr).videosave_property = recordsettings
                                    resp &= "Started " & globals.fvcx(camnr).videosave_property.svrecordtype & " recording"
                                End If
                            Else
                                resp &= globals.fvcx(camnr).videosave_property.svrecordtype & " recording is active already"
                            End If
                        Case "stop"
                            If .active Then
                                .active = False
                                globals.fvcx(camnr).videosave_property = recordsettings
                                resp &= "Stopped " & globals.fvcx(camnr).videosave_property.svrecordtype & " recording"
                            Else
                                resp &= globals.fvcx(camnr).videosave_property.svrecordtype & " recording is not active"
                            End If
                    End Select
                    ' Any command other than status, start or stop still gets the header and this
                    ' Back link, with no action taken.
                    resp &= "<p><a href=""javascript:history.go(-1)"">Back</a></b></center>"
                    contents = resp
                    inhandlerecord = False
                End With
            Else
                contents = "still Busy with last record command"
            End If
            ' The raw request is logged on every call, including when the handler was busy.
            RaiseEvent LogEntry(address & " " & req)
        End Sub

        ''' <summary>
        ''' Queues camera moves parsed from the request, refusing when PTZ is disabled or when the
        ''' queue is already long, and processes every move found in the request one after another.
        ''' </summary>
        Private Sub handle_move()
            Dim newmove As New mover.movestruc
            Dim myrequest As String = orequest
            If Not globals.fvcx(camnr).ptz_property.active Then
                contents = "moving is not enabled"
                Exit Sub
            End If
            ' The queue length times stepdelay estimates the pending work; for example, 301 queued
            ' moves with a stepdelay of 100 give 30100, which is over 30000, so the new move is
            ' ignored.
            If (globals.fvcx(camnr).ptzqueuecount() * globals.stepdelay) > 30000 Then
                contents = "<h1>Too many moves</h1>" & vbCrLf & "There are moves in the queue. Your move has been ignored"
                Exit Sub
            End If
            contents = "<h1>RenreNex Cam moving</h1>processing move "
            If debugactive Then
                logger.write("handle_move")
            End If
            ' has_move sets requestmoves, currentmove and movevalue; the loop ends only when
            ' requestmoves becomes False.
            Do While requestmoves = True
                ' For currentmove "left" and movevalue "5", thismove is "left-5" and, on camera 2,
                ' thismovex is "left2-5"; both forms are removed from the request after handling.
                Dim thismove As String = currentmove & "-" & movevalue
                Dim thismovex As String = currentmove & Trim(Str(camnr)) & "-" & movevalue
                If currentmove = "home" Then
                    newmove.move = currentmove
                    globals.fvcx(camnr).ptzEnqueue(newmove)
                    If debugactive Then
                        logger.write("move " & currentmove)
                    End If
                ElseIf currentmove = "pos" Then
                    newmove.move = thismove
                    globals.fvcx(camnr).ptzEnqueue(newmove)
                    If debugactive Then
                        logger.write("move " & thismove)
                    End If
                ElseIf currentmove = "zoom" Then
                    ' Zoom requests are handed to handle_zoom with the remaining request text,
                    ' which parses its own camera number and amount.
                    handle_zoom(myrequest)
                Else
                    If debugactive Then
                        logger.write("relative " & thismove)
                    End If
                    ' Relative moves go through MoveCam, whose reply replaces contents.
                    contents = MoveCam(thismove)
                End If
                ' Removing the handled text is what lets has_move find the next move; if the text
                ' were left in, the same move would be found again and the loop would not end.
                myrequest = myrequest.Replace(thismove, "")  'remove all parts of request
                myrequest = myrequest.Replace(thismovex, "")  'remove all parts of request
                has_move(myrequest)
            Loop
        End Sub

        ''' <summary>
        ''' Sets a camera's zoom from a request matched by zoomreg: group 1 is an optional camera
        ''' number, group 2 an optional direction and group 3 the amount; a direction makes the
        ''' amount relative to the current zoom.
        ''' </summary>
        Private Sub handle_zoom(ByVal req As String)
            Dim camno As Integer
            Dim direction As String
            Dim mzoom As Double
            contents = "<h1>RenreNex</h1>processing zoom<br>"
            If debugactive Then
                logger.write("handle_zoom")
            End If
            'extract cam no etc

            match = zoomreg.Match(req)
            If match.Success Then
                ' A non-empty first group names the camera; otherwise the request applies to the
                ' current camera.
                If match.Groups.Item(1).Value > "" Then
                    camno = CInt(match.Groups.Item(1).Value)
                Else
                    camno = camnr
                End If
                direction = match.Groups.Item(2).Value
                mzoom = Val(match.Groups.Item(3).Value)
                ' Camera numbers outside 0 to 10, or a slot with no camera, end the call with only
                ' the heading in contents.
                If camno <= 10 AndAlso camno >= 0 Then
                    If Not globals.fvcx(camno) Is Nothing Then
                        ' And binds tighter than Or, so this passes when the camera is active, or
                        ' when PTZ is active and driver zoom is on.
                        If globals.fvcx(camno).cam_property.active Or globals.fvcx(camno).ptz_property.active And globals.fvcx(camno).cam_property.driverzoom Then
                            contents &= "zoom " & match.Groups.Item(2).Value & match.Groups.Item(3).Value & " with " & globals.fvcx(camno).camName
                            'handle zoom direction
                            If direction > "" Then
                                If direction = "-" Then
                                    mzoom = -mzoom
                                End If
                                mzoom = globals.fvcx(camno).zoomer.zoom + mzoom
                            End If
                            Try
                                ' For driver zoom the factor is sent as a percentage above 1: zoom
                                ' 2.0 queues 100 and 1.0 queues 0; values outside minzoom to
                                ' maxzoom are ignored and zoomer.zoom is left unchanged.
                                If (globals.fvcx(camno).cam_property.driverzoom And globals.fvcx(camno).ptz_property.active) Then
                                    If debugactive Then
                                        logger.write("DriverZoom " & Str(CInt(mzoom * 100) - 100))
                                    End If
                                    If (mzoom <= globals.fvcx(camno).cam_property.maxzoom And mzoom >= globals.fvcx(camno).cam_property.minzoom) Then
                                        globals.fvcx(camno).ptzEnqueue("zoom", CInt(mzoom * 100) - 100)
                                        globals.fvcx(camno).zoomer.zoom = mzoom
                                    End If
                                Else
                                    ' Without driver zoom, only the zoomer value is set and no PTZ
                                    ' command is queued.
                                    globals.fvcx(camno).zoomer.zoom = mzoom
                                End If
                            Catch ex As Exception
                                If debugactive Then
                                    logger.write("handlezoom: " & ex.Message)
                                End If
                            End Try
                            RaiseEvent LogEntry(address & " zooms to " & mzoom & " on  " & globals.fvcx(camno).camName)
                        End If
                    End If
                End If
            Else
                contents = contents & "zoom request not recognised"
            End If
        End Sub ' handle_zoom

        ''' <summary>
        ''' Queues the move text unchanged on the current camera and returns a fixed heading for the
        ''' reply; it does not wait for the move.
        ''' </summary>
        Private Function MoveCam(ByVal req As String) As String
            Dim i As Integer = 0
            Dim loops As Boolean = True
            Dim tmp As String = ""
            'handle move
            tmp = "<h1>RenreNex Cam moving</h1>processing "
            globals.fvcx(camnr).ptzEnqueue(req)
            Return tmp
        End Function

        ''' <summary>
        ''' Returns a fixed HTML block of links and reads no state.
        ''' </summary>
        Private Function help_doc() As String
            Return "<h1>RenreNex</h1><a href=http://www.videoportal.example/>RenreNex Server</a><br><a href=http://www.videoportal.example/en/features>Features</a><br><a href=http://www.videoportal.example/en/download>Download</a><br>" & "<a href=http://www.videoportal.example/en/documentation>Documentation</a>"
        End Function

        ''' <summary>
        ''' Checks the request against the licenser key and returns a text result with the holder
        ''' name added in both cases; only a match raises the "Up and running" log entry.
        ''' </summary>
        Private Function verify_license(ByVal request As String) As String
            If globals.debugactive Then
                logger.write("verify_license")
            End If
            ' The comparison is exact, so the whole request string has to equal the key.
            If licenser.get_key = request Then
                verify_license = "License ok " & licenser.get_holder
                If globals.debugactive Then
                    logger.write("License verified")
                End If
                RaiseEvent LogEntry("Up and running")
            Else
                verify_license = "License failed" & licenser.get_holder
            End If
        End Function

        ''' <summary>
        ''' Reports frame rate, pan, tilt, zoom limits and PTZ status for the current camera, as XML
        ''' when the request contains "xml" anywhere, otherwise as plain lines.
        ''' </summary>
        Private Sub handle_getpos()
            If globals.debugactive Then
                logger.write("handle_getpos")
            End If

            ' The mimetype is set here because the same handler serves two formats.
            If request.IndexOf("xml") > -1 Then
                mimetype = "application/xml"
                ' Cameras 0 to 9 that exist get real values; any other camnr gets a fixed reply.
                If camnr > -1 AndAlso camnr < 10 AndAlso Not globals.fvcx(camnr) Is Nothing Then
                    contents = "<xml>" & vbCrLf
                    ' A stopped camera reports 0 fps instead of its last frame rate.
                    If globals.fvcx(camnr).cam_property.camrunning Then
                        contents &= "<fps>" & Trim(Str(globals.fvcx(camnr).cam_property.framerates)) & "</fps>" & vbCrLf
                    Else
                        contents &= "<fps>0</fps>" & vbCrLf
                    End If
                    ' Without running PTZ, pan and tilt are reported as 0 and status as "idle",
                    ' but the zoom values still come from the camera entry.
                    If globals.fvcx(camnr).ptz_property.ptzrunning Then
                        contents &= "<pan>" & Trim(Str(globals.fvcx(camnr).ptzHpos)) & "</pan>" & vbCrLf
                        contents &= "<tilt>" & Trim(Str(globals.fvcx(camnr).ptzVpos)) & "</tilt>" & vbCrLf
                        contents &= "<zoom>" & Trim(Str(globals.fvcx(camnr).zoomer.zoom)) & "</zoom>" & vbCrLf
                        contents &= "<zmx>" & Trim(Str(globals.fvcx(camnr).cam_property.maxzoom)) & "</zmx>" & vbCrLf
                        contents &= "<zmn>" & Trim(Str(globals.fvcx(camnr).cam_property.minzoom)) & "</zmn>" & vbCrLf
                        contents &= "<status>" & globals.fvcx(camnr).ptzStatus & "</status>" & vbCrLf
                    Else
                        contents &= "<pan>0</pan>" & vbCrLf & "<tilt>0</tilt>" & vbCrLf
                        contents &= "<zoom>" & Trim(Str(globals.fvcx(camnr).zoomer.zoom)) & "</zoom>" & vbCrLf
                        contents &= "<zmx>" & Trim(Str(globals.fvcx(camnr).cam_property.maxzoom)) & "</zmx>" & vbCrLf
                        contents &= "<zmn>" & Trim(Str(globals.fvcx(camnr).cam_property.minzoom)) & "</zmn>" & vbCrLf
                        contents &= "<status>idle</status>" & vbCrLf
                    End If
                    If globals.debugactive Then
                        logger.write("handle_getpos xml " & "pan=" & Trim(Str(globals.fvcx(camnr).ptzHpos)) & " tilt=" & Trim(Str(globals.fvcx(camnr).ptzVpos)) & " zoom=" & Trim(Str(globals.fvcx(camnr).zoomer.zoom)) & " " & globals.fvcx(camnr).ptzStatus & vbCrLf)
                    End If
                Else
                    ' For an invalid or missing camera, every value is 0 and status is "inactive";
                    ' the closing tag is added after the If so both paths end the document.
                    contents = "<xml>" & vbCrLf & "<pan>0</pan>" & vbCrLf & "<tilt>0</tilt>" & vbCrLf & "<zoom>0</zoom>" & vbCrLf & "<zmx>0</zmx>" & vbCrLf & "<zmn>0</zmn>" & vbCrLf & "<status>inactive</status>" & vbCrLf
                End If
                contents &= "</xml>"
            Else
                ' The plain-text reply has the same fields as name=value lines, except that the
                ' status is the last line with no name.
                mimetype = "text/plain"
                If camnr > -1 AndAlso camnr < 10 AndAlso Not globals.fvcx(camnr) Is Nothing Then
                    If globals.fvcx(camnr).ptz_property.ptzrunning Then
                        contents = "pan=" & Trim(Str(globals.fvcx(camnr).ptzHpos)) & vbCrLf & "tilt=" & Trim(Str(globals.fvcx(camnr).ptzVpos)) & vbCrLf & "zoom=" & Trim(Str(globals.fvcx(camnr).zoomer.zoom)) & vbCrLf & "zmx=" & Trim(Str(globals.fvcx(camnr).cam_property.maxzoom)) & vbCrLf & "zmn=" & Trim(Str(globals.fvcx(camnr).cam_property.minzoom)) & vbCrLf & globals.fvcx(camnr).ptzStatus & vbCrLf
                    Else
                        contents = "pan=0" & vbCrLf & "tilt=0" & vbCrLf & "zoom=" & Trim(Str(globals.fvcx(camnr).zoomer.zoom)) & vbCrLf & "zmx=" & Trim(Str(globals.fvcx(camnr).cam_property.maxzoom)) & vbCrLf & "zmn=" & Trim(Str(globals.fvcx(camnr).cam_property.minzoom)) & vbCrLf & "idle"
                    End If
                    If globals.debugactive Then
                        logger.write("handle_getpos " & "pan=" & Trim(Str(globals.fvcx(camnr).ptzHpos)) & " tilt=" & Trim(Str(globals.fvcx(camnr).ptzVpos)) & " zoom=" & Trim(Str(globals.fvcx(camnr).zoomer.zoom)) & " " & globals.fvcx(camnr).ptzStatus & vbCrLf)
                    End If
                ElseIf camnr > -1 AndAlso camnr < 10 Then
                    If Not globals.fvcx(camnr) Is Nothing Then
                        contents = "Cam " & globals.fvcx(camnr).camName & " is not active"
                    Else
                        contents = "Cam is not active"
                    End If
                Else
                    contents = "Cam is not active"
                End If
            End If
        End Sub


        ''' <summary>
        ''' Returns a name not yet used in the chat user list by appending a counter to the
        ''' requested name until no user matches.
        ''' </summary>
        Private Function adduser(ByVal newuser As String) As String
            Dim notFound As Boolean = False
            Dim cnt As Integer = 0
            Dim user As frmChat.userqel
            ' The list is scanned again after each change because the extended name may itself be
            ' taken; for example, with "bob" and "bob1" both present, "bob" becomes "bob1", then
            ' "bob12", since the counter is appended instead of replacing the previous one.
            Do
                notFound = True
                For Each user In frmChat.users
                    If user.user = newuser Then
                        cnt += 1
                        newuser &= Trim(Str(cnt))
                        notFound = False
                        Exit For 'make sure user name does not exist already
                    End If
                Next
            Loop While Not notFound
            Return newuser
        End Function


    End Class
End Namespace
