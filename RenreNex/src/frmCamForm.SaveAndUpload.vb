' Event handlers for the camera form's video-save, local-save and FTP-upload panels copy each
' control's value into the settings of the camera that fvcxnr selects in globals.fvcx. Each
' handler reads the relevant property (videosave_property, localsave_property or ftp_property)
' into a local, changes one field and assigns the whole value back, so a change is kept only if
' that final assignment runs. Most handlers return at once while initdone is false, so filling the
' controls during form setup does not write back into the settings; colour and enabled-state
' updates that must match the loaded values come before that check. Checkboxes that can clear
' themselves use a Static busy flag to ignore the nested CheckedChanged this raises. File-name
' checks go through checkLocalSaveFilename and checkFTPFilename, and enabling FTP or pressing the
' test button first logs in through clsFTP.
#Region "Imports"

Imports System
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Management
Imports System.Threading
Imports RenreNex.RenreNex

#End Region

Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

#Region "Video Save"

    ''' <summary>
    ''' Toggles video saving for this camera: a click while active stops it, and a click while
    ''' inactive starts it, after asking about overwriting when needed.
    ''' </summary>
    Private Sub ButtonRecording_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRecording.Click
        If Not initdone Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' Works on a local copy of the settings; nothing takes effect until the copy is assigned
        ' back below.
        Dim vsp As frmvcx.videosavestruc = globals.fvcx(fvcxnr).videosave_property

        ' Stopping needs no confirmation and is never blocked.
        If vsp.active Then
            vsp.active = False
        Else
            ' currently not active, start video save, 1st check overwrite condition
            If Not vsp.svfilenametimebased AndAlso File.Exists(TextBoxVideoSaveDir.Text & "/" & TextBoxVideoFilename.Text) Then
                'ask for overwrite
                If utils.myMsgBox("Do you want to overwrite " & TextBoxVideoFilename.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.MsgBoxSetForeground, "Video Save") = MsgBoxResult.Ok Then
                    ' Choosing Cancel leaves active False, so the recording stays off and the
                    ' button below shows the unchanged state.
                    vsp.active = True
                End If
            Else
                vsp.active = True
            End If


        End If
        ' Writing the copy back is the step that starts or stops saving; without it the click
        ' would have no effect.
        globals.fvcx(fvcxnr).videosave_property = vsp
        ' The property is read again after the assignment so the button is set from the stored
        ' state's svactive flag rather than from the local copy's active flag.
        vsp = globals.fvcx(fvcxnr).videosave_property
        SetRecordingButton(vsp.svactive)
        Cursor = Cursors.Default
    End Sub

    Private Sub TextBoxVideoSaveMotionTrigger_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVideoSaveMotionTrigger.Validated
        If Not initdone Then Exit Sub
        ' Empty text is ignored, so clearing the box keeps the trigger value already stored.
        If TextBoxVideoSaveMotionTrigger.Text = "" Then Exit Sub
        Dim vsp As frmvcx.videosavestruc = globals.fvcx(fvcxnr).videosave_property
        ' The text goes through utils.myCint with 50 as its second argument before it is stored as
        ' the motion trigger.
        vsp.svmotiontrigger = RenreNex.utils.myCint(TextBoxVideoSaveMotionTrigger.Text, 50)
        globals.fvcx(fvcxnr).videosave_property = vsp
    End Sub

    Private Sub CheckBoxVideoSaveAutoTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxVideoSaveAutoTrigger.CheckedChanged
        ' The manual trigger box is enabled only when auto trigger is off; this runs before the
        ' initdone check so the box also matches the value loaded at setup.
        TextBoxVideoSaveMotionTrigger.Enabled = Not CheckBoxVideoSaveAutoTrigger.Checked
        If Not initdone Then Exit Sub
        Dim vsp As frmvcx.videosavestruc = globals.fvcx(fvcxnr).videosave_property
        vsp.svautotrigger = CheckBoxVideoSaveAutoTrigger.Checked
        globals.fvcx(fvcxnr).videosave_property = vsp

    End Sub

#End Region

#Region "Local Save"

#Region "postl"
    ''' <summary>
    ''' Stores the replay count and sets settingschanged. Unlike the motion-trigger boxes, empty
    ''' text is not skipped but passed to myCint with 50 as its second argument.
    ''' </summary>
    Private Sub TextBoxLocalSaveReplay_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLocalSaveReplay.Validated
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.motionreplaycount = RenreNex.utils.myCint(TextBoxLocalSaveReplay.Text, 50)
        globals.fvcx(fvcxnr).localsave_property = lsp
        globals.fvcx(fvcxnr).settingschanged = True
    End Sub
    ' FR26 Save Interval
    Private Sub TextBoxLocalSaveInterval_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLocalSaveInterval.Validated
        ' Stores the local save interval, passing 60 as myCint's second argument, and flags the
        ' settings as changed.
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.saveinterval = RenreNex.utils.myCint(TextBoxLocalSaveInterval.Text, 60)
        globals.fvcx(fvcxnr).localsave_property = lsp
        globals.fvcx(fvcxnr).settingschanged = True
    End Sub
    ''' <summary>
    ''' Opens frmMain.GetPath starting from the current directory text. There is no initdone check,
    ''' because this runs only on a user click.
    ''' </summary>
    Private Sub ButtonSaveDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveDir.Click
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        Dim s As String = frmMain.GetPath(TextBoxLocalSaveDir.Text, "")
        ' The string comparison s > "" is true for any non-empty result, so an empty return leaves
        ' the text box and the stored directory as they were.
        If s > "" Then TextBoxLocalSaveDir.Text = s
        globals.fvcx(fvcxnr).settingschanged = True
        lsp.LocalSaveDir = TextBoxLocalSaveDir.Text
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub

    ''' <summary>
    ''' Turns local saving on or off, refusing to turn it on without a usable file name.
    ''' </summary>
    Private Sub CheckBoxLocalSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSave.CheckedChanged
        Static busy As Boolean
        ' The colour is set before the initdone check so the box also shows green or yellow for
        ' the state loaded at setup.
        If CheckBoxLocalSave.Checked = True Then
            CheckBoxLocalSave.BackColor = Color.LightGreen
        Else
            CheckBoxLocalSave.BackColor = Color.LightYellow
        End If

        If Not initdone Then
            Exit Sub
        End If

        ' Setting Checked = False below raises this handler again; busy makes that nested call
        ' return after recolouring, so the settings are written only once.
        If busy Then Exit Sub
        busy = True

        If CheckBoxLocalSave.Checked Then
            ' If the name check fails the box is unchecked, and active is then stored as False
            ' from the control's state.
            If Not checkLocalSaveFilename() Then
                CheckBoxLocalSave.Checked = False
            End If
        End If
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.active = CheckBoxLocalSave.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp
        busy = False

    End Sub
    ''' <summary>
    ''' Returns True when a time-based name is selected or the file-name text has at least five
    ''' characters, the length of the shortest name like "a.jpg". For example, "x.jp" with
    ''' time-based names off shows the warning and returns False. The warning box is shown here, so
    ''' callers only react to the result.
    ''' </summary>
    Private Function checkLocalSaveFilename() As Boolean
        Dim res As Boolean = True
        If TextBoxLocalSaveFile.Text.Length < 5 And CheckBoxLocalSaveTimeFile.Checked = False Then
            utils.myMsgBox("File name for local save should be a .jpg file or a time based file name", MsgBoxStyle.Exclamation, "missing or invalid file name")
            res = False
        End If
        Return res
    End Function
    ''' <summary>
    ''' Stores the replay frame rate only when Framerate_Validating accepts the text; otherwise the
    ''' box is reset to the stored value, so what is shown always matches what is stored.
    ''' </summary>
    Private Sub LocalSaveReplayFrameRate_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LocalSaveReplayFramerate.Validated
        ' Keeps the handler from running again while a previous call is still in progress.
        Static busy As Boolean = False
        If busy Then Exit Sub
        busy = True

        ' settingschanged is set before validation, so it is raised even when the new value is
        ' rejected.
        globals.fvcx(fvcxnr).settingschanged = True
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        If Framerate_Validating(sender, "Replay Frame Rate") Then
            lsp.motion.motionreplayframerate = RenreNex.utils.myCint(LocalSaveReplayFramerate.Text, 3)
            globals.fvcx(fvcxnr).localsave_property = lsp
        Else
            ' Puts back the last accepted rate, e.g. "3" if that was stored, in place of the
            ' rejected text.
            LocalSaveReplayFramerate.Text = CStr(globals.fvcx(fvcxnr).localsave_property.motion.motionreplayframerate)
        End If
        busy = False
    End Sub

    ' FR45 save on webaccess
    Private Sub LocalSaveCheckBoxSaveOnWeb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSaveSaveOnWeb.CheckedChanged
        Static busy As Boolean
        If Not initdone Then Exit Sub

        If busy Then Exit Sub
        busy = True

        ' The name check runs whether the box was just checked or cleared; it clears the box only
        ' if the box is checked. The nested CheckedChanged this raises returns early on busy.
        If Not checkLocalSaveFilename() Then
            If CheckBoxLocalSaveSaveOnWeb.Checked Then
                CheckBoxLocalSaveSaveOnWeb.Checked = False
            End If
        End If

        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        ' Whatever state the box ends in is what gets stored, so a rejected enable is stored as
        ' False.
        lsp.saveonwebaccess = CheckBoxLocalSaveSaveOnWeb.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp
        busy = False
    End Sub

    Private Sub CheckBoxLocalSaveCaption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSaveCaption.CheckedChanged
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.SaveCaption = CheckBoxLocalSaveCaption.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub

    ''' <summary>
    ''' Accepts names ending in ".jpg" in any letter case, e.g. "Cam.JPG". Names with any other dot,
    ''' e.g. "cam.png", are rejected with a message and Cancel keeps the focus in the box. A name
    ''' with no dot has ".jpg" appended, so "cam" becomes "cam.jpg". An empty name passes only when
    ''' time-based names are selected.
    ''' </summary>
    Private Sub TextBoxLocalSaveFile_validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxLocalSaveFile.Validating
        If Not TextBoxLocalSaveFile.Text.ToLower.EndsWith(".jpg") Then
            If TextBoxLocalSaveFile.Text.IndexOf(".") > -1 Then
                utils.myMsgBox("the file should be a .jpg file", MsgBoxStyle.Exclamation, "Local save file name")
                e.Cancel = True
            ElseIf TextBoxLocalSaveFile.Text.Length > 0 Then
                ' Changing Text here raises TextChanged, which stores the completed name in the
                ' settings.
                TextBoxLocalSaveFile.Text &= ".jpg"
            Else
                If checkLocalSaveFilename() = False Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switches between a fixed and a time-based local file name. There is no initdone check, so
    ''' this also writes the setting during form setup.
    ''' </summary>
    Private Sub CheckBoxLocalSaveTimeFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSaveTimeFile.CheckedChanged
        Static busy As Boolean
        If busy Then Exit Sub
        busy = True
        ' Moving focus to the file-name box only prompts for a name; the time-based choice is
        ' still stored below.
        If Not checkLocalSaveFilename() Then
            TextBoxLocalSaveFile.Focus()
        End If

        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.LocalSaveTimeFile = CheckBoxLocalSaveTimeFile.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp

        ' The fixed-name box is usable only when time-based names are off.
        TextBoxLocalSaveFile.Enabled = Not CheckBoxLocalSaveTimeFile.Checked
        busy = False

    End Sub
    ''' <summary>
    ''' A directory that does not exist is rejected and Cancel keeps the focus in the box; only an
    ''' existing directory is stored. There is no initdone check here.
    ''' </summary>
    Private Sub TextBoxLocalSaveDir_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxLocalSaveDir.Validating
        If Not Directory.Exists(TextBoxLocalSaveDir.Text) Then
            utils.myMsgBox("Directory " & TextBoxLocalSaveDir.Text & " not found, please correct", MsgBoxStyle.Critical, "Local Save Directory")
            e.Cancel = True
        Else
            Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
            lsp.LocalSaveDir = TextBoxLocalSaveDir.Text
            globals.fvcx(fvcxnr).localsave_property = lsp
        End If
    End Sub
    ''' <summary>
    ''' Stores the name on every keystroke, so the stored value can hold partial text until the
    ''' validating handler completes or rejects it.
    ''' </summary>
    Private Sub TextBoxLocalSaveFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLocalSaveFile.TextChanged
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.localsavefile = TextBoxLocalSaveFile.Text
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
#End Region
#Region "pre"
    ''' <summary>
    ''' This handler and the other motion handlers in this region each write one field of the
    ''' local-save motion settings, following the same copy, change and assign-back pattern.
    ''' </summary>
    Private Sub CheckBoxLocalSaveMotionDetection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSaveMotionDetection.CheckedChanged
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.motioncheck = CheckBoxLocalSaveMotionDetection.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub

    Private Sub TextBoxLocalSaveMotionTrigger_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLocalSaveMotionTrigger.Validated
        If Not initdone Then Exit Sub
        ' Empty text is skipped so the previous trigger value stays in force; non-empty text goes
        ' through myCint with 20 as its second argument.
        If TextBoxLocalSaveMotionTrigger.Text = "" Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.MotionTrigger = RenreNex.utils.myCint(TextBoxLocalSaveMotionTrigger.Text, 20)
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
    Private Sub CheckBoxLocalSaveAutoTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSaveAutoTrigger.CheckedChanged
        ' As with video save, the manual trigger box is disabled whenever auto trigger is on, and
        ' this is kept in step even before initdone.
        TextBoxLocalSaveMotionTrigger.Enabled = Not CheckBoxLocalSaveAutoTrigger.Checked
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.AutoTrigger = CheckBoxLocalSaveAutoTrigger.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
    Private Sub TextBoxLocalSaveMotionIgnoreFirst_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLocalSaveMotionIgnoreFirst.Validated
        If Not initdone Then Exit Sub
        ' Empty text is skipped; otherwise myCint gets 0 as its second argument.
        If TextBoxLocalSaveMotionIgnoreFirst.Text = "" Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.MotionIgnoreFirst = RenreNex.utils.myCint(TextBoxLocalSaveMotionIgnoreFirst.Text, 0)
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
    Private Sub CheckBoxLocalSaveSupressMotionDetection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSaveSupressMotionDetection.CheckedChanged
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.motionnomove = CheckBoxLocalSaveSupressMotionDetection.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
    Private Sub CheckBoxLocalSaveUserIdle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSaveUserIdle.CheckedChanged
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.motiondetectidleuser = CheckBoxLocalSaveUserIdle.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
    ''' <summary>
    ''' No empty-text check here: the text always goes through myCint with 5 as its second argument.
    ''' </summary>
    Private Sub TextBoxLocalSaveUserIdleTime_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLocalSaveUserIdleTime.Validated
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.motionidleuserminutes = RenreNex.utils.myCint(TextBoxLocalSaveUserIdleTime.Text, 5)
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
    Private Sub CheckBoxLocalSavemotionbeep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLocalSaveMotionBeep.CheckedChanged
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.motionbeep = CheckBoxLocalSaveMotionBeep.Checked
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
    ''' <summary>
    ''' Stores the sound path on every change, including the path set by the browse button.
    ''' </summary>
    Private Sub LocalSavemusicfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocalSavemusicfile.TextChanged
        If Not initdone Then Exit Sub
        Dim lsp As frmvcx.localsavestruc = globals.fvcx(fvcxnr).localsave_property
        lsp.motion.musicfile = LocalSavemusicfile.Text
        globals.fvcx(fvcxnr).localsave_property = lsp
    End Sub
    Private Sub ButtonLocalSaveBrowseMusic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLocalSaveBrowseMusic.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Wave files|*.wav"
        ofd.Title = "Select Wave File"
        ' The dialog result is not checked; a cancelled dialog leaves FileName empty, and the test
        ' below then leaves the current path unchanged.
        ofd.ShowDialog()
        If globals.debugactive Then globals.logger.write("chose LocalSave audio: " & ofd.ToString)
        If ofd.FileName > "" Then
            ' Setting Text raises LocalSavemusicfile_TextChanged, which stores the chosen path.
            LocalSavemusicfile.Text = ofd.FileName
        End If

    End Sub
    Private Sub ButtonLocalSaveSoundTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLocalSaveSoundTest.Click
        ' Plays the file named in the box through the camera's motionsound, so a path can be tried
        ' without enabling motion detection.
        globals.fvcx(fvcxnr).motionsound(LocalSavemusicfile.Text)
    End Sub

#End Region

#End Region

#Region "Web Server "

#Region "postftp"
    ''' <summary>
    ''' Enables FTP upload only after a filename check and a successful trial login. Any failure
    ''' unchecks the box, and the nested call this raises returns on busy.
    ''' </summary>
    Private Sub CheckBoxFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFTP.CheckedChanged
        Static busy As Boolean
        ' Because initdone is checked first, the box colour is not set while the form is being
        ' filled, unlike the local-save checkbox.
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        If busy Then Exit Sub
        busy = True
        ' Needs either at least five characters of file name or time-based names before a login is
        ' tried.
        If CheckBoxFTP.Checked AndAlso TextBoxFTPfile.Text.Length < 5 And CheckBoxFTPTimeFile.Checked = False Then
            utils.myMsgBox("you have to provide a file name for ftp upload", MsgBoxStyle.Exclamation, "missing file name")
            CheckBoxFTP.Checked = False
        End If
        If CheckBoxFTP.Checked Then
            Dim clsFTP As New clsFTP
            clsFTP.RemoteHostFTPServer = ftphost.Text
            clsFTP.RemotePassword = ftppassword.Text
            clsFTP.RemoteUser = ftpuser.Text
            clsFTP.RemotePath = TextBoxFtpdir.Text
            Try
                ' CInt throws on a non-numeric port; the Catch below reports that the same way as
                ' a failed login.
                clsFTP.RemotePort = CInt(ftpport.Text)
                If clsFTP.Login Then
                    Rem ok
                Else
                    utils.myMsgBox("FTP Login failed (start 1)", MsgBoxStyle.Exclamation, GroupBoxFTP.Text)
                    CheckBoxFTP.Checked = False
                End If
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("ftp login error  " & vbCrLf & ex.Message)
                utils.myMsgBox("FTP Login failed (start 2)" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, GroupBoxFTP.Text)
                CheckBoxFTP.Checked = False
            End Try
            ' The connection is closed after both success and failure, since this login is only a
            ' check and uploads open their own connection.
            clsFTP.CloseConnection()
        End If
        ' Colour and stored active flag both follow the box's final state, so a failed login
        ' leaves FTP stored as inactive.
        If CheckBoxFTP.Checked Then
            CheckBoxFTP.BackColor = Color.LightGreen
            fsp.active = True
        Else
            CheckBoxFTP.BackColor = Color.LightYellow
            fsp.active = False
        End If
        globals.fvcx(fvcxnr).ftp_property = fsp
        ' Marked as changed even when enabling was rejected.
        globals.fvcx(fvcxnr).settingschanged = True
        busy = False
    End Sub


    ''' <summary>
    ''' Checks that the FTP fields are filled in, tries a login and a change to the remote
    ''' directory, then starts a test upload on a separate thread. Every missing field is gathered
    ''' into one message instead of stopping at the first.
    ''' </summary>
    Private Sub ButtonFTPTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFTPTest.Click
        Dim cmsg As String = ""
        Dim ftle As String
        Dim fltest As Boolean = False
        ftle = TextBoxFTPfile.Text
        If ftphost.Text = "" Then cmsg = "FTP Host must be a valid ftp server..." & vbCrLf
        If ftpport.Text = "" Then cmsg &= "FTP Port must be a numeric, default is 21" & vbCrLf
        If ftpuser.Text = "" Then cmsg &= "FTP User required" & vbCrLf
        If ftppassword.Text = "" Then cmsg &= "FTP password required" & vbCrLf
        If TextBoxFTPfile.Text = "" Then
            If CheckBoxFTPTimeFile.Checked = False Then
                cmsg &= "FTP filename required" & vbCrLf
            Else
                ' With time-based names and an empty file box, the test upload uses "test.jpg" as
                ' its file name.
                ftle = "test.jpg"
            End If
        End If
        If TextBoxFTPSaveInterval.Text = "" Then cmsg &= "FTP Upload interval required" & vbCrLf

        ' Any collected message means no connection is tried at all.
        If cmsg > "" Then
            utils.myMsgBox(cmsg, MsgBoxStyle.Exclamation, GroupBoxFTP.Text & "FTP Test failed")
        Else
            Dim clsFTP As New clsFTP
            clsFTP.RemoteHostFTPServer = ftphost.Text
            clsFTP.RemotePassword = ftppassword.Text
            clsFTP.RemoteUser = ftpuser.Text
            clsFTP.RemotePath = TextBoxFtpdir.Text
            Try
                clsFTP.RemotePort = CInt(ftpport.Text)
                ' Login is tried first and a failure is only recorded, so the directory change
                ' below still runs and may show a second message.
                If clsFTP.Login Then
                Else
                    utils.myMsgBox("FTP Login failed" & vbCrLf & clsFTP.MessageString, MsgBoxStyle.Exclamation, GroupBoxFTP.Text & " Test 2 failed")
                    fltest = True
                End If
                If Not clsFTP.ChangeDirectory(TextBoxFtpdir.Text) Then
                    utils.myMsgBox("FTP Change Directory failed" & vbCrLf & clsFTP.MessageString, MsgBoxStyle.Exclamation, GroupBoxFTP.Text & " Test 3 failed")
                    fltest = True
                End If

            Catch
                utils.myMsgBox("FTP Login failed" & vbCrLf & clsFTP.MessageString, MsgBoxStyle.Exclamation, GroupBoxFTP.Text & " Test 4 failed")
                fltest = True
            End Try
            clsFTP.CloseConnection()
            ' The upload runs only if the login, the directory change and the port conversion all
            ' succeeded.
            If fltest = False Then
                'FTP upload test
                Dim th As Thread
                ' The worker gets the values now in the text boxes, not the stored settings, so
                ' unsaved edits are tested too.
                Dim fw As New ftpworker(ftphost.Text, ftpuser.Text, ftppassword.Text, TextBoxFtpdir.Text, ftle, CInt(ftpport.Text), CInt(picturequality.Text), fvcxnr, True)
                ' Running the upload on its own below-normal thread keeps the form responsive; the
                ' click returns before the upload finishes.
                th = New Thread(AddressOf fw.upload)
                th.Priority = ThreadPriority.BelowNormal
                th.Name = "ftpworker " & TimeString
                th.Start()
            End If
        End If
    End Sub
#End Region
#Region "preftp"
    ''' <summary>
    ''' This and the following connection handlers store their field on every keystroke, so the
    ''' stored FTP settings always match the text boxes.
    ''' </summary>
    Private Sub ftphost_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ftphost.TextChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.ftphost = ftphost.Text
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub ftpuser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ftpuser.TextChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.ftpuser = ftpuser.Text
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub ftppassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ftppassword.TextChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.ftppassword = ftppassword.Text
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub ftpport_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ftpport.Validated
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        ' A port is stored only on validation, with 21 as myCint's second argument.
        fsp.ftpport = RenreNex.utils.myCint(ftpport.Text, 21)
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub TextBoxFtpdir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFtpdir.TextChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.ftpdir = TextBoxFtpdir.Text
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub TextBoxFTPfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFTPfile.TextChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.ftpfile = TextBoxFTPfile.Text
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub

    ''' <summary>
    ''' Same rule as checkLocalSaveFilename: a name of at least five characters, or time-based
    ''' names, or a warning and False.
    ''' </summary>
    Private Function checkFTPFilename() As Boolean
        Dim res As Boolean = True
        If TextBoxFTPfile.Text.Length < 5 And CheckBoxFTPTimeFile.Checked = False Then
            utils.myMsgBox("File name for ftp upload should be a .jpg file or a time based file name", MsgBoxStyle.Exclamation, "missing or invalid file name")
            res = False
        End If
        Return res
    End Function
    ' validation for the upload image filename
    Private Sub TextBoxFtpFile_validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxFTPfile.Validating
        ' Same cases as the local file name: ".jpg" in any case is kept, another extension is
        ' rejected, a bare name gets ".jpg" appended, and an empty name needs time-based names.
        If Not TextBoxFTPfile.Text.ToLower.EndsWith(".jpg") Then
            If TextBoxFTPfile.Text.IndexOf(".") > -1 Then
                utils.myMsgBox("the file should be a .jpg file", MsgBoxStyle.Exclamation, "Local save file name")
                e.Cancel = True
            ElseIf TextBoxFTPfile.Text.Length > 0 Then
                TextBoxFTPfile.Text &= ".jpg"
            Else
                If checkFTPFilename() = False Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub


    Private Sub CheckBoxFTPTimeFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFTPTimeFile.CheckedChanged
        ' The fixed-name box is disabled whenever time-based names are on; this runs before the
        ' initdone check so it matches the loaded setting.
        TextBoxFTPfile.Enabled = Not CheckBoxFTPTimeFile.Checked
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.FTPTimeFile = CheckBoxFTPTimeFile.Checked
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub TextBoxFTPSaveInterval_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFTPSaveInterval.Validated
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        ' Stores the upload interval, passing 60 as myCint's second argument.
        fsp.saveinterval = RenreNex.utils.myCint(TextBoxFTPSaveInterval.Text, 60)
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub CheckBoxFTPSaveCaption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFTPSaveCaption.CheckedChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.SaveCaption = CheckBoxFTPSaveCaption.Checked
        globals.fvcx(fvcxnr).ftp_property = fsp

    End Sub
    ''' <summary>
    ''' This and the remaining handlers write the FTP copy of the motion settings, which is kept
    ''' apart from the local-save one, so the two outputs can use different triggers.
    ''' </summary>
    Private Sub CheckBoxFTPMotionDetection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFTPMotionDetection.CheckedChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.motion.motioncheck = CheckBoxFTPMotionDetection.Checked
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub TextBoxFTPMOtionTrigger_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFTPMOtionTrigger.Validated
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        ' Unlike the local-save trigger box, empty text is not skipped here but passed to myCint
        ' with 20 as its second argument.
        fsp.motion.MotionTrigger = RenreNex.utils.myCint(TextBoxFTPMOtionTrigger.Text, 20)
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub CheckBoxFTPAutoTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFTPAutoTrigger.CheckedChanged
        ' The manual trigger box is disabled while auto trigger is on, kept in step even before
        ' initdone.
        TextBoxFTPMOtionTrigger.Enabled = Not CheckBoxFTPAutoTrigger.Checked
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.motion.AutoTrigger = CheckBoxFTPAutoTrigger.Checked
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub TextBoxFTPMotionIgnoreFirst_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFTPMotionIgnoreFirst.Validated
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        ' Empty text is not skipped; myCint gets 0 as its second argument.
        fsp.motion.MotionIgnoreFirst = RenreNex.utils.myCint(TextBoxFTPMotionIgnoreFirst.Text, 0)
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub

    Private Sub CheckBoxFTPSupressMotionDetection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFTPSupressMotionDetection.CheckedChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.motion.motionnomove = CheckBoxFTPSupressMotionDetection.Checked
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub
    Private Sub CheckBoxFTPUserIdle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFTPUserIdle.CheckedChanged
        If Not initdone Then Exit Sub
        Dim fsp As frmvcx.ftpstruc = globals.fvcx(fvcxnr).ftp_property
        fsp.motion.motiondetectidleuser = CheckBoxFTPUserIdle.Checked
        globals.fvcx(fvcxnr).ftp_property = fsp
    End Sub

#End Region

#End Region ' web server

End Class
