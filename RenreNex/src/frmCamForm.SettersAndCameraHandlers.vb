Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports RenreNex.RenreNex

Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

#Region "Delegates and Thread settings for this form"
    Private Delegate Sub CheckBoxCamSetCheckedCallback(ByVal enabled As Boolean)
    ''' <summary>
    ''' All setters in this region follow one pattern. Called from a worker thread, they marshal
    ''' themselves to the UI thread with Invoke, which blocks until the update has run. If Invoke
    ''' throws, for example because the form's handle is not created yet or the form is closing, the
    ''' update is dropped silently.
    ''' </summary>
    Private Sub CheckBoxCamSetChecked(ByVal enabled As Boolean)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (CheckBoxCam.InvokeRequired) Then
            Dim d As New CheckBoxCamSetCheckedCallback(AddressOf CheckBoxCamSetChecked)
            Try
                Me.Invoke(d, New Object() {enabled})
            Catch ex As Exception

            End Try
        Else
            CheckBoxCam.Checked = enabled
        End If
    End Sub

    Private Delegate Sub LabelHoriztSetTextCallback(ByVal text As String)
    Private Sub LabelHoriztSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (LabelHorizt.InvokeRequired) Then
            Dim d As New LabelHoriztSetTextCallback(AddressOf LabelHoriztSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception

            End Try
        Else
            LabelHorizt.Text = text
        End If
    End Sub

    Private Delegate Sub LabelVerttSetTextCallback(ByVal text As String)
    Private Sub LabelVerttSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (LabelVertt.InvokeRequired) Then
            Dim d As New LabelVerttSetTextCallback(AddressOf LabelVerttSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception

            End Try
        Else
            LabelVertt.Text = text
        End If
    End Sub

    Private Delegate Sub LabelVideoServerInfoSetTextCallback(ByVal text As String)
    Private Sub LabelVideoServerInfoSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (LabelVideoServerInfo.InvokeRequired) Then
            Dim d As New LabelVideoServerInfoSetTextCallback(AddressOf LabelVideoServerInfoSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception

            End Try
        Else
            LabelVideoServerInfo.Text = text
        End If
    End Sub

    Private Delegate Sub LabelMotionLevelLocalSaveSetTextCallback(ByVal text As String)
    Private Sub LabelMotionLevelLocalSaveSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (LabelMotionLevelLocalSave.InvokeRequired) Then
            Dim d As New LabelMotionLevelLocalSaveSetTextCallback(AddressOf LabelMotionLevelLocalSaveSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception

            End Try
        Else
            LabelMotionLevelLocalSave.Text = text
        End If
    End Sub
    Private Delegate Sub LabelMotionLevelFTPUploadSetTextCallback(ByVal text As String)
    Private Sub LabelmotionlevelFTPUploadSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (LabelmotionlevelFTPUpload.InvokeRequired) Then
            Dim d As New LabelMotionLevelFTPUploadSetTextCallback(AddressOf LabelmotionlevelFTPUploadSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception

            End Try
        Else
            LabelmotionlevelFTPUpload.Text = text
        End If
    End Sub
    Private Delegate Sub LabelMotionLevelVideoSaveSetTextCallback(ByVal text As String)
    Private Sub LabelMotionLevelVideoSaveSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (LabelMotionLevelVideoSave.InvokeRequired) Then
            Dim d As New LabelMotionLevelVideoSaveSetTextCallback(AddressOf LabelMotionLevelVideoSaveSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception

            End Try
        Else
            LabelMotionLevelVideoSave.Text = text
        End If
    End Sub
    Private Delegate Sub CheckBoxCamSetBackColorCallback(ByVal Color As Color)
    Private Sub CheckBoxCamSetBackColor(ByVal Color As Color)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (CheckBoxCam.InvokeRequired) Then
            Dim d As New CheckBoxCamSetBackColorCallback(AddressOf CheckBoxCamSetBackColor)
            Try
                Me.Invoke(d, New Object() {Color})
            Catch ex As Exception

            End Try
        Else
            CheckBoxCam.BackColor = Color
        End If
    End Sub

    Private Delegate Sub CheckBoxSphereSetBackColorCallback(ByVal Color As Color)
    Private Sub CheckBoxSphereSetBackColor(ByVal Color As Color)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (CheckBoxSphere.InvokeRequired) Then
            Dim d As New CheckBoxSphereSetBackColorCallback(AddressOf CheckBoxSphereSetBackColor)
            Try
                Me.Invoke(d, New Object() {Color})
            Catch ex As Exception

            End Try
        Else
            CheckBoxSphere.BackColor = Color
        End If
    End Sub

    Private Delegate Sub CheckBoxVserverSetBackColorCallback(ByVal Color As Color)
    Private Sub CheckBoxVserverSetBackColor(ByVal Color As Color)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (CheckBoxVserver.InvokeRequired) Then
            Dim d As New CheckBoxVserverSetBackColorCallback(AddressOf CheckBoxVserverSetBackColor)
            Try
                Me.Invoke(d, New Object() {Color})
            Catch ex As Exception

            End Try
        Else
            CheckBoxVserver.BackColor = Color
        End If
    End Sub

    Private Delegate Sub ProgressBarZoomSetValueCallback(ByVal Value As Integer)
    ''' <summary>
    ''' ProgressBar.Value must lie within Minimum..Maximum. Out of range it throws, which the Invoke
    ''' path swallows and the UI-thread path passes to the caller.
    ''' </summary>
    Private Sub ProgressBarZoomSetValue(ByVal Value As Integer)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (ProgressBarZoom.InvokeRequired) Then
            Dim d As New ProgressBarZoomSetValueCallback(AddressOf ProgressBarZoomSetValue)
            Try
                Me.Invoke(d, New Object() {Value})
            Catch ex As Exception

            End Try
        Else
            ProgressBarZoom.Value = Value
        End If
    End Sub

    Private Delegate Sub GroupBoxLivePTZControlsAddCallback(ByVal [Control] As System.Windows.Forms.Control)
    ''' <summary>
    ''' A control must be added to its parent on the thread that created the form, so this call also
    ''' goes through Invoke.
    ''' </summary>
    Private Sub GroupBoxLivePTZControlsAdd(ByVal [Control] As System.Windows.Forms.Control)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (GroupBoxLivePTZ.InvokeRequired) Then
            Dim d As New GroupBoxLivePTZControlsAddCallback(AddressOf GroupBoxLivePTZControlsAdd)
            Try
                Me.Invoke(d, New Object() {[Control]})
            Catch ex As Exception

            End Try
        Else
            GroupBoxLivePTZ.Controls.Add([Control])
            If globals.debugactive Then globals.logger.write("Added video control to GroupboxLivePTZ")
        End If
    End Sub

    Private Delegate Sub GroupBoxLiveControlsAddCallback(ByVal [Control] As System.Windows.Forms.Control)
    Private Sub GroupBoxLiveControlsAdd(ByVal [Control] As System.Windows.Forms.Control)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (GroupBoxLive.InvokeRequired) Then
            Dim d As New GroupBoxLiveControlsAddCallback(AddressOf GroupBoxLiveControlsAdd)
            Try
                Me.Invoke(d, New Object() {[Control]})
            Catch ex As Exception

            End Try
        Else
            GroupBoxLive.Controls.Add([Control])
            If globals.debugactive Then globals.logger.write("Added video control to GroupboxLive")
        End If
    End Sub
    Public Delegate Sub GetTabControlSelectedTabTextCallback()
    ''' <summary>
    ''' The result goes into SelectedTabText rather than a return value. Because Invoke waits, the
    ''' field is set when a worker's call returns, unless the call failed.
    ''' </summary>
    Private Sub GetTabControlSelectedTabText()

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (TabControl.InvokeRequired) Then
            Dim d As New GetTabControlSelectedTabTextCallback(AddressOf GetTabControlSelectedTabText)
            Try
                Try
                    Me.Invoke(d, New Object() {})
                Catch ex As Exception

                End Try
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("Error in GetTabControlSelectedTabText: " & ex.Message)
            End Try

        Else
            SelectedTabText = TabControl.SelectedTab.Text
        End If
    End Sub

    Private Delegate Sub LabelRecordingSetVisibleCallback(ByVal visible As Boolean)
    Private Sub LabelRecordingSetVisible(ByVal visible As Boolean)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (Me.InvokeRequired) Then
            Dim d As New LabelRecordingSetVisibleCallback(AddressOf LabelRecordingSetVisible)
            Try
                Me.Invoke(d, New Object() {visible})
            Catch ex As Exception

            End Try
        Else
            LabelRecording.Visible = visible
        End If
    End Sub


    Private Delegate Sub ButtonRecordingSetTextCallback(ByVal text As String)
    Private Sub ButtonRecordingSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (ButtonRecording.InvokeRequired) Then
            Dim d As New ButtonRecordingSetTextCallback(AddressOf ButtonRecordingSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception

            End Try
        Else
            ButtonRecording.Text = text
        End If
    End Sub

    Private Delegate Sub ButtonRecordingSetEnabledCallback(ByVal enabled As Boolean)
    Private Sub ButtonRecordingSetEnabled(ByVal enabled As Boolean)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (ButtonRecording.InvokeRequired) Then
            Dim d As New ButtonRecordingSetEnabledCallback(AddressOf ButtonRecordingSetEnabled)
            Try
                Me.Invoke(d, New Object() {enabled})
            Catch ex As Exception

            End Try
        Else
            ButtonRecording.Enabled = enabled
        End If
    End Sub
    Private Delegate Sub LabelFTPLastSaveSetTextCallback(ByVal text As String)
    Private Sub LabelFTPLastSaveSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (LabelFTPLastSave.InvokeRequired) Then
            Dim d As New LabelFTPLastSaveSetTextCallback(AddressOf LabelFTPLastSaveSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception
            End Try
        Else
            LabelFTPLastSave.Text = text
        End If
    End Sub
    Private Delegate Sub LabelLocalSaveLastSaveSetTextCallback(ByVal text As String)
    Private Sub LabelLocalSaveLastSaveSetText(ByVal text As String)

        ' InvokeRequired compares the thread ID of the calling thread to the thread ID 
        ' of the creating thread. If these threads are different, it returns true. 
        If (LabelLocalSaveLastSave.InvokeRequired) Then
            Dim d As New LabelLocalSaveLastSaveSetTextCallback(AddressOf LabelLocalSaveLastSaveSetText)
            Try
                Me.Invoke(d, New Object() {text})
            Catch ex As Exception
            End Try
        Else
            LabelLocalSaveLastSave.Text = text
        End If
    End Sub


#End Region
    ''' <summary>
    ''' WM_QUERYENDSESSION is sent on logoff, shutdown or reboot. Setting globals.abort
    ''' before the base handler runs lets the rest of the program see the shutdown. Any exception
    ''' from the base handler is swallowed so it cannot stop the session from ending.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message) 'should pick up non canceled messages
        ' catch all messges
        If m.Msg = globals.WM_QUERYENDSESSION Then
            If globals.debugactive Then globals.logger.write("CamForm queryendsession: this is a logoff, shutdown, or reboot")
            globals.abort = True
        End If
        Try
            MyBase.WndProc(m)
        Catch ex As Exception
        End Try
        If globals.abort Then
            ' While abort is set, every message passing through here returns 1. For the
            ' end-session query, a result of 1 agrees that the session may end.
            m.Result = New IntPtr(1) ' true
        End If

    End Sub
    Private Sub ComboBoxSphere_SelectedValueChanged(sender As Object, e As EventArgs) Handles ComboBoxSphere.SelectedValueChanged
        ' webcam property name changed
        Dim ptz As frmvcx.ptzstruc = globals.fvcx(fvcxnr).ptz_property
        With ptz
            Try
                Dim tpdevice As String = .tpdevice

                ' The old device is kept in tpdevice so the open device is closed only when the
                ' selection really resolves to a different device.
                .tpdevice = globals.fvcx(fvcxnr).getTPDevice(ComboBoxSphere.SelectedItem.ToString)
                ' And evaluates both sides. The device is closed only while the sphere checkbox is
                ' on and the device name changed.
                If CheckBoxSphere.Checked And tpdevice <> .tpdevice Then
                    globals.fvcx(fvcxnr).ptzCloseDevice()

                    CheckBoxSphere.Checked = False
                    CheckBoxSphere.BackColor = Color.LightCoral
                End If
                ' Changes on the local ptz take effect only when it is assigned back to
                ' ptz_property.
                globals.fvcx(fvcxnr).ptz_property = ptz
            Catch ex As Exception
                ' On any failure the device is closed and the box turns yellow, the same colour as
                ' "off" in CheckBoxSphere_CheckedChanged.
                globals.fvcx(fvcxnr).ptzCloseDevice()
                CheckBoxSphere.BackColor = Color.LightYellow
                If globals.debugactive Then globals.logger.write("Error in Selected Device changed " & ex.Message & " at " & ex.StackTrace)

            End Try

        End With
    End Sub

    ''' <summary>
    ''' Handlers guarded by initdone ignore the events raised while the form fills its controls at
    ''' startup.
    ''' </summary>
    Private Sub CheckBoxUseAlternativeHoming_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseAlternativeHoming.CheckedChanged
        If Not initdone Then Exit Sub
        Dim ptz As frmvcx.ptzstruc = globals.fvcx(fvcxnr).ptz_property
        With ptz
            .AlternativeHoming = CheckBoxUseAlternativeHoming.Checked
            globals.fvcx(fvcxnr).ptz_property = ptz
        End With
    End Sub

    Private Sub CheckBoxFollowMotion_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFollowMotion.CheckedChanged
        If Not initdone Then Exit Sub
        Dim ptz As frmvcx.ptzstruc = globals.fvcx(fvcxnr).ptz_property
        With ptz
            .followMotion = CheckBoxFollowMotion.Checked
            globals.fvcx(fvcxnr).ptz_property = ptz
            ' Of the three checkbox handlers, only followMotion sets settingschanged.
            globals.fvcx(fvcxnr).settingschanged = True
        End With
    End Sub

    Private Sub CheckBoxRestoreOnStartup_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRestoreOnStartup.CheckedChanged
        If Not initdone Then Exit Sub
        Dim ptz As frmvcx.ptzstruc = globals.fvcx(fvcxnr).ptz_property
        With ptz
            .webcamposrestore = CheckBoxRestoreOnStartup.Checked
            globals.fvcx(fvcxnr).ptz_property = ptz
        End With
    End Sub

    ''' <summary>
    ''' This flag guards against a second click running while the position is still being read from
    ''' the device.
    ''' </summary>
    Dim v As Boolean
    Private Sub ButtonSaveCamPos_CheckedChanged(sender As Object, e As EventArgs) Handles ButtonSaveCamPos.Click

        If Not initdone Then Exit Sub
        If v = True Then Exit Sub
        v = True
        Dim ptz As frmvcx.ptzstruc = globals.fvcx(fvcxnr).ptz_property
        With ptz
            .webcamposx = globals.fvcx(fvcxnr).ptzHpos()
            .webcamposy = globals.fvcx(fvcxnr).ptzVpos
            .webcamposz = globals.fvcx(fvcxnr).zoomer.zoom
            ' webcampossave is cleared after the new position is stored.
            .webcampossave = False
            globals.fvcx(fvcxnr).ptz_property = ptz
        End With
        v = False
    End Sub


    Private Sub comboboxVideoSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboboxVideoSize.SelectedIndexChanged
        'signals the cx capture that the videosize has been changed so it can update
        'the videosize and cropping information.
        'present video sizes in combo box: 176x144 352X288 720X576 
        If Not initdone Then Exit Sub
        Try
            Dim cam As frmvcx.camstruc = globals.fvcx(fvcxnr).cam_property
            With cam
                ' The capture side is told the new size from the displayed text before the
                ' selected item is stored in cam_property.
                globals.fvcx(fvcxnr).SetInputVideoSize(comboboxVideoSize.Text)
                .inputvideosize = comboboxVideoSize.SelectedItem
                globals.fvcx(fvcxnr).cam_property = cam
            End With
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("Error in videosize changed " & ex.Message)

        End Try

    End Sub
    Private Sub ComboBoxVideoInputs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxVideoInputs.SelectedIndexChanged
        ' webcam propertyselectedvalue changed
        If Not initdone Then Exit Sub
        'this selects the input
        Try
            Dim cam As frmvcx.camstruc = globals.fvcx(fvcxnr).cam_property
            With cam

                ' The displayed text is matched by position in VideoInputsText, and the device
                ' index at the same position in videoinputs is used. The first match wins. With no
                ' match, nothing changes.
                For k = 0 To globals.fvcx(fvcxnr).VideoInputsText.GetLength(0) - 1
                    If globals.fvcx(fvcxnr).VideoInputsText(k) = ComboBoxVideoInputs.Text Then
                        globals.fvcx(fvcxnr).vcx.VideoInputIndex = globals.fvcx(fvcxnr).videoinputs(k)
                        .selectedVideoInput = globals.fvcx(fvcxnr).videoinputs(k)
                        globals.fvcx(fvcxnr).cam_property = cam
                        Exit Sub
                    End If
                Next
            End With
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("Error in video input changed " & ex.Message)
        End Try
    End Sub
    Private Sub framerate_leaving(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrameRate.Leave, TextBoxVideoCaptureRate.Leave, LocalSaveReplayFramerate.Leave
        'NOTE THAT THESE THREE FRAMERATE FIELDS SHOULD ONLY CONTAIN THE 'generic' framerate string
        '3 time boxes share this one

        If Not Framerate_Validating(sender, "Frame Rate") Then
            FrameRate.Text = globals.fvcx(fvcxnr).cam_property.framerates
            Exit Sub
        End If
        Dim cam As frmvcx.camstruc = globals.fvcx(fvcxnr).cam_property
        With cam
            .framerates = Val(FrameRate.Text)
            globals.fvcx(fvcxnr).cam_property = cam
            ' When the camera is active, the timer is stopped and restarted so the new period is
            ' used at once. When inactive, only the period is stored for the next start.
            Select Case .active
                Case True
                    Me.Cursor = Cursors.WaitCursor
                    TimerCamFormFrame.Stop()
                    ' The timer period in ms is 1000 / fps, so 2 fps gives 500 ms, 0.5 fps gives
                    ' 2000 ms, and the lower bound of 1/300 fps gives 300000 ms.
                    TimerCamFormFrame.Interval = CInt(1000 / Val(.framerates))
                    TimerCamFormFrame.Start()
                    Me.Cursor = Cursors.Default
                Case False
                    TimerCamFormFrame.Interval = CInt(1000 / Val(.framerates))
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Returns False, after a message box, when the rate lies outside 1/300 fps up to the maximum.
    ''' Empty or non-numeric text gives Val = 0 and is rejected. So is a sender that is not one of
    ''' the three boxes, because fps stays 0.
    ''' </summary>
    Private Function Framerate_Validating(ByVal sender As System.Object, ByVal title As String) As Boolean
        Dim fps As Decimal
        If sender Is FrameRate Then
            fps = Val(FrameRate.Text)
        ElseIf sender Is TextBoxVideoCaptureRate Then
            fps = Val(TextBoxVideoCaptureRate.Text)
        ElseIf sender Is LocalSaveReplayFramerate Then
            fps = Val(LocalSaveReplayFramerate.Text)
        End If
        Dim mxfps As Decimal
        If sender Is FrameRate AndAlso
           globals.fvcx(fvcxnr).cam_property.camdevice.StartsWith("http://") Then
            mxfps = 1
        Else
            mxfps = 30
        End If
        If Val(fps) > mxfps Or Val(fps) < 1 / 300 Then
            myMsgBox("Illegal Frame Rate" & vbCrLf &
            "the frame rate has to be between " & Trim(Str(0.003)) & " and " & Trim(Str(mxfps)),
            MsgBoxStyle.Exclamation, title)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' All five save buttons write the whole configuration, not just the settings on their own tab.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ButtonVideoSave.Click, buttontimersave.Click, ButtonSaveDevices.Click, ButtonSave.Click, ButtonFTPSave.Click
        globals.fvcx(fvcxnr).write_config()

    End Sub

    Private Sub PictureBoxSent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxSent.Click
        If globals.serverrunning Then
            OpenUrlOrFolder(globals.config_property.RenreNexURL)
        Else
            myMsgBox("This will start a browser to look at your pages" & vbCrLf & "once the webserver is on.", MsgBoxStyle.Information, "Start Browser")

        End If
    End Sub
    ''' <summary>
    ''' The colours, cursors and enabled states are set on every call. The device is only switched
    ''' on when the form is initialised, the change is not automatic GUI filling, and the checkbox
    ''' differs from ptz_property.active.
    ''' </summary>
    Private Sub CheckBoxSphere_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSphere.CheckedChanged
        ' This static flag stops re-entry, because assigning CheckBoxSphere.Checked below raises
        ' this event again.
        Static aa As Boolean
        If CheckBoxSphere.Checked Then
            CheckBoxSphere.BackColor = Color.LightGreen
            PictureBoxDeliver.Cursor = Cursors.Cross
            PictureBoxAim.Cursor = PictureBoxDeliver.Cursor

        Else
            CheckBoxSphere.BackColor = Color.LightYellow
            PictureBoxDeliver.Cursor = Cursors.Default
            PictureBoxAim.Cursor = PictureBoxDeliver.Cursor
            PictureBoxAim.Image = PictureBoxLogiLiveImg.Image
        End If
        GroupBoxSphereTest.Enabled = CheckBoxSphere.Checked
        CheckBoxDriverZoom.Enabled = CheckBoxSphere.Checked
        If aa = True Then Exit Sub
        If globals.fvcx(fvcxnr).ptz_property.active = CheckBoxSphere.Checked Then Exit Sub
        If initdone And Not autogui Then
            aa = True
            If globals.debugactive Then globals.logger.write("checkboxsphere changed " & CheckBoxSphere.Checked.ToString)
            Dim ptz As frmvcx.ptzstruc = globals.fvcx(fvcxnr).ptz_property
            With ptz

                .active = CheckBoxSphere.Checked
                globals.fvcx(fvcxnr).ptz_property = ptz
            End With
            ' The active state is read back only after this 400 ms pause, which blocks the UI
            ' thread.
            Thread.Sleep(400)
        End If

        ' The checkbox ends up showing what ptz_property reports, not what was clicked. If
        ' activation is refused, the box unchecks itself.
        CheckBoxSphere.Checked = globals.fvcx(fvcxnr).ptz_property.active
        aa = False
    End Sub

    Private Sub ButtonZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomIn.Click
        ' Each click changes zoom by 0.1. No limit is applied here.
        globals.fvcx(fvcxnr).Zoom((globals.fvcx(fvcxnr).zoomer.zoom) + 0.1)
    End Sub
    Private Sub ButtonZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomOut.Click
        globals.fvcx(fvcxnr).Zoom((globals.fvcx(fvcxnr).zoomer.zoom) - 0.1)

    End Sub


    ''' <summary>
    ''' This handler has no initdone check, so filling the scroll bar during setup also sets
    ''' settingschanged.
    ''' </summary>
    Private Sub HScrollBarQuality_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBarQuality.ValueChanged
        Dim j As Integer = HScrollBarQuality.Value
        Dim cam As frmvcx.camstruc = globals.fvcx(fvcxnr).cam_property
        With cam

            globals.fvcx(fvcxnr).settingschanged = True
            .videoquality = j

            globals.fvcx(fvcxnr).cam_property = cam
        End With

        picturequality.Text = Trim(Str(j))
    End Sub


    ''' <summary>
    ''' During shutdown the check is skipped, so no dialog can block the form from closing.
    ''' </summary>
    Private Sub TextBoxFTPSaveInterval_Validating(sender As Object, e As CancelEventArgs) Handles TextBoxFTPSaveInterval.Validating
        If Not initdone Then Exit Sub
        If Not globals.abort Then
            Dim x As Integer = myCint(TextBoxFTPSaveInterval.Text, 1)
            ' Values of 5 and above pass. e.Cancel keeps the focus in the box until a valid value
            ' is entered.
            If x < 5 Then
                myMsgBox("the FTP Save Interval has to be > 5 seconds", MsgBoxStyle.Exclamation, "invalid save interval")
                e.Cancel = True
                Exit Sub
            End If
        End If
    End Sub
End Class
