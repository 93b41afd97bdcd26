' Handles the FTP motion, sound, mail, numeric-input and camera on/off controls of the camera
' settings form for the camera at fvcxnr. Setting handlers read a settings value from
' fvcx(fvcxnr), change one field and assign the whole value back, and they do nothing until
' initdone is set. OnCamOnOff uses the av flag to block nested runs. The mail and video server
' dialogs are both waited on by polling with Application.DoEvents, so the form stays responsive
' while they are open.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Management
Imports RenreNex.RenreNex


Partial Public Class frmCamForm
  Inherits System.Windows.Forms.Form

    Public Delegate Sub CamOnOffEventHandler()
    Public Delegate Sub CloseCallback()
    Public Delegate Sub HScrollBarZoomSetValueCallback(ByVal Value As Integer)
    Public Delegate Sub displayAudioStuffCallback()
    Public Delegate Sub set_read_valuesCallback(ByVal firstinit As Boolean)

    Public Structure Codecs
        Dim AudioCodecs() As String
        Dim VideoCodecs() As String
    End Structure


    Private Sub TextBoxFTPUserIdleTime_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFTPUserIdleTime.Validated
        ' Events raised before initdone is set leave the stored settings untouched.
        If Not initdone Then Exit Sub
        Dim mystruc As frmvcx.ftpstruc
        mystruc = fvcx(fvcxnr).ftp_property
        mystruc.motion.motionidleuserminutes = myCint(TextBoxFTPUserIdleTime.Text, 5)
        fvcx(fvcxnr).ftp_property = mystruc
    End Sub

    Private Sub CheckBoxFTPmotionSound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxFTPmotionSound.CheckedChanged
        If Not initdone Then Exit Sub
        Dim mystruc As frmvcx.ftpstruc

        mystruc = fvcx(fvcxnr).ftp_property
        mystruc.motion.motionbeep = CheckBoxFTPmotionSound.Checked
        fvcx(fvcxnr).ftp_property = mystruc
    End Sub


    Private Sub FTPmusicfile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FTPmusicfile.TextChanged
        If Not initdone Then Exit Sub
        Dim mystruc As frmvcx.ftpstruc

        mystruc = fvcx(fvcxnr).ftp_property
        mystruc.motion.musicfile = FTPmusicfile.Text
        fvcx(fvcxnr).ftp_property = mystruc
    End Sub

    Private Sub ButtonFTPBrowseMusic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFTPBrowseMusic.Click
        Dim MyOpenFileDialog As New OpenFileDialog()
        MyOpenFileDialog.Filter = "Wave files|*.wav"
        MyOpenFileDialog.Title = "Select Wave File"
        MyOpenFileDialog.ShowDialog()
        If debugactive Then logger.write("chose ftp audio: " & MyOpenFileDialog.ToString)
        ' A cancelled dialog leaves FileName empty, so the text stays as it was. A chosen file
        ' sets FTPmusicfile.Text, whose TextChanged handler then stores it as the motion music
        ' file.
        If MyOpenFileDialog.FileName > "" Then
            FTPmusicfile.Text = MyOpenFileDialog.FileName
        End If
    End Sub

    Private Sub ButtonFTPSoundTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFTPSoundTest.Click
        fvcx(fvcxnr).motionsound(FTPmusicfile.Text)
    End Sub

    Private Sub ButtonFTPEmailSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFTPEmailSend.Click
        Dim mystruc As frmvcx.ftpstruc
        mystruc = fvcx(fvcxnr).ftp_property
        Dim f As frmPicturemail
        f = New frmPicturemail(fvcxnr, "FTP")
        f.Show()
        f.BringToFront()
        ' Waits until the mail form hides itself, pumping messages every 100 ms so both forms keep
        ' responding, then closes it.
        While f.Visible
            Application.DoEvents()
            Thread.Sleep(100)
        End While
        f.Close()
    End Sub

    Public Sub MotionTrigger_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxFTPMOtionTrigger.Validating, TextBoxLocalSaveMotionTrigger.Validating, TextBoxVideoSaveMotionTrigger.Validating

        Dim t As Integer
        If sender Is TextBoxFTPMOtionTrigger Then
            t = myCint(TextBoxFTPMOtionTrigger.Text, 20)
        ElseIf sender Is TextBoxLocalSaveMotionTrigger Then
            t = myCint(TextBoxLocalSaveMotionTrigger.Text, 20)
        ElseIf sender Is TextBoxVideoSaveMotionTrigger Then
            t = myCint(TextBoxVideoSaveMotionTrigger.Text, 20)
        End If

        ' Only the range is checked, and t stays 0 for an unexpected sender, so that case is
        ' rejected too. Example: "150" gives t = 150, the message is shown, and e.Cancel keeps
        ' focus in the box until a value from 1 to 100 is entered.
        If t < 1 Or t > 100 Then
            myMsgBox("Motion Trigger has to be between 1 and 100", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Illegal value " + t.ToString)
            e.Cancel = True
        End If
    End Sub

    Private Sub NumCheck_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxFTPUserIdleTime.KeyPress, FrameRate.KeyPress, TextBoxLocalSaveInterval.KeyPress, TextBoxFTPSaveInterval.KeyPress, LocalSaveReplayFramerate.KeyPress, TextBoxVideoCaptureRate.KeyPress, TextBoxVideoSaveMotionTrigger.KeyPress, TextBoxVideoSeconds.KeyPress, TextBoxVideoKeepRecording.KeyPress, TextBoxVideoSizeLimit.KeyPress, TextBoxLocalSaveUserIdleTime.KeyPress, ftpport.KeyPress
        ' Accepts control keys such as Backspace, digits and the character held in dot. Any other
        ' key beeps and is swallowed by setting e.Handled.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> CChar(dot) Then
            Beep()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Set while OnCamOnOff runs, so a call that arrives during it returns at once instead of
    ''' re-entering.
    ''' </summary>
    Private av As Boolean

    Public Sub OnCamOnOff()
        If av Then Return
        av = True
        Dim mystruc As frmvcx.vserverstruc
        mystruc = fvcx(fvcxnr).vserver_property
        If debugactive Then logger.write("checkboxcam changed " + CheckBoxCam.Checked.ToString)
        Dim mycam As frmvcx.camstruc
        Try
            mycam = fvcx(fvcxnr).cam_property
            mycam.active = CheckBoxCam.Checked
            If mycam.active Then
                UpdateServerLog = fvcx(fvcxnr).camName + " Start"
            Else
                UpdateServerLog = fvcx(fvcxnr).camName + " Stop"
            End If
            fvcx(fvcxnr).cam_property = mycam
        Catch ex As Exception

        End Try
        ' Reads cam_property again, so the live view is raised or lowered by the stored state,
        ' which still holds the old value if the update above threw.
        If fvcx(fvcxnr).cam_property.active Then
            Try
                fvcx(fvcxnr).vcx.BringToFront()
            Catch ex As Exception
                If debugactive Then logger.write("Error showing live view " + ex.Message)
            End Try
        Else
            fvcx(fvcxnr).vcx.SendToBack()
        End If
        fvcx(fvcxnr).settingschanged = True
        mystruc.videocheckconditions = True
        fvcx(fvcxnr).vserver_property = mystruc

        'update controls to reflect changed situation
        CheckBoxCam.Checked = fvcx(fvcxnr).cam_property.active
        CheckBoxCam.Enabled = True
        av = False
    End Sub
    ''' <summary>
    ''' Holds the open video server options form and is Nothing when none is open.
    ''' </summary>
    Dim t As frmVSOptions

    Private Sub ButtonConfigureVServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfigureVServer.Click

        Me.Cursor = Cursors.WaitCursor

        If debugactive Then logger.write("opening Video Server Options")
        ' A click while the form is already open reuses it and only activates it.
        If t Is Nothing Then
            t = New frmVSOptions(fvcxnr)
            t.Show()
        End If

        Me.Cursor = Cursors.Default
        t.Activate()

        Try
            ' Blocks here until the options form reports isClosed, keeping the UI alive. An
            ' exception from this loop or from Close is logged as the form having closed, and t is
            ' cleared either way.
            Do While Not t.isClosed
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(50)
            Loop
            t.Close()
        Catch ex As Exception
            If debugactive Then logger.write("Video Server Options closed")
        End Try
        t = Nothing
    End Sub


End Class
