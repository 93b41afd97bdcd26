' Keeps the camera form in step with its camera object fvcx(fvcxnr) and edits that object's
' video-save and video-server settings. Two timers drive it: TimerManage reloads the controls
' after a reconfiguration, redraws the status displays and updates the page on the selected tab,
' while TimerCamFormFrame copies the latest captured frame into the Capture or PTZ picture box and
' runs videocheckconditions when the vserver settings ask for it. Both Elapsed handlers may run on
' thread-pool threads, so each claims its own busy flag under timerFlagsLock and sends UI work
' through Invoke or the *Set* helpers. The control handlers read the settings from fvcx into a
' local, change one field and assign the whole local back, and many skip that write while initdone
' is False so that loading values into the controls does not store them again. The statechanged
' flag links the parts: reconfiguration and videocheckconditions set it, and TimerManage clears it
' after redrawing.
Imports RenreNex.RenreNex

Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by both timer handlers, so testing and setting isrunning1 or isrunning2 happens as
    ''' one step and a tick that finds its flag set returns instead of overlapping the run still in
    ''' progress.
    ''' </summary>
    Private ReadOnly timerFlagsLock As New Object

    Private Delegate Sub SetDeliverImageCallback(ByVal box As PictureBox, ByVal img As Image)

    ''' <summary>
    ''' When called from a timer thread it calls itself again through Invoke on the box's owning
    ''' thread, so the Image assignment only runs on the UI thread.
    ''' </summary>
    Private Sub SetDeliverImage(ByVal box As PictureBox, ByVal img As Image)
        If box.InvokeRequired Then
            box.Invoke(New SetDeliverImageCallback(AddressOf SetDeliverImage), New Object() {box, img})
        Else
            box.Image = img
        End If
    End Sub

    ''' <summary>
    ''' Runs once per TimerManage tick. The flag is cleared at the end of this method, so a slow
    ''' pass (for example one waiting for the tab text) makes the following ticks log and return.
    ''' </summary>
    Public Sub TimerManage_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerManage.Elapsed
        SyncLock timerFlagsLock
            If isrunning1 Then ' mutex hack - programmers will need to find a better one
                If debugactive Then logger.write("Timer CamForm TimerManage still running?")
                Exit Sub
            Else
                isrunning1 = True
            End If
        End SyncLock
        Dim del1 As set_read_valuesCallback
        Try
            Try
                ' After a reconfiguration, initdone is False while set_read_values(False) reloads
                ' the controls, so handlers that check initdone do not write the loaded values
                ' back into fvcx. Afterwards statechanged is set so the display block below
                ' redraws in the same pass.
                If fvcx(fvcxnr).Reconfigured AndAlso initdone Then
                    initdone = False
                    If GroupBoxVserver.InvokeRequired Then
                        del1 = New set_read_valuesCallback(AddressOf set_read_values)
                        Try
                            ' Invoke blocks this timer thread until set_read_values has finished
                            ' on the UI thread, so initdone is only restored after the controls
                            ' are loaded.
                            Invoke(del1, New Object() {False})
                        Catch ex1 As Exception
                            If debugactive Then logger.write("TimerManage error invoking set_read_values: " & ex1.Message)
                        End Try
                    Else
                        set_read_values(False)
                    End If
                    initdone = True

                    fvcx(fvcxnr).statechanged = True
                End If

            Catch ex As Exception
                If debugactive Then logger.write("TimerManageCamform #1 Error: " & ex.Message)
            End Try

            With fvcx(fvcxnr).cam_property
                ' The camera, vserver and PTZ displays are redrawn only when statechanged is set,
                ' and the flag is then cleared, so an unchanged state costs nothing on later
                ' ticks.
                If Not .camdevice.StartsWith("TPZOnly") And fvcx(fvcxnr).statechanged Then
                    displaycamrunning()
                    displayvserverrunning()
                    displayptzrunning()
                    fvcx(fvcxnr).statechanged = False ' set false in camform (11) as this gets invoked sooner
                End If
            End With

            With fvcx(fvcxnr).cam_property
                ' For a PTZ-only device only the PTZ display is refreshed. Otherwise the capture
                ' control is placed over PictureBoxDeliver only while SelectedTabText is empty,
                ' because the wait below leaves it non-empty at the end of each normal pass.
                If .camdevice.StartsWith("TPZOnly") Then
                    ' only a PTZ camera
                    displayptzrunning()
                ElseIf SelectedTabText = "" Then
                    fvcx(fvcxnr).vcxSetProperties(PictureBoxDeliver.Left, PictureBoxDeliver.Top, _
                    PictureBoxDeliver.Width, PictureBoxDeliver.Height, DockStyle.None, True)
                    GroupBoxLiveControlsAdd(fvcx(fvcxnr).vcx)
                End If
            End With

            ' The text is cleared before the request so the loop cannot end on a stale tab name.
            ' The loop then polls every 20 ms until GetTabControlSelectedTabText fills it in.
            ' While it is empty, TimerCamFormFrame matches neither tab and delivers no frame.
            SelectedTabText = ""
            GetTabControlSelectedTabText()
            While SelectedTabText = ""
                Threading.Thread.Sleep(20)
            End While

            Select Case SelectedTabText
                Case "PTZ"
                    Try
                        Dim zoompercent As Integer = 0
                        ' Maps the zoom onto 0..100 within the range typed in the min and max
                        ' boxes. For example, min 1, max 5 and zoom 3 give 100*(3-1)/(5-1) = 50.
                        ' If min equals max, the division is skipped and the bar stays at 0.
                        ' Values outside the range are clamped by the two lines below.
                        If Val(TextBoxMaxZoom.Text) <> Val(TextBoxMinZoom.Text) Then zoompercent = CInt(100 * (fvcx(fvcxnr).zoomer.zoom - Val(TextBoxMinZoom.Text)) _
                        / (Val(TextBoxMaxZoom.Text) - Val(TextBoxMinZoom.Text)))
                        If zoompercent > 100 Then zoompercent = 100
                        If zoompercent < 0 Then zoompercent = 0
                        ProgressBarZoomSetValue(zoompercent)
                        With fvcx(fvcxnr).ptz_property
                            If .active Then
                                LabelHoriztSetText(Str(fvcx(fvcxnr).ptzHpos))
                                LabelVerttSetText(Str(fvcx(fvcxnr).ptzVpos))
                                ' display aim
                                Dim g As Graphics
                                ' The aim rectangle is painted through a temporary Graphics from
                                ' CreateGraphics instead of in a Paint handler, so it is redrawn
                                ' on every tick and that Graphics is disposed right after use.
                                PictureBoxAim.SuspendLayout()
                                g = PictureBoxAim.CreateGraphics()
                                utils.DrawPTZRect(fvcxnr, g, PictureBoxAim.Width, PictureBoxAim.Height, 6)
                                PictureBoxAim.ResumeLayout()
                                g.Dispose()
                                g = Nothing
                            Else
                                LabelHoriztSetText("N/A")
                                LabelVerttSetText("N/A")
                            End If
                        End With
                    Catch ex As Exception
                        If debugactive Then logger.write("TimerManageCamform PTZ Error: " & ex.Message)
                    End Try
                Case "Local Save"
                    ' DetectMotion(True) gives the motion level shown on this tab. The last-save
                    ' line is shown only when a location has been recorded, because a Nothing or
                    ' empty string is not greater than "".
                    LabelMotionLevelLocalSaveSetText(Trim(Str(fvcx(fvcxnr).DetectMotion(True))))
                    With fvcx(fvcxnr)
                        If .localsavelastloc > "" Then LabelLocalSaveLastSaveSetText(.localsavelastsave.ToShortDateString & " " & _
                        .localsavelastsave.ToLongTimeString & " " & .localsavelastloc)
                    End With
                Case "FTP Upload"
                    LabelmotionlevelFTPUploadSetText(Trim(Str(fvcx(fvcxnr).DetectMotion(True))))
                    With fvcx(fvcxnr)
                        If .ftplastloc > "" Then LabelFTPLastSaveSetText(.ftplastsave.ToShortDateString & " " & .ftplastsave.ToLongTimeString & " " & .ftplastloc)
                    End With
                Case "Video Save"
                    ' While video save is active, videorecord_onoff flips on each tick, so
                    ' LabelRecording blinks at the timer interval and the button is kept in its
                    ' recording state.
                    If fvcx(fvcxnr).videosave_property.active Then     ' this checks only if option is active
                        videorecord_onoff = Not videorecord_onoff
                        LabelRecordingSetVisible(videorecord_onoff)
                        SetRecordingButton(True)
                    Else
                        SetRecordingButton(False)
                    End If
                    LabelMotionLevelVideoSaveSetText(Trim(Str(fvcx(fvcxnr).DetectMotion(True))))
            End Select

        Catch ex As Exception
            If debugactive Then logger.write("Error in CamForm TimerManage_Elapsed: " & ex.Message)
        End Try
        ' Reset after the outer Try, whose Catch handles every exception, so a failed pass cannot
        ' leave the timer locked out. The early Exit Sub above does not reset it because that flag
        ' belongs to the run already in progress.
        isrunning1 = False

    End Sub

    ''' <summary>
    ''' Called on every Video Save tick, so each change is guarded by a check of the current state
    ''' and the Set helpers are only called when something actually differs. While recording, the
    ''' video file group is disabled so its settings cannot change during a capture.
    ''' </summary>
    Public Sub SetRecordingButton(ByVal active As Boolean)
        If active Then
            If ButtonRecording.Text = "Start &Recording" Then
                ButtonRecordingSetText("Stop &Recording")
                GroupBoxVideoSetEnabled(False)

            End If
        Else
            If Not GroupBoxVideoFile.Enabled Then GroupBoxVideoSetEnabled(True)
            If LabelRecording.Visible Then LabelRecordingSetVisible(False)
            If ButtonRecording.Text = "Stop &Recording" Then ButtonRecordingSetText("Start &Recording")

            ' When not recording, the button is enabled only while the video server is inactive.
            If fvcx(fvcxnr).vserver_property.active Then
                ' recording button disabled when video server is active
                If ButtonRecording.Enabled Then ButtonRecordingSetEnabled(False)
            Else        ' video server is not active
                If Not ButtonRecording.Enabled Then ButtonRecordingSetEnabled(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delivers frames at the interval of TimerCamFormFrame, using isrunning2 as its own busy flag,
    ''' independent of TimerManage.
    ''' </summary>
    Public Sub TimerCamFormFrame_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerCamFormFrame.Elapsed
        SyncLock timerFlagsLock
            If isrunning2 Then
                If debugactive Then logger.write("Timer CamForm TimerCamFormFrame still running? " & "Interval now " & TimerCamFormFrame.Interval.ToString & "ms")
                Exit Sub
            Else
                isrunning2 = True
            End If
        End SyncLock
        ' The vserver videocheckconditions flag is a request that videocheckconditions clears once
        ' it has run, so the check runs once for each request and not on every frame.
        If fvcx(fvcxnr).vserver_property.videocheckconditions Then videocheckconditions()

        With fvcx(fvcxnr).cam_property
            ' If not TPZ device
            If Not .camdevice.StartsWith("TPZOnly") Then
                ' A frame is copied only when the camera is running and its PictureMemory reports
                ' a ready image, and only to the picture box of the tab on screen. On other tabs
                ' no frame is delivered.
                If fvcx(fvcxnr).cam_property.camrunning AndAlso fvcx(fvcxnr).PictureMemory.ready Then

                    If SelectedTabText = "Capture" Then

                        Try
                            SetDeliverImage(PictureBoxDeliver, fvcx(fvcxnr).PictureMemory.getimage)
                        Catch ex As Exception
                            If debugactive Then logger.write("camform TimerCamFormFrame Capture Error " & ex.Message)
                        End Try
                    ElseIf SelectedTabText = "PTZ" Then
                        Try
                            SetDeliverImage(PictureBoxDeliverPTZ, fvcx(fvcxnr).PictureMemory.getimage)
                        Catch ex As Exception
                            If debugactive Then logger.write("camform TimerCamFormFrame PTZ Error " & ex.Message)
                        End Try
                    End If
                End If
            End If
            isrunning2 = False
        End With
    End Sub

    Delegate Sub VideoCheckConditionsCallback()

    Public Sub videocheckconditions()
        ' work out if vserver option is allowed to be ticked, this is dependent on the vserver checkbox, in order to broadcast we need the video and audio available
        ' but when the vserver is enabled we can't disable the audio so that unticks the video checkbox
        ' forgive me for the convoluted logic below, this is as logical as I can make it

        ' this sub is also invoked when the go for broadcast button is picked in the video server form - it checks some conditions required to broadcast
        ' these conditions regard security and are checked here to disable the button if current settings don't suffice
        If GroupBoxVserver.InvokeRequired Then
            ' From a timer thread it calls itself again on the UI thread and returns. The checks
            ' below then run on the UI thread and change control properties directly.
            Dim del1 As New VideoCheckConditionsCallback(AddressOf videocheckconditions)
            Try
                Invoke(del1)
            Catch ex As Exception
                If debugactive Then logger.write("serious: Invoke VideoCheckConditionsCallback failed Error: " & ex.Message)
            End Try
        Else
            ' first execute this if camera is active
            If fvcx(fvcxnr).cam_property.active Then
                ' The vserver settings are read into a local and assigned back at the end, which
                ' also clears their videocheckconditions request.
                Dim p As frmvcx.vserverstruc = fvcx(fvcxnr).vserver_property
                If GroupBoxVserver.Enabled = False Then GroupBoxVserverSetEnabled(True)
                ' Streaming needs an audio device and channel (both -1 when unset), a profile and
                ' audio support. For example, vaudiodevice 0, vaudiochannel -1 gives False, and
                ' the vserver checkbox is disabled.
                Dim videook As Boolean = (p.vaudiodevice > -1 And p.vaudiochannel > -1 _
                    And p.vprofile <> "" And Not noaudio)
                ' additional check if Internet is active
                If videook AndAlso p.vsbroadcast Then
                    If (p.vsbroadcasturl IsNot Nothing _
                    AndAlso p.vsbroadcasturl.ToLower.StartsWith("http://") _
                    AndAlso p.vsbroadcasturl.Length > 8 _
                    AndAlso p.vsusername > "" AndAlso p.vspassword > "") Then

                    Else
                        If debugactive Then logger.write("prerequisites for broadcast push not met, disabling vserver checkbox")
                        videook = False
                    End If
                End If
                If CheckBoxVserver.Enabled <> videook Then CheckBoxVserver.Enabled = videook

                ' Without an audio source, audio capture is unchecked and disabled and WMV gives
                ' way to AVI. Only the RealTime record type enables them again. Other record types
                ' leave them as their radio handlers set them.
                If p.vaudiochannel < 0 Or p.vaudiodevice < 0 Then
                    If CheckBoxCaptureAudio.Checked Then CheckBoxCaptureAudio.Checked = False
                    CheckBoxCaptureAudio.Enabled = False
                    If RadioButtonWMV.Checked Then RadioButtonAVI.Checked = True
                    RadioButtonWMV.Enabled = False
                ElseIf fvcx(fvcxnr).videosave_property.svrecordtype = "RealTime" Then
                    CheckBoxCaptureAudio.Enabled = True
                    RadioButtonWMV.Enabled = True
                End If
                p.videocheckconditions = False
                fvcx(fvcxnr).vserver_property = p
                ' Setting statechanged makes the next TimerManage tick redraw the camera, vserver
                ' and PTZ displays.
                fvcx(fvcxnr).statechanged = True ' this will display the vserver info
                If p.active Then
                    LabelVideoServerInfoSetText(p.vprofile & ControlChars.CrLf & "Port:" _
                    & Trim(Str(p.vport)) _
                    & " Audio:" & fvcx(fvcxnr).vcx.GetAudioDeviceName(fvcx(fvcxnr).vcx.AudioDeviceIndex) _
                    & " " & fvcx(fvcxnr).vcx.GetAudioInputName(fvcx(fvcxnr).vcx.AudioInputIndex))
                Else
                    If LabelVideoServerInfo.Text > "" Then LabelVideoServerInfoSetText("")
                End If
            Else ' camera is inactive
                If GroupBoxVserver.Enabled Then GroupBoxVserver.Enabled = False
            End If
            ' Keeps the configure button enabled exactly when the vserver checkbox is unchecked.
            ' For example, checkbox checked and button enabled are equal, so the button is
            ' disabled. It is only assigned when the two are equal.
            If CheckBoxVserver.Checked = ButtonConfigureVServer.Enabled Then ButtonConfigureVServer.Enabled = Not CheckBoxVserver.Checked
        End If
    End Sub


    ''' <summary>
    ''' Setting Cancel keeps focus in the box until an existing directory is entered. The stored
    ''' directory still follows each keystroke through TextChanged, which runs before this check.
    ''' </summary>
    Private Sub TextBoxVideoSaveDir_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles TextBoxVideoSaveDir.Validating
        If Not System.IO.Directory.Exists(TextBoxVideoSaveDir.Text) Then
            myMsgBox("Directory " & TextBoxVideoSaveDir.Text & " not found, please correct", MsgBoxStyle.Critical, "Video Save Directory")
            e.Cancel = True
        End If
    End Sub

    Private Sub TextBoxVideoCaptureRate_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVideoCaptureRate.Validated
        ' The static flag stops a nested call while this one runs, including any raised by writing
        ' the value back to the box. The value stored is what myCint returns for the typed text,
        ' and the box then shows that stored value. If an exception occurs, the stored value is
        ' left as it was.
        Static videocaptureratelock As Boolean
        If Not videocaptureratelock Then
            videocaptureratelock = True
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                Try
                    .svframerate = myCint(TextBoxVideoCaptureRate.Text, 2)
                    fvcx(fvcxnr).videosave_property = vsp
                    TextBoxVideoCaptureRate.Text = CStr(.svframerate)
                Catch ex As Exception

                End Try
            End With
            videocaptureratelock = False
        End If
    End Sub

    Private Sub TextBoxVideoSaveDir_textchanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVideoSaveDir.TextChanged
        ' Ignored while the controls are being loaded, so a loaded directory is not written back
        ' into fvcx.
        If Not initdone Then Exit Sub
        Static textboxvideosaveDirlock As Boolean
        If Not textboxvideosaveDirlock Then
            textboxvideosaveDirlock = True
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                .svdirectory = TextBoxVideoSaveDir.Text
                fvcx(fvcxnr).videosave_property = vsp
            End With
            textboxvideosaveDirlock = False
        End If
    End Sub

    Private Sub ButtonVideoSaveDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVideoSaveDir.Click
        Dim sDir As String = frmMain.GetPath(TextBoxVideoSaveDir.Text, "")
        ' An empty result from GetPath leaves the box unchanged. A chosen path is stored through
        ' TextChanged.
        If sDir > "" Then TextBoxVideoSaveDir.Text = sDir
    End Sub

    ''' <summary>
    ''' The filename is stored on each change, including the extension rewrite made by the AVI/WMV
    ''' handler.
    ''' </summary>
    Private Sub TextBoxVideoFilename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVideoFilename.TextChanged
        Static textboxvideofilenamelock As Boolean
        If Not textboxvideofilenamelock Then
            textboxvideofilenamelock = True
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                .svfilename = TextBoxVideoFilename.Text
                fvcx(fvcxnr).videosave_property = vsp
            End With
            textboxvideofilenamelock = False
        End If
    End Sub

    Private Sub CheckBoxTimeFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxTimeFile.CheckedChanged
        ' With time-based file names the typed filename is not used, so its box is disabled. This
        ' handler has no initdone check and stores the flag during loading too.
        TextBoxVideoFilename.Enabled = Not CheckBoxTimeFile.Checked
        Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
        With vsp
            .svfilenametimebased = CheckBoxTimeFile.Checked
            fvcx(fvcxnr).videosave_property = vsp
        End With
    End Sub

    ''' <summary>
    ''' Stores the time-limit switch. The limit itself comes from TextBoxVideoSeconds.
    ''' </summary>
    Private Sub CheckBoxTimeLimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxTimeLimit.CheckedChanged
        Static lockcheckbox As Boolean
        If Not lockcheckbox Then
            lockcheckbox = True
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                .svtimelimitactive = CheckBoxTimeLimit.Checked
                fvcx(fvcxnr).videosave_property = vsp
            End With
            lockcheckbox = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the size-limit switch. The limit itself comes from TextBoxVideoSizeLimit.
    ''' </summary>
    Private Sub CheckBoxSizeLimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSizeLimit.CheckedChanged
        Static lockcheckbox As Boolean
        If Not lockcheckbox Then
            lockcheckbox = True
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                .svsizelimitactive = CheckBoxSizeLimit.Checked
                fvcx(fvcxnr).videosave_property = vsp
            End With
            lockcheckbox = False
        End If
    End Sub

    Private Sub TextBoxVideoSeconds_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVideoSeconds.Validated
        Static textboxvideosecondslock As Boolean
        If Not textboxvideosecondslock Then
            textboxvideosecondslock = True
            ' An empty box leaves the stored time limit as it was. Otherwise the value returned by
            ' myCint is stored.
            If TextBoxVideoSeconds.Text > "" Then
                Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
                With vsp
                    .svtimelimit = myCint(TextBoxVideoSeconds.Text, 60)
                    fvcx(fvcxnr).videosave_property = vsp
                End With
            End If
            textboxvideosecondslock = False
        End If
    End Sub

    ''' <summary>
    ''' Handled on Leave, not Validated, so it runs whenever focus moves away. An empty box keeps
    ''' the stored size limit.
    ''' </summary>
    Private Sub TextBoxVideoSizeLimit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVideoSizeLimit.Leave
        Static textboxvideosizelimitlock As Boolean
        If Not textboxvideosizelimitlock Then
            textboxvideosizelimitlock = True
            If TextBoxVideoSizeLimit.Text > "" Then
                Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
                With vsp
                    .svsizelimit = myCint(TextBoxVideoSizeLimit.Text, 5)
                    fvcx(fvcxnr).videosave_property = vsp
                End With
            End If
            textboxvideosizelimitlock = False
        End If
    End Sub

    Private Sub TextBoxVideoKeepRecording_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVideoKeepRecording.Validated
        Static textboxvideokeeprecordinglock As Boolean
        If Not textboxvideokeeprecordinglock Then
            textboxvideokeeprecordinglock = True
            ' An empty box keeps the stored keep-recording value.
            If TextBoxVideoKeepRecording.Text > "" Then
                Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
                With vsp
                    .svkeeprecording = myCint(TextBoxVideoKeepRecording.Text, 0)
                    fvcx(fvcxnr).videosave_property = vsp
                End With
            End If
            textboxvideokeeprecordinglock = False
        End If
    End Sub

    Private Sub CheckBoxVideoSaveCaption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxVideoSaveCaption.CheckedChanged
        ' Skipped during loading so the loaded caption setting is not written back.
        If Not initdone Then Exit Sub
        Static checkboxvideosavecaptionlock As Boolean
        If Not checkboxvideosavecaptionlock Then
            checkboxvideosavecaptionlock = True
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                .svstorecaption = CheckBoxVideoSaveCaption.Checked
                fvcx(fvcxnr).videosave_property = vsp
            End With
            checkboxvideosavecaptionlock = False
        End If
    End Sub

    Private Sub RadioButtonRealtime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonRealtime.CheckedChanged
        ' Real-time recording has no use for frame rate, keep-recording, caption or motion
        ' trigger, so those are disabled. WMV and audio capture are enabled only when the vserver
        ' has an audio device and channel, and are otherwise left as they were.
        If RadioButtonRealtime.Checked Then
            TextBoxVideoCaptureRate.Enabled = False
            TextBoxVideoKeepRecording.Enabled = False
            CheckBoxVideoSaveCaption.Enabled = False
            TextBoxVideoSaveMotionTrigger.Enabled = False
            ' added 16 dec 2009, avi and audio for aim video server work fine, wmv does do audio
            If fvcx(fvcxnr).vserver.vaudiochannel > -1 And fvcx(fvcxnr).vserver.vaudiodevice > -1 Then
                RadioButtonWMV.Enabled = True
                CheckBoxCaptureAudio.Enabled = True
            End If

            ' Controls are enabled or disabled even during loading so they match the loaded mode.
            ' Only the record type write is skipped.
            If Not initdone Then Exit Sub
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                .svrecordtype = "RealTime"
                fvcx(fvcxnr).videosave_property = vsp
            End With
        End If
    End Sub

    Private Sub RadioButtonSingleWeb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSingleWeb.CheckedChanged
        If RadioButtonSingleWeb.Checked Then
            TextBoxVideoCaptureRate.Enabled = True
            CheckBoxCaptureAudio.Enabled = False
            TextBoxVideoKeepRecording.Enabled = False
            CheckBoxVideoSaveCaption.Enabled = True
            TextBoxVideoSaveMotionTrigger.Enabled = False
            RadioButtonWMV.Enabled = False
            ' Single-frame web capture allows only AVI without audio. Checking AVI raises
            ' RadioButtonAVI_CheckedChanged, which sets the file type and rewrites the filename
            ' extension.
            RadioButtonAVI.Checked = True
            If Not initdone Then Exit Sub
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                .svrecordtype = "SingleFrameWeb"
                fvcx(fvcxnr).videosave_property = vsp
            End With
        End If
    End Sub

    Private Sub RadioButtonSingleMotion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSingleMotion.CheckedChanged
        ' Like single-frame web, but keep-recording and the motion trigger are enabled because
        ' recording depends on detected motion.
        If RadioButtonSingleMotion.Checked Then
            TextBoxVideoCaptureRate.Enabled = True
            CheckBoxCaptureAudio.Enabled = False
            TextBoxVideoKeepRecording.Enabled = True
            CheckBoxVideoSaveCaption.Enabled = True
            TextBoxVideoSaveMotionTrigger.Enabled = True
            RadioButtonWMV.Enabled = False
            RadioButtonAVI.Checked = True
            If Not initdone Then Exit Sub
            Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
            With vsp
                .svrecordtype = "SingleFrameMotion"
                fvcx(fvcxnr).videosave_property = vsp
            End With
        End If
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so it may run once for the button being unchecked and once for
    ''' the one being checked. The file type follows RadioButtonAVI.Checked.
    ''' </summary>
    Private Sub RadioButtonAVI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonAVI.CheckedChanged, RadioButtonWMV.CheckedChanged
        LabelWMV.Visible = RadioButtonWMV.Checked
        GroupBoxAvi.Visible = RadioButtonAVI.Checked
        Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
        With vsp
            ' The codec lists are filled once, the first time the AVI options are shown while the
            ' Video Save tab is selected.
            If GroupBoxAvi.Visible And TabControl.SelectedTab.Text = "Video Save" Then ' get codec list but only if tab is visible
                If ComboBoxVideoCodec.Items.Count < 1 Then
                    InitCodecs(fvcxnr)   ' fill the codec lists only when still empty
                End If
            End If
            If RadioButtonAVI.Checked Then
                .svfiletype = "AVI"
                ' The whole filename is lowercased when the extension is swapped. For example,
                ' Cam.WMV becomes cam.avi. The new text is stored through
                ' TextBoxVideoFilename_TextChanged even during loading.
                If TextBoxVideoFilename.Text.ToLower.IndexOf(".wmv") > -1 Then TextBoxVideoFilename.Text = TextBoxVideoFilename.Text.ToLower.Replace(".wmv", ".avi")
            Else
                .svfiletype = "WMV"
                If TextBoxVideoFilename.Text.ToLower.IndexOf(".avi") > -1 Then TextBoxVideoFilename.Text = TextBoxVideoFilename.Text.ToLower.Replace(".avi", ".wmv")
            End If
            ' During loading the file type is not stored, although the filename rewrite above has
            ' already happened.
            If Not initdone Then Exit Sub
            fvcx(fvcxnr).videosave_property = vsp
        End With

    End Sub

    ''' <summary>
    ''' Stores the audio-capture switch on every change, including unchecks made by
    ''' videocheckconditions.
    ''' </summary>
    Private Sub CheckBoxCaptureAudio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxCaptureAudio.CheckedChanged
        Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
        With vsp
            .svrecordaudio = CheckBoxCaptureAudio.Checked
            fvcx(fvcxnr).videosave_property = vsp
        End With
    End Sub

    Private Sub ComboBoxAudioCodec_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxAudioCodec.SelectedIndexChanged
        Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
        With vsp
            .svaudiocodec = CStr(ComboBoxAudioCodec.SelectedItem)
            fvcx(fvcxnr).videosave = vsp
            ' The combo index is used directly as the vcx codec index, so the combo items must be
            ' in the same order as the vcx codec list.
            fvcx(fvcxnr).vcx.AudioCodecIndex = ComboBoxAudioCodec.SelectedIndex
        End With
    End Sub

    Private Sub ComboBoxVideoCodec_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxVideoCodec.SelectedIndexChanged
        Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
        With vsp
            .svvideocodec = CStr(ComboBoxVideoCodec.SelectedItem)
            fvcx(fvcxnr).videosave = vsp
            ' As with the audio codec, the selected index is passed straight to vcx as its video
            ' codec index.
            fvcx(fvcxnr).vcx.VideoCodecIndex = ComboBoxVideoCodec.SelectedIndex
        End With
    End Sub

    Private Sub LabelQualityValue_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelQualityValue.Validated
        Dim vsp As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
        With vsp
            ' The quality is stored in the settings and also applied to vcx at once, so the
            ' capture control uses it without waiting for a reload.
            .svcodecquality = myCint(LabelQualityValue.Text, 40)
            fvcx(fvcxnr).videosave = vsp
            fvcx(fvcxnr).vcx.VideoCodecQuality = .svcodecquality
        End With
    End Sub

    Private Sub ButtonAudioCodec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAudioCodec.Click
        Try
            ' Any exception raised by the audio codec dialog is caught and ignored, so the form
            ' stays open.
            fvcx(fvcxnr).vcx.ShowAudioCodecDlg()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonVideoCodec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVideoCodec.Click
        Try
            ' Any exception raised by the video codec dialog is caught and ignored, so the form
            ' stays open.
            fvcx(fvcxnr).vcx.ShowVideoCodecDlg()
        Catch ex As Exception

        End Try
    End Sub

End Class
