' Handles the camera tab of the per-camera window, turning each control change into an update of
' the settings held by fvcx(fvcxnr). Most handlers follow one path: they leave early while
' initdone is False, copy a settings property, change one field, assign it back and often set
' settingschanged. Guard flags stop re-entry when a handler sets its own control again, and some
' handlers call other handlers directly to reuse their logic. Buttons open driver dialogs or child
' forms, and some of them then wait in DoEvents loops until the child form is hidden or closed.
Imports System.Timers
Imports System.Web
Imports VIDEOCAPXLib
Imports Kennedy.ManagedHooks
Imports System.Drawing.Drawing2D
Imports RenreNex.RenreNex

Partial Public Class frmCamForm
    Inherits Form
    Private frmVSOptions As frmVSOptions
    ''' <summary>
    ''' Holds the open URL form so ButtonURL_Click can reuse it instead of opening a second one; it
    ''' is cleared once that instance closes.
    ''' </summary>
    Private frmWebVideoURL As frmWebVideoURL
    ''' <summary>
    ''' Guards against raising CamOnOff again while a CamOnOff is already being handled.
    ''' </summary>
    Private boolcamchanged As Boolean
    ''' <summary>
    ''' Set while CheckBoxVserver_CheckedChanged runs, so that setting CheckBoxVserver.Checked from
    ''' inside the handler returns at once instead of re-entering.
    ''' </summary>
    Private boolvserverchanged As Boolean
    ''' <summary>
    ''' Guards CheckBoxPreviewAudio_CheckedChanged against re-entry while it pushes the setting to
    ''' vcx.
    ''' </summary>
    Private boolpreviewaudio As Boolean
    Private Sub CheckBoxCam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCam.CheckedChanged
        If CheckBoxCam.Checked Then
            ' Turning a camera on needs a free license: when the count from utils.OnlineCamCounter
            ' has reached maxcams, the box is unchecked again, which re-enters this handler
            ' through the Else branch.
            If utils.OnlineCamCounter(fvcxnr, False) >= maxcams Then
                utils.WarningServerLog = "Cam " & fvcx(fvcxnr).camName & " no more cam licenses available"
                utils.myMsgBox("No more camera licenses available", MsgBoxStyle.Critical, "Cannot Use Cam")
                CheckBoxCam.Checked = False
                Exit Sub
            End If
            TimerCamFormFrame.Start()
            Try
                Me.Icon = New Icon(FormGlobals.startpath & "img/eye.ico")
            Catch

            End Try
        Else
            TimerCamFormFrame.Stop()
            Try
                Me.Icon = New Icon(FormGlobals.startpath & "img/eye4.ico")
            Catch

            End Try
        End If

        ' During start-up or automatic GUI updates, only the timer and the icon follow the box; no
        ' CamOnOff is raised.
        If Not initdone Or autogui Then
            Exit Sub
        End If
        ' Nothing is raised when the stored active state already matches the box, such as when the
        ' code that reacts to CamOnOff sets the box itself.
        If fvcx(fvcxnr).cam_property.active = CheckBoxCam.Checked Then
            Exit Sub
        End If
        If Not boolcamchanged Then
            boolcamchanged = True
            ' The box is disabled before the event is raised and is not re-enabled in this method.
            CheckBoxCam.Enabled = False
            RaiseEvent CamOnOff()
            boolcamchanged = False
        End If
    End Sub


    Private Sub CheckBoxVserver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxVserver.CheckedChanged
        ' While initializing, the configure button and the server options are only enabled or
        ' disabled, and are disabled whenever the box is checked.
        If Not initdone Or autogui Then
            ButtonConfigureVServer.Enabled = Not CheckBoxVserver.Checked
            VserverOptionsSetEnabled(Not CheckBoxVserver.Checked)
            Exit Sub
        End If
        If boolvserverchanged Then
            Exit Sub
        End If
        boolvserverchanged = True
        ' Video Server and Video Save cannot run together, so the box is reset to the stored
        ' state; the flag, already set, makes that nested change exit at once.
        If fvcx(fvcxnr).videosave_property.active Then
            utils.myMsgBox("You can't start the Video Server while Video Save is active", MsgBoxStyle.Information, "Video Server can't start")
            CheckBoxVserver.Checked = fvcx(fvcxnr).vserver_property.active
            boolvserverchanged = False
            Exit Sub
        End If
        Dim checkedboolean As Boolean = CheckBoxVserver.Checked
        Me.Cursor = Cursors.WaitCursor
        ' The property is copied, changed and assigned back; the assignment is what stores the new
        ' active state on the camera.
        Dim vserverprops As frmvcx.vserverstruc = fvcx(fvcxnr).vserver_property
        vserverprops.active = CheckBoxVserver.Checked
        vserverprops.videocheckconditions = True
        fvcx(fvcxnr).vserver_property = vserverprops
        If debugactive Then
            logger.write("checkboxvserver changed" & CheckBoxVserver.Checked.ToString)
        End If
        Me.Cursor = Cursors.Default
        ' OptionsVideoSave runs only after the new server state has been stored.
        OptionsVideoSave()
        boolvserverchanged = False
    End Sub
    Public Sub CheckBoxVserver_enabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxVserver.EnabledChanged
        If Not initdone Then
            Exit Sub
        End If
    End Sub
    Private Sub TextBoxMaxmjpeg_validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMaxmjpeg.Validated
        If Not initdone Then
            Exit Sub
        End If
        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        ' The text is converted with utils.myCint, with 500 passed as its second argument.
        camprops.maxmjpeg = utils.myCint(TextBoxMaxmjpeg.Text, 500)
        fvcx(fvcxnr).cam_property = camprops
        fvcx(fvcxnr).settingschanged = True
    End Sub

    Private Sub CheckBoxInvertLeftRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInvertLeftRight.CheckedChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim ptzprops As frmvcx.ptzstruc = fvcx(fvcxnr).ptz_property
        ptzprops.invertleftright = CheckBoxInvertLeftRight.Checked
        fvcx(fvcxnr).ptz_property = ptzprops
        fvcx(fvcxnr).settingschanged = True
    End Sub

    Private Sub CheckBoxInvertUpDown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInvertUpDown.CheckedChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim ptzprops As frmvcx.ptzstruc = fvcx(fvcxnr).ptz_property
        ptzprops.invertupdown = CheckBoxInvertUpDown.Checked
        fvcx(fvcxnr).ptz_property = ptzprops
        fvcx(fvcxnr).settingschanged = True
    End Sub

    Private Sub CheckBoxShowFramerate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowFramerate.CheckedChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        camprops.showframerate = CheckBoxShowFramerate.Checked
        fvcx(fvcxnr).cam_property = camprops
    End Sub

    Private Sub ComboBoxVoutputsize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxVoutputsize.SelectedIndexChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        ' The zoomer gets the new output size first, and the choice is then kept in the camera
        ' settings.
        fvcx(fvcxnr).zoomer.OutputSize(ComboBoxVoutputsize.Text)
        camprops.outputsize = ComboBoxVoutputsize.Text
        fvcx(fvcxnr).cam_property = camprops
    End Sub

    Private Sub CheckBoxPreviewAudio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPreviewAudio.CheckedChanged
        If Not initdone Then
            Exit Sub
        End If
        If boolpreviewaudio Then
            Exit Sub
        End If
        boolpreviewaudio = True
        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        camprops.previewaudio = CheckBoxPreviewAudio.Checked
        fvcx(fvcxnr).cam_property = camprops
        ' The setting is both stored and applied at once to the capture control.
        fvcx(fvcxnr).vcx.PreviewAudio = camprops.previewaudio
        boolpreviewaudio = False
    End Sub

    Private Sub CheckBoxEnableHighRes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEnableHighres.CheckedChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        camprops.enablehighres = CheckBoxEnableHighres.Checked
        fvcx(fvcxnr).cam_property = camprops
    End Sub

    Private Sub ButtonTuner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTuner.Click
        fvcx(fvcxnr).vcx.ShowTunerDlg()
    End Sub

    ''' <summary>
    ''' Handles MouseDown on both picture boxes; the position comes from Cursor.Position turned into
    ''' box coordinates, not from e.
    ''' </summary>
    Private Sub PictureBoxDeliver_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxAim.MouseDown, PictureBoxDeliver.MouseDown
        If Not fvcx(fvcxnr).ptz_property.active Then
            Exit Sub
        End If

        Dim x As Integer
        Dim y As Integer

        Dim mystring1 As String = ""
        Dim mystring2 As String = ""

        Dim width As Integer
        Dim height As Integer

        If sender Is PictureBoxDeliver Then
            Dim myclientpoint As Point = PictureBoxDeliver.PointToClient(Cursor.Position)
            Dim xscreen As Integer = myclientpoint.X
            Dim yscreen As Integer = myclientpoint.Y

            ' x and y go to ptzCalculatePos with the click point and the box size, and the values
            ' they hold afterwards build the move command.
            fvcx(fvcxnr).ptzCalculatePos(x, y, xscreen, yscreen, PictureBoxDeliver.Width, PictureBoxDeliver.Height)

            width = PictureBoxDeliver.Width
            height = PictureBoxDeliver.Height


        ElseIf sender Is PictureBoxAim Then
            Dim myclientpoint As Point = PictureBoxAim.PointToClient(Cursor.Position)
            Dim matrixwidth As Integer = 82
            Dim matrixheight As Integer = 54
            Dim xscreen As Integer = myclientpoint.X
            Dim yscreen As Integer = myclientpoint.Y

            fvcx(fvcxnr).ptzCalculatePos(x, y, xscreen, yscreen, PictureBoxAim.Width, PictureBoxAim.Height)

            width = PictureBoxAim.Width
            height = PictureBoxAim.Height
        End If
        ' A move is queued only when the PTZ unit is idle; otherwise the click just beeps. Str
        ' puts a leading space before positive numbers, so Trim is needed: x=120, y=45 gives
        ' "pos-120,45".
        If fvcx(fvcxnr).ptzStatus = "idle" Then
            fvcx(fvcxnr).ptzEnqueue("pos-" & Trim(Str(x)) & "," & Trim(Str(y)), 0)
        Else
            Try
                Beep()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub CheckBoxDriverZoom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDriverZoom.CheckedChanged
        If debugactive Then
            logger.write("set driverzoom = " & CheckBoxDriverZoom.Checked.ToString)
        End If
        ' The zoom boxes follow the checkbox even before initdone, so the form shows the right
        ' state while loading.
        If CheckBoxDriverZoom.Checked Then
            TextBoxMinZoom.Enabled = False
            TextBoxMaxZoom.Enabled = False
        Else
            TextBoxMinZoom.Enabled = True
            TextBoxMaxZoom.Enabled = True
        End If
        If Not initdone Then
            Exit Sub
        End If

        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        ' Driver zoom fixes the range at 1 to 2. The Validated handlers are called directly so
        ' that they store the limits and clamp the current zoom. Because the copy taken above is
        ' written back last, it has to carry the same min and max values that those handlers
        ' stored.
        If CheckBoxDriverZoom.Checked Then
            TextBoxMinZoom.Text = "1"
            TextBoxMaxZoom.Text = "2"
            camprops.maxzoom = 2
            camprops.minzoom = 1
            TextBoxMinZoom_validated(sender, e)
            TextBoxMaxZoom_validated(sender, e)
            Threading.Thread.Sleep(220)
        Else
            ' Val reads as much of a number as it can and returns 0 for text that is not numeric,
            ' so "1.5x" gives 1.5 and "abc" gives 0.
            camprops.maxzoom = Val(TextBoxMaxZoom.Text)
            camprops.minzoom = Val(TextBoxMinZoom.Text)
            TextBoxMinZoom_validated(sender, e)
            TextBoxMaxZoom_validated(sender, e)
            Threading.Thread.Sleep(220)
        End If

        camprops.driverzoom = CheckBoxDriverZoom.Checked
        fvcx(fvcxnr).cam_property = camprops
        fvcx(fvcxnr).settingschanged = True
    End Sub

    Private Sub TextBoxesZoom_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxMaxZoom.Validating, TextBoxMinZoom.Validating
        ' Cancelling keeps focus in the box while min is above max: min "3" with max "2" is
        ' refused, and equal values pass.
        If Val(TextBoxMinZoom.Text) > Val(TextBoxMaxZoom.Text) Then
            Beep()
            e.Cancel = True
        End If
    End Sub

    Private Sub TextBoxMinZoom_validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMinZoom.Validated
        If Not initdone Then
            Exit Sub
        End If

        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        camprops.minzoom = Val(TextBoxMinZoom.Text)
        ' Raises the current zoom when it is now below the minimum: a zoom of 1 with a new minimum
        ' of 1.5 calls Zoom(1.5).
        If fvcx(fvcxnr).zoomer.zoom < camprops.minzoom Then

            fvcx(fvcxnr).Zoom(camprops.minzoom)
        End If

        fvcx(fvcxnr).cam_property = camprops
        fvcx(fvcxnr).settingschanged = True
    End Sub

    Private Sub TextBoxMaxZoom_validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMaxZoom.Validated
        If Not initdone Then
            Exit Sub
        End If

        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        camprops.maxzoom = Val(TextBoxMaxZoom.Text)
        ' Lowers the current zoom when it is now above the new maximum, the mirror of the minimum
        ' handler.
        If fvcx(fvcxnr).zoomer.zoom > camprops.maxzoom Then
            fvcx(fvcxnr).Zoom(camprops.maxzoom)
        End If
        fvcx(fvcxnr).cam_property = camprops
        fvcx(fvcxnr).settingschanged = True
    End Sub

    Private Sub ComboBoxSphere_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxSphere.SelectedIndexChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim mystring As String = ComboBoxSphere.SelectedItem
        ' A string compared with > "" is true only when it is non-empty; with no selection,
        ' mystring is Nothing, which compares as empty, so the sphere box is disabled and
        ' unchecked.
        If mystring > "" Then
            If mystring.IndexOf("TrackerPod") > -1 Then
                ' For TrackerPod devices, driver zoom is unchecked, which runs
                ' CheckBoxDriverZoom_CheckedChanged, and the option is then hidden.
                CheckBoxDriverZoom.Checked = False
                CheckBoxDriverZoom.Visible = False
                CheckBoxDriverZoom.Enabled = False
            Else
                CheckBoxDriverZoom.Visible = True
                CheckBoxDriverZoom.Enabled = True
            End If
            Dim ptzprops As frmvcx.ptzstruc = fvcx(fvcxnr).ptz_property
            ptzprops.devicename = mystring
            fvcx(fvcxnr).ptz_property = ptzprops
            CheckBoxSphere.Enabled = True
        Else
            CheckBoxSphere.Enabled = False
            CheckBoxSphere.Checked = False
        End If
    End Sub

    Private Sub ButtonCaption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCaption.Click
        ' Preview marks a caption window as open. It is set before the form is shown and is not
        ' cleared in this method, so later clicks only beep.
        If Not fvcx(fvcxnr).CaptionInfo_property.Preview Then
            Dim img As Image = Nothing
            ' A frame is passed only while the capture control is connected; otherwise frmCaption
            ' gets Nothing.
            If fvcx(fvcxnr).vcx.Connected Then
                img = fvcx(fvcxnr).getCurrentImage
            End If
            Dim frmCaption = New frmCaption(img, fvcxnr)
            Dim captionprops As frmvcx.CaptionStruc = fvcx(fvcxnr).CaptionInfo_property
            captionprops.Preview = True
            fvcx(fvcxnr).CaptionInfo_property = captionprops
            frmCaption.Show()
        Else
            Beep()
        End If
    End Sub

    Private Sub CheckBoxNoLimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxNoLimit.CheckedChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        ' With no limit, the max MJPEG box is disabled because its value does not apply.
        If CheckBoxNoLimit.Checked Then
            TextBoxMaxmjpeg.Enabled = False
        Else
            TextBoxMaxmjpeg.Enabled = True
        End If
        camprops.nolimit = CheckBoxNoLimit.Checked
        fvcx(fvcxnr).cam_property = camprops
        fvcx(fvcxnr).settingschanged = True
    End Sub

    Private Sub ButtonSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSource.Click
        fvcx(fvcxnr).vcx.ShowVideoSourceDlg()

    End Sub

    Private Sub ButtonFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFormat.Click
        fvcx(fvcxnr).vcx.ShowVideoFormatDlg()

    End Sub

    Private Sub CheckBoxSavePos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSavePos.CheckedChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim ptzprops As frmvcx.ptzstruc = fvcx(fvcxnr).ptz_property
        ptzprops.webcampossave = CheckBoxSavePos.Checked
        fvcx(fvcxnr).ptz_property = ptzprops
    End Sub

    Private Sub CheckBoxRestorePos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRestorePos.CheckedChanged
        If Not initdone Then
            Exit Sub
        End If
        Dim ptzprops As frmvcx.ptzstruc = fvcx(fvcxnr).ptz_property
        ptzprops.webcamposrestore = CheckBoxRestorePos.Checked
        fvcx(fvcxnr).ptz_property = ptzprops

    End Sub

    Private Sub ButtonLocalSaveEmailSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLocalSaveEmailSend.Click
        Dim s As frmvcx.localsavestruc = fvcx(fvcxnr).localsave_property
        Dim emailform = New frmPicturemail(fvcxnr, "Local Save")
        emailform.Show()
        emailform.BringToFront()
        ' Waits for the mail form by pumping messages until it is hidden, then closes it; this
        ' click handler does not return until then.
        Do While emailform.Visible
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        Loop
        emailform.Close()
    End Sub

    Sub init_sizes()


        ' camoutputsizes is read with the same index as camvideosizes, so both arrays must have at
        ' least the same bounds. The IndexOf checks stop repeated calls from adding duplicates.
        If Not fvcx(fvcxnr).camvideosizes Is Nothing Then
            For i As Integer = fvcx(fvcxnr).camvideosizes.GetLowerBound(0) To fvcx(fvcxnr).camvideosizes.GetUpperBound(0)
                If comboboxVideoSize.Items.IndexOf(fvcx(fvcxnr).camvideosizes(i)) < 0 Then
                    comboboxVideoSize.Items.Add(fvcx(fvcxnr).camvideosizes(i))
                End If
                If ComboBoxVoutputsize.Items.IndexOf(fvcx(fvcxnr).camoutputsizes(i)) < 0 Then
                    ComboBoxVoutputsize.Items.Add(fvcx(fvcxnr).camoutputsizes(i))
                End If
            Next
        End If

    End Sub
    Sub reconnect()
        Me.Cursor = Cursors.WaitCursor
        If debugactive Then
            logger.write("video device reconnect...")
        End If
        ' After the reconnect, the device is disconnected again when the camera box is unchecked,
        ' so an inactive camera does not stay connected.
        fvcx(fvcxnr).reconnect(True)
        Threading.Thread.Sleep(200)
        If debugactive Then
            logger.write("video device reconnected")
        End If
        If Not CheckBoxCam.Checked Then
            fvcx(fvcxnr).vcx.Connected = False
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub arrangeOptionButtons()

        GroupBoxDriverOptions.SuspendLayout()

        Dim hastuner As Boolean = fvcx(fvcxnr).cam_property.isTuner

        ' The group height is split into 4 slots with a tuner and 3 without. Height 120 with a
        ' tuner gives i=30, so Source, Format and Tuner sit at 20, 50 and 80. Without a tuner,
        ' i=40 and Source is at CInt(26.67)=27.
        Dim i As Integer = GroupBoxDriverOptions.Height
        Dim selectedVideoInput As String = ""

        ButtonTuner.Visible = hastuner

        If hastuner Then
            i = CInt(i / 4)
            LabelTVTuner.Visible = True
        Else
            i = CInt(i / 3)
        End If

        ButtonSource.Top = CInt(i / 3 * 2)
        ButtonFormat.Top = ButtonSource.Top + i
        ButtonTuner.Top = ButtonSource.Top + 2 * i
        GroupBoxDriverOptions.ResumeLayout()
        If fvcx(fvcxnr).cam_property.hasVideoInputs Then
            LabelMultiInput.Visible = True
            ComboBoxVideoInputs.Visible = True
            ComboBoxVideoInputs.Items.Clear()


            ' i is reused here as the loop index. Each non-empty entry is shown from the text
            ' after its first ":"; with no colon, IndexOf gives -1, so the whole text is shown.
            For i = 0 To fvcx(fvcxnr).VideoInputsText.GetLength(0) - 1
                If fvcx(fvcxnr).VideoInputsText(i) > "" Then
                    If fvcx(fvcxnr).cam_property.selectedVideoInput = fvcx(fvcxnr).videoinputs(i) Then
                        selectedVideoInput = (fvcx(fvcxnr).VideoInputsText(i).Substring(fvcx(fvcxnr).VideoInputsText(i).IndexOf(":") + 1))
                    End If

                    ComboBoxVideoInputs.Items.Add(fvcx(fvcxnr).VideoInputsText(i).Substring(fvcx(fvcxnr).VideoInputsText(i).IndexOf(":") + 1))
                End If
            Next
            ' When the stored input is not in the list, IndexOf returns -1, which leaves the combo
            ' box with no selection.
            ComboBoxVideoInputs.SelectedIndex = ComboBoxVideoInputs.Items.IndexOf(selectedVideoInput)
        End If
    End Sub
    Private Sub TextBoxName_validate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxName.Validating
        If Not initdone Then
            Exit Sub
        End If

        ' A name used by any other non-Nothing camera slot is refused and focus stays in the box;
        ' the camera's own slot is skipped, so re-entering its current name is accepted.
        For i As Integer = fvcx.GetLowerBound(0) To fvcx.GetUpperBound(0)
            If Not fvcx(i) Is Nothing Then
                If fvcx(i).cam_property.name = TextBoxName.Text And Not i = fvcxnr Then
                    utils.myMsgBox(TextBoxName.Text & " is used for another cam already", MsgBoxStyle.Exclamation, "Illegal Camera Name")
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        Next

        Dim camprops As frmvcx.camstruc = fvcx(fvcxnr).cam_property
        camprops.name = TextBoxName.Text
        fvcx(fvcxnr).cam_property = camprops
    End Sub
    Private Sub ButtonURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonURL.Click
        Dim oldframerate As Integer
        ' The old frame rate is kept so the frame-rate box is updated only if the URL form changed
        ' the rate.
        With fvcx(fvcxnr).cam_property
            oldframerate = CInt(.framerates)
        End With
        Me.Cursor = Cursors.WaitCursor
        If frmWebVideoURL Is Nothing Then
            frmWebVideoURL = New frmWebVideoURL(fvcxnr)
            frmWebVideoURL.Show()
        End If
        Me.Cursor = Cursors.Default
        Dim webform As frmWebVideoURL = frmWebVideoURL
        webform.Activate()
        ' Blocks this handler by polling isClosed every 50 ms while pumping messages, then clears
        ' the field only if it still points to this instance.
        Do While Not webform.isClosed
            Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        Loop
        webform.Close()
        If frmWebVideoURL Is webform Then
            frmWebVideoURL = Nothing
        End If
        If oldframerate <> fvcx(fvcxnr).cam_property.framerates Then
            FrameRate.Text = CStr(fvcx(fvcxnr).cam_property.framerates)
        End If
    End Sub


End Class
