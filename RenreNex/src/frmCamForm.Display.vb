' Fills the camera settings form from the per-camera settings held in globals.fvcx(fvcxnr), and
' keeps its status checkboxes in step with the running state of the camera, PTZ and vserver parts.
' set_read_values does the bulk load. When called with firstinit it also sizes the combo boxes,
' looks up the PTZ device, retitles the form and test-logs into FTP. Where a stored value is
' missing it writes the form's default back into the settings. The display*running methods color a
' checkbox green or yellow and, while autogui is raised, make its Checked state match the stored
' active flag. The callback subs at the end move control updates onto the form's thread with
' Invoke, so checked and enabled changes can be requested from other threads.
#Region "Imports"

Imports System.Threading
Imports System.Windows.Forms

Imports System
Imports System.IO
Imports Microsoft
Imports Microsoft.Win32
Imports System.Security
Imports System.Drawing
Imports AxVIDEOCAPXLib
Imports System.Management
Imports System.Net.Sockets
Imports System.Windows
Imports Kennedy.ManagedHooks
Imports RenreNex.RenreNex

#End Region

Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form


#Region "Gui Helper Functions"

    ''' <summary>
    ''' Copies the stored settings for camera fvcxnr into the controls. firstinit=True also runs the
    ''' one-time steps: sizes, PTZ device lookup, title, FTP login test and camera checked state.
    ''' False only refreshes values. Property groups are edited as a local copy and assigned back
    ''' whole, because an edit counts only once it is written to globals.fvcx(fvcxnr). Exceptions
    ''' from CInt or the scrollbar are not caught here, so they end the method before Reconfigured
    ''' is cleared.
    ''' </summary>
    Public Sub set_read_values(ByVal firstinit As Boolean)
        Dim i As Integer
        Dim camprop As frmvcx.camstruc
        Dim changesmade As Boolean
        Dim ftpprop As frmvcx.ftpstruc
        Dim localsaveprop As frmvcx.localsavestruc
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set max mjpg file size
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.TextBoxMaxmjpeg.Text = Trim(Str(globals.fvcx(fvcxnr).cam_property.maxmjpeg))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set camera name
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If globals.fvcx(fvcxnr).cam_property.name > "" Then
            TextBoxName.Text = globals.fvcx(fvcxnr).cam_property.name
        Else
            ' An empty stored name falls back to the form caption. On first init this runs before
            ' the caption is replaced by the device name further down, so it picks up the earlier
            ' caption.
            TextBoxName.Text = Me.Text
        End If

        ' init_sizes runs only on first init, and before the size combo boxes are selected below.
        If firstinit Then
            init_sizes()
        End If


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set video size and output video size
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        camprop = globals.fvcx(fvcxnr).cam_property
        ' changesmade records whether a default was filled into camprop, so the copy is written
        ' back only in that case.
        changesmade = False
        If camprop.inputvideosize > "" Then
            If Me.comboboxVideoSize.SelectedItem IsNot camprop.inputvideosize Then
                ' FindString selects the first item that begins with the stored text. When nothing
                ' matches it returns -1, which clears the selection instead of throwing.
                Me.comboboxVideoSize.SelectedIndex = Me.comboboxVideoSize.FindString(camprop.inputvideosize)
            End If
        Else
            ' With no stored input size, the first list entry becomes the selection and is stored
            ' back, so the setting is not left empty after this.
            Me.comboboxVideoSize.SelectedIndex = 0
            camprop.inputvideosize = CType(Me.comboboxVideoSize.SelectedItem, String)
            changesmade = True
        End If
        If camprop.outputsize > "" Then
            If Me.ComboBoxVoutputsize.Text <> camprop.outputsize Then
                Try
                    ' IndexOf needs an exact match, and a missing value gives -1 and clears the
                    ' selection. Any exception from the setter is only logged when debugging is
                    ' active.
                    Me.ComboBoxVoutputsize.SelectedIndex = Me.ComboBoxVoutputsize.Items.IndexOf(camprop.outputsize)
                Catch ex As Exception
                    If globals.debugactive Then globals.logger.write("unable to set selected output size " & camprop.outputsize & " " & ex.Message)
                End Try
            End If
        Else
            Me.ComboBoxVoutputsize.SelectedIndex = 0
            camprop.outputsize = CType(Me.ComboBoxVoutputsize.SelectedItem, String)
            changesmade = True

        End If
        If changesmade Then globals.fvcx(fvcxnr).cam_property = camprop

        Me.CheckBoxNoLimit.Checked = globals.fvcx(fvcxnr).cam_property.nolimit

        If globals.fvcx(fvcxnr).cam_property.nolimit Then Me.TextBoxMaxmjpeg.Enabled = False

        ' The stored rate must lie between 1/300 frame per second (0.00333...) and 30. Val reads
        ' only a leading number, so text without one yields 0 and fails the check. On failure the
        ' rate currently shown in FrameRate is stored instead, without being checked again.
        If (Val(globals.fvcx(fvcxnr).cam_property.framerates) > 30) Or (Val(globals.fvcx(fvcxnr).cam_property.framerates) < 0.00333333333333333) Then
            utils.myMsgBox("Illegal Frame Ratethe frame rate has to be between " & Trim(Str(0.00333333333333333D)) & " and " & Trim(Str(30)), MsgBoxStyle.Exclamation, "Frame Rate")
            camprop.framerates = Val(Me.FrameRate.Text)
            globals.fvcx(fvcxnr).cam_property = camprop
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set FrameRate
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.FrameRate.Text = Trim(Str(globals.fvcx(fvcxnr).cam_property.framerates))
        ' Both timers tick once per frame, with interval = 1000 / rate in ms. For example, 5 fps
        ' gives 200, 30 fps gives 33 (33.33 rounded) and the lowest allowed rate gives 300000. A
        ' rate of 0 makes the division infinite, and CInt then throws an overflow.
        globals.fvcx(fvcxnr).TimerGrabFrame.Interval = CInt(1000 / Val(globals.fvcx(fvcxnr).cam_property.framerates))
        Me.TimerCamFormFrame.Interval = CInt(1000 / Val(globals.fvcx(fvcxnr).cam_property.framerates))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set max and min zoom
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.TextBoxMinZoom.Text = Trim(Str(globals.fvcx(fvcxnr).cam_property.minzoom))
        Me.TextBoxMaxZoom.Text = Trim(Str(globals.fvcx(fvcxnr).cam_property.maxzoom))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set  driver based motor driven zoom function
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.CheckBoxDriverZoom.Checked = globals.fvcx(fvcxnr).cam_property.driverzoom

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set inversion of upside down camera
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.CheckBoxInvertLeftRight.Checked = globals.fvcx(fvcxnr).ptz_property.invertleftright
        Me.CheckBoxInvertUpDown.Checked = globals.fvcx(fvcxnr).ptz_property.invertupdown

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set show framerate statistic .
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.CheckBoxShowFramerate.Checked = globals.fvcx(fvcxnr).cam_property.showframerate

        Me.CheckBoxPreviewAudio.Checked = globals.fvcx(fvcxnr).cam_property.previewaudio

        Me.CheckBoxEnableHighres.Checked = globals.fvcx(fvcxnr).cam_property.enablehighres

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set localsavereplayframerate
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.FrameRate.Text = Trim(Str(globals.fvcx(fvcxnr).cam_property.framerates))
        Me.LocalSaveReplayFramerate.Text = Trim(Str(globals.fvcx(fvcxnr).localsave_property.motion.motionreplayframerate))
        Me.CheckBoxLocalSaveMotionDetection.Checked = globals.fvcx(fvcxnr).localsave_property.motion.motioncheck
        Me.CheckBoxLocalSaveSupressMotionDetection.Checked = globals.fvcx(fvcxnr).localsave_property.motion.motionnomove

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set Save Pos Flag
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.CheckBoxSavePos.Checked = globals.fvcx(fvcxnr).ptz_property.webcampossave
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set restore pos flag
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.CheckBoxRestorePos.Checked = globals.fvcx(fvcxnr).ptz_property.webcamposrestore

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set selection of tpphysical  and sphere device
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If firstinit Then
            ' The PTZ device lookup happens only on first init and only when a device is
            ' configured. Any exception is logged, and the sphere controls stay as they were.
            If globals.fvcx(fvcxnr).ptz_property.tpdevice > "" Then
                Dim devicename As String
                Dim result As Boolean
                Try
                    devicename = globals.fvcx(fvcxnr).ptz_property.devicename
                    result = False
                    If globals.debugactive Then globals.logger.write("search for tpdevice " & globals.fvcx(fvcxnr).ptz_property.tpdevice)
                    ' result decides below whether the stored device name is selected in the
                    ' sphere list or the sphere checkbox is disabled.
                    result = globals.fvcx(fvcxnr).ptzfound(i)

                    ' These are substring checks on the stored device name. One name shows the
                    ' alternative-homing option. Another turns driver zoom off and hides it,
                    ' overriding the value loaded from driverzoom above.
                    If devicename.IndexOf("Logitech PTZ") > -1 Then
                        CheckBoxUseAlternativeHoming.Visible = True
                    End If
                    If devicename.IndexOf("TrackerPod") > -1 Then
                        CheckBoxDriverZoom.Checked = False
                        CheckBoxDriverZoom.Visible = False
                    End If
                    If result Then
                        globals.logger.write("    found  tpdevice " & globals.fvcx(fvcxnr).ptz_property.tpdevice & " as " & Str(i))
                        ' IndexOf gives -1 when the name is not in the list, which clears the
                        ' selection rather than throwing.
                        ComboBoxSphere.SelectedIndex = ComboBoxSphere.Items.IndexOf(devicename)
                        CheckBoxSphere.Checked = globals.fvcx(fvcxnr).ptz_property.active
                    Else
                        ' When no device was found, the sphere checkbox is unchecked and locked so
                        ' it cannot be turned on.
                        CheckBoxSphere.Enabled = False
                        CheckBoxSphere.Checked = False
                    End If
                Catch ex As Exception
                    If globals.debugactive Then globals.logger.write("Problem with selected device " & ex.Message)
                End Try
            End If
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set selected center home function
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        CheckBoxUseAlternativeHoming.Checked = globals.fvcx(fvcxnr).ptz_property.AlternativeHoming

        CheckBoxFollowMotion.Checked = globals.fvcx(fvcxnr).ptz_property.followMotion

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set selected camera
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        CheckBoxRestoreOnStartup.Checked = globals.fvcx(fvcxnr).ptz_property.webcamposrestore
        ' On first init a configured camera device name replaces the form caption. This is also
        ' the caption that a later call would use as the default name.
        If firstinit Then
            If globals.fvcx(fvcxnr).cam_property.camdevice > "" Then
                Me.Text = globals.fvcx(fvcxnr).cam_property.camdevice
            End If
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set ftp options
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With globals.fvcx(fvcxnr).ftp_property
            ' The FTP controls are loaded straight from ftp_property. Some motion fields are
            ' assigned twice, once here and again inside the nested block, with the same values.
            Me.CheckBoxFTP.Checked = .active
            Me.CheckBoxFTPMotionDetection.Checked = .motion.motioncheck
            Me.CheckBoxFTPmotionSound.Checked = .motion.motionbeep
            Me.CheckBoxFTPSaveCaption.Checked = .SaveCaption
            Me.CheckBoxFTPSupressMotionDetection.Checked = .motion.motionnomove
            Me.CheckBoxFTPTimeFile.Checked = .FTPTimeFile
            Me.TextBoxFtpdir.Text = .ftpdir
            Me.TextBoxFTPfile.Text = .ftpfile
            Me.ftpport.Text = Trim(CStr(.ftpport))

            Me.TextBoxFTPMotionIgnoreFirst.Text = CStr(.motion.MotionIgnoreFirst)
            Me.TextBoxFTPSaveInterval.Text = CStr(.saveinterval)
            Me.ftphost.Text = .ftphost
            Me.ftpuser.Text = .ftpuser
            Me.ftppassword.Text = .ftppassword

            With .motion
                ' An empty music file shows motion.wav under the start path. This default is only
                ' displayed and is not stored in the settings.
                If .musicfile = "" Then
                    Me.FTPmusicfile.Text = FormGlobals.startpath & "motion.wav"
                Else
                    Me.FTPmusicfile.Text = .musicfile
                End If

                ' A trigger of 0 or less is replaced by the number already in the textbox and
                ' stored back. That text must be numeric, since CInt throws on anything else and
                ' nothing here catches it.
                If .MotionTrigger > 0 Then
                    Me.TextBoxFTPMOtionTrigger.Text = Trim(CStr(.MotionTrigger))
                Else
                    ftpprop = globals.fvcx(fvcxnr).ftp_property
                    ftpprop.motion.MotionTrigger = CInt(Me.TextBoxFTPMOtionTrigger.Text)
                    globals.fvcx(fvcxnr).ftp_property = ftpprop
                End If
                Me.CheckBoxFTPAutoTrigger.Checked = .AutoTrigger
                Me.TextBoxFTPUserIdleTime.Text = Trim(Str(.motionidleuserminutes))
                Me.CheckBoxFTPUserIdle.Checked = .motiondetectidleuser

                Me.TextBoxFTPMotionIgnoreFirst.Text = Trim(CStr(.MotionIgnoreFirst))
                Me.CheckBoxFTPSupressMotionDetection.Checked = .motionnomove
                Me.CheckBoxFTPmotionSound.Checked = .motionbeep

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ''' set ftp backgroundcolor
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If Me.CheckBoxFTP.Checked Then
                    If firstinit Then
                        Me.CheckBoxFTP.BackColor = Color.LightGreen
                        Dim ftpload As New clsFTP
                        ftpload.RemoteHostFTPServer = ftphost.Text
                        ftpload.RemotePassword = ftppassword.Text
                        ftpload.RemoteUser = ftpuser.Text
                        ftpload.RemotePath = Me.TextBoxFtpdir.Text
                        ftpload.RemotePort = CInt(ftpport.Text)

                        Try
                            If ftpload.Login() Then
                            Else
                                utils.myMsgBox("FTP Login failed during config read", MsgBoxStyle.Exclamation, GroupBoxFTP.Text)
                                Me.CheckBoxFTP.Checked = False
                                Me.CheckBoxFTP.BackColor = Color.LightYellow
                            End If
                        Catch e As Exception
                            If globals.debugactive Then globals.logger.write("ftp login failed during config read " & e.Message)
                            utils.myMsgBox("FTP Login failed during config read", MsgBoxStyle.Exclamation, GroupBoxFTP.Text)
                            Me.CheckBoxFTP.Checked = False
                            Me.CheckBoxFTP.BackColor = Color.LightYellow
                        End Try

                        ftpload.CloseConnection()

                    End If
                Else
                    Me.CheckBoxFTP.BackColor = Color.LightYellow
                End If
            End With

            ' Recolors from the final checked state. This covers both the login result and later
            ' refreshes where firstinit is False and no login was tried.
            If Me.CheckBoxFTP.Checked Then
                Me.CheckBoxFTP.BackColor = Color.LightGreen
            Else
                Me.CheckBoxFTP.BackColor = Color.LightYellow
            End If
        End With

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set background colors
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If globals.fvcx(fvcxnr).cam_property.camdevice > "" Then
            Me.CheckBoxCam.BackColor = Color.LightYellow
        Else
            Me.CheckBoxCam.BackColor = Color.LightCoral
        End If
        If globals.fvcx(fvcxnr).ptz_property.tpdevice > "" Then
            Me.CheckBoxSphere.BackColor = Color.LightYellow
        Else
            Me.CheckBoxSphere.BackColor = Color.LightCoral
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set video quality
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.HScrollBarQuality.Value = globals.fvcx(fvcxnr).cam_property.videoquality
        Me.picturequality.Text = Trim(Str(globals.fvcx(fvcxnr).cam_property.videoquality))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set sphere and camera boolean flags
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If globals.fvcx(fvcxnr).ptz_property.devicename > "" Then
            ' This is set only when a device name is stored, but the checked state is assigned
            ' again unconditionally near the end of the method.
            Me.CheckBoxSphere.Checked = globals.fvcx(fvcxnr).ptz_property.active
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' set select localsave file parameter
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        With globals.fvcx(fvcxnr).localsave_property
            Me.TextBoxLocalSaveInterval.Text = Trim(Str(.saveinterval))
            Me.TextBoxLocalSaveDir.Text = .LocalSaveDir
            Me.TextBoxLocalSaveFile.Text = .localsavefile
            Me.CheckBoxLocalSave.Checked = .active
            Me.CheckBoxLocalSaveSaveOnWeb.Checked = .saveonwebaccess
            Me.CheckBoxLocalSaveTimeFile.Checked = .LocalSaveTimeFile
            Me.CheckBoxLocalSaveCaption.Checked = .SaveCaption
            ' The local-save color follows the stored active flag directly, with no connection
            ' test as there is for FTP.
            If .active Then
                Me.CheckBoxLocalSave.BackColor = Color.LightGreen
            Else
                Me.CheckBoxLocalSave.BackColor = Color.LightYellow
            End If
            With .motion

                Me.TextBoxLocalSaveMotionIgnoreFirst.Text = Trim(CStr(.MotionIgnoreFirst))
                Me.TextBoxLocalSaveReplay.Text = Trim(CStr(.motionreplaycount))
                ' Same fallback as for FTP: a trigger of 0 or less takes the textbox number and
                ' stores it, and that text must convert with CInt.
                If .MotionTrigger > 0 Then
                    Me.TextBoxLocalSaveMotionTrigger.Text = Trim(CStr(.MotionTrigger))
                Else
                    localsaveprop = globals.fvcx(fvcxnr).localsave_property
                    localsaveprop.motion.MotionTrigger = CInt(Me.TextBoxLocalSaveMotionTrigger.Text)
                    globals.fvcx(fvcxnr).localsave_property = localsaveprop

                End If
                Me.CheckBoxLocalSaveAutoTrigger.Checked = .AutoTrigger
                Me.LocalSaveReplayFramerate.Text = Trim(CStr(.motionreplayframerate))
                Me.CheckBoxLocalSaveSupressMotionDetection.Checked = .motionnomove
                Me.CheckBoxLocalSaveUserIdle.Checked = .motiondetectidleuser
                Me.TextBoxLocalSaveUserIdleTime.Text = Trim(Str(.motionidleuserminutes))
                Me.CheckBoxLocalSaveMotionBeep.Checked = .motionbeep
                ' As with FTP, the motion.wav default is only shown and is not written back.
                If .musicfile = "" Then
                    Me.LocalSavemusicfile.Text = FormGlobals.startpath & "motion.wav"
                Else
                    Me.LocalSavemusicfile.Text = .musicfile
                End If

            End With
        End With

        Me.CheckBoxShowFramerate.Checked = globals.fvcx(fvcxnr).cam_property.showframerate

        ' The sphere and vserver checked states come straight from the stored active flags. This
        ' overrides the conditional sphere assignment above.
        Me.CheckBoxSphere.Checked = globals.fvcx(fvcxnr).ptz_property.active
        Me.CheckBoxVserver.Checked = globals.fvcx(fvcxnr).vserver_property.active

        ' The camera checkbox is driven by the stored flag only on first init and only when a
        ' device is configured. Later refreshes leave it to displaycamrunning.
        If firstinit Then
            If globals.fvcx(fvcxnr).cam_property.camdevice > "" Then
                CheckBoxCam.Checked = globals.fvcx(fvcxnr).cam_property.active
            End If
        End If

        ' OptionsVideoSave runs after every control has been filled, so it works from the loaded
        ' values.
        Me.OptionsVideoSave()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' clear reconfigure flag
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        globals.fvcx(fvcxnr).Reconfigured = False

    End Sub


#End Region

#Region "VSERVR GUI HELPER"
    ''' <summary>
    ''' Green means the vserver is running and yellow means it is not. BackColor is changed only
    ''' when it differs, which avoids repeated repaints when this is polled.
    ''' </summary>
    Public Sub displayvserverrunning()

        If globals.fvcx(fvcxnr).vserver_property.vserverrunning Then
            If CheckBoxVserver.BackColor <> Color.LightGreen Then Me.CheckBoxVserverSetBackColor(Color.LightGreen)

        Else
            If CheckBoxVserver.BackColor <> Color.LightYellow Then Me.CheckBoxVserverSetBackColor(Color.LightYellow)

        End If
        ' The early return skips setting Checked, and so skips its change event, when the box
        ' already matches the stored active flag.
        If CheckBoxVserver.Checked = globals.fvcx(fvcxnr).vserver_property.active Then Return
        ' autogui stays true for the whole change, because the setter either runs directly or
        ' waits in Invoke until the UI thread is done. Code reading autogui during the checkbox
        ' events can therefore tell the change came from here.
        autogui = True
        CheckBoxVserverSetChecked(globals.fvcx(fvcxnr).vserver_property.active)
        autogui = False
    End Sub
#End Region

#Region "PTZ GUI HANDLER"

    ''' <summary>
    ''' Same pattern as displayvserverrunning, driven by ptz_property.ptzrunning for the color and
    ''' ptz_property.active for the checked state.
    ''' </summary>
    Public Sub displayptzrunning()

        If globals.fvcx(fvcxnr).ptz_property.ptzrunning Then
            If CheckBoxSphere.BackColor <> Color.LightGreen Then CheckBoxSphereSetBackColor(Color.LightGreen)

        Else
            If CheckBoxSphere.BackColor <> Color.LightYellow Then CheckBoxSphereSetBackColor(Color.LightYellow)

        End If
        If CheckBoxSphere.Checked = globals.fvcx(fvcxnr).ptz_property.active Then Return
        autogui = True
        CheckBoxSphereSetChecked(globals.fvcx(fvcxnr).ptz_property.active)
        autogui = False

    End Sub

#End Region

#Region "camera GUI HANDLER"

    ''' <summary>
    ''' Same pattern for the camera, using cam_property.camrunning for the color and
    ''' cam_property.active for the checked state.
    ''' </summary>
    Public Sub displaycamrunning()

        If globals.fvcx(fvcxnr).cam_property.camrunning Then
            If CheckBoxCam.BackColor <> Color.LightGreen Then CheckBoxCamSetBackColor(Color.LightGreen)

        Else
            If CheckBoxCam.BackColor <> Color.LightYellow Then CheckBoxCamSetBackColor(Color.LightYellow)

        End If
        If CheckBoxCam.Checked = globals.fvcx(fvcxnr).cam_property.active Then Return
        autogui = True
        CheckBoxCamSetChecked(globals.fvcx(fvcxnr).cam_property.active)
        autogui = False

    End Sub

#End Region

#Region "Delegates and Thread Callbacks"


    ''' <summary>
    ''' Each setter below follows one pattern. Called off the form's thread, it wraps itself in a
    ''' delegate and runs again through Me.Invoke, which blocks until the UI thread has made the
    ''' change. That inner call then takes the direct branch. Any exception from Invoke, such as
    ''' when the form's handle is gone, is swallowed and the update is dropped.
    ''' </summary>
    Delegate Sub VserverOptionsSetEnabledCallback(ByVal enabled As Boolean)
    ''' <summary>
    ''' Tests the group box's thread but enables only the configure button, leaving the rest of the
    ''' vserver group as it is.
    ''' </summary>
    Private Sub VserverOptionsSetEnabled(ByVal enabled As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.GroupBoxVserver.InvokeRequired Then
            Dim d As New VserverOptionsSetEnabledCallback(AddressOf VserverOptionsSetEnabled)
            Try
                Me.Invoke(d, New Object() {enabled})
            Catch ex As Exception
            End Try
        Else
            ButtonConfigureVServer.Enabled = enabled
        End If
    End Sub


    Delegate Sub GroupBoxVserverSetEnabledCallback(ByVal enabled As Boolean)
    ''' <summary>
    ''' Enables or disables the whole vserver group box, and with it every control it contains.
    ''' </summary>
    Private Sub GroupBoxVserverSetEnabled(ByVal enabled As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.GroupBoxVserver.InvokeRequired Then
            Dim d As New GroupBoxVserverSetEnabledCallback(AddressOf GroupBoxVserverSetEnabled)
            Try
                Me.Invoke(d, New Object() {enabled})
            Catch ex As Exception
            End Try
        Else
            GroupBoxVserver.Enabled = enabled
        End If
    End Sub


    Delegate Sub CheckBoxVserverSetEnabledCallback(ByVal enabled As Boolean)
    ''' <summary>
    ''' Changes only whether the user can click the vserver checkbox, not its checked state.
    ''' </summary>
    Private Sub CheckBoxVserverSetEnabled(ByVal enabled As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.CheckBoxVserver.InvokeRequired Then
            Dim d As New CheckBoxVserverSetEnabledCallback(AddressOf CheckBoxVserverSetEnabled)
            Try
                Me.Invoke(d, New Object() {enabled})
            Catch ex As Exception
            End Try
        Else
            Me.CheckBoxVserver.Enabled = enabled
        End If
    End Sub

    Delegate Sub CheckBoxVserverSetCheckedCallback(ByVal enabled As Boolean)
    ''' <summary>
    ''' Used by displayvserverrunning. Setting Checked raises the checkbox's change event on the UI
    ''' thread while autogui is still true.
    ''' </summary>
    Private Sub CheckBoxVserverSetChecked(ByVal enabled As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.CheckBoxVserver.InvokeRequired Then
            Dim d As New CheckBoxVserverSetCheckedCallback(AddressOf CheckBoxVserverSetChecked)
            Try
                Me.Invoke(d, New Object() {enabled})
            Catch ex As Exception
            End Try
        Else
            Me.CheckBoxVserver.Checked = enabled
        End If
    End Sub

    ''' <summary>
    ''' groupboxvideosetenabled
    ''' </summary>
    Delegate Sub GroupBoxVideoSetEnabledCallback(ByVal enabled As Boolean)

    ''' <summary>
    ''' Both the video file and the video options group boxes are switched together in one call, so
    ''' they never end up in different states through this method.
    ''' </summary>
    Private Sub GroupBoxVideoSetEnabled(ByVal enabled As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.GroupBoxVideoFile.InvokeRequired Then
            Dim d As New GroupBoxVideoSetEnabledCallback(AddressOf GroupBoxVideoSetEnabled)
            Try
                Me.Invoke(d, New Object() {enabled})
            Catch ex As Exception

            End Try
        Else
            GroupBoxVideoFile.Enabled = enabled
            GroupBoxVideoOptions.Enabled = enabled

        End If
    End Sub

    Delegate Sub CheckBoxSphereSetCheckedCallback(ByVal enabled As Boolean)
    ''' <summary>
    ''' Used by displayptzrunning. As with the vserver setter, the change event fires on the UI
    ''' thread inside the Invoke call.
    ''' </summary>
    Private Sub CheckBoxSphereSetChecked(ByVal enabled As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.CheckBoxSphere.InvokeRequired Then
            Dim d As New CheckBoxSphereSetCheckedCallback(AddressOf CheckBoxSphereSetChecked)
            Try
                Me.Invoke(d, New Object() {enabled})
            Catch ex As Exception
            End Try
        Else
            Me.CheckBoxSphere.Checked = enabled
        End If
    End Sub

#End Region

End Class
