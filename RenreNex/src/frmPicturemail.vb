' Lets the user edit the email settings for motion notification in one entry of fvcx. The
' constructor picks the FTP or the local-save settings by whether the title contains "ftp", copies
' that motion structure into a private field and fills the controls from it. Save writes the
' controls back into the copy and reassigns it to its parent structure, marks the entry as changed
' and hides the form. The validating and TextChanged handlers keep the Save button enabled only
' while the server and address look usable, and the test button sends a mail from the current,
' unsaved field values.
Imports RenreNex.RenreNex

Public Class frmPicturemail

    ''' <summary>
    ''' fvcxnrin indexes fvcx, and the title is matched case-insensitively, so "FTP upload" selects
    ''' ftp_property and any title without "ftp" selects localsave_property.
    ''' </summary>
    Public Sub New(ByVal fvcxnrin As Integer, ByVal title As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        fvcxnr = fvcxnrin
        If title.ToLower.IndexOf("ftp") > -1 Then
            With fvcx(fvcxnr).ftp_property
                motion = .motion
            End With
        Else
            With fvcx(fvcxnr).localsave_property
                motion = .motion
            End With
        End If
        TextBoxSmtpServer.Text = motion.emailserver
        TextBoxMailUser.Text = motion.emailuser
        TextBoxMailPassword.Text = motion.emailpassword
        TextBoxMotionEmail.Text = motion.motionemail
        CheckBoxMotionEmail.Checked = motion.motionemailonmotion
        CheckBoxNoMotionDetected.Checked = motion.motionemailonnomotion
        CheckBoxEmailPicture.Checked = motion.motionemailpicture
        TextBoxEmailHours.Text = motion.motionemailhours
        If TextBoxSmtpServer.Text.Length < 5 Then
            ButtonSave.Enabled = False
        End If
        If TextBoxMotionEmail.Text.IndexOf("@") < 2 Then
            ButtonSave.Enabled = False
        End If
        ' The appended title lets ButtonSave_Click repeat the same "ftp" test on Me.Text to choose
        ' where to write back.
        Me.Text = Me.Text & " " & title

    End Sub

#Region " inits and such "

    ''' <summary>
    ''' Set to True only by the Cancel button; Save leaves it False.
    ''' </summary>
    Private cancel As Boolean = False
    ''' <summary>
    ''' A working copy, so edits reach fvcx only when Save assigns it back.
    ''' </summary>
    Private motion As frmvcx.motionstruc
    Private fvcxnr As Integer

#End Region

    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        motion.motionemailonmotion = CheckBoxMotionEmail.Checked
        motion.emailserver = TextBoxSmtpServer.Text
        motion.emailuser = TextBoxMailUser.Text
        motion.emailpassword = TextBoxMailPassword.Text
        motion.motionemail = TextBoxMotionEmail.Text
        motion.motionemailonnomotion = CheckBoxNoMotionDetected.Checked
        motion.motionemailpicture = CheckBoxEmailPicture.Checked
        ' Val only reads "." as a decimal point, so the culture's separator is swapped first:
        ' "1,5" typed under a comma culture becomes "1.5" and yields 1.5.
        motion.motionemailhours = Val(TextBoxEmailHours.Text.Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, "."))
        If Me.Text.ToLower.IndexOf("ftp") > -1 Then
            ' Reading the property gives a copy of the structure, so the changed copy must be
            ' assigned back or the edit is lost.
            Dim ftp As frmvcx.ftpstruc = fvcx(fvcxnr).ftp_property
            ftp.motion = motion
            fvcx(fvcxnr).ftp_property = ftp
        Else
            Dim localsave As frmvcx.localsavestruc = fvcx(fvcxnr).localsave_property
            localsave.motion = motion
            fvcx(fvcxnr).localsave_property = localsave
        End If
        fvcx(fvcxnr).settingschanged = True
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Collects every missing-field message into one text and shows a single box, returning False
    ''' if any message was added.
    ''' </summary>
    Public Function check_entered() As Boolean
        Dim retval As Boolean = True
        Dim errormsg As String = ""
        If TextBoxSmtpServer.Text = "" Then errormsg = "Please enter the SMTP server info." & vbCrLf
        If TextBoxMotionEmail.Text = "" Then errormsg &= "Please enter the email address to send the picture to." & vbCrLf
        If TextBoxMotionEmail.Text = "" Then errormsg &= "Enter the Recipient email address."
        If errormsg > "" Then
            utils.myMsgBox(errormsg, MsgBoxStyle.Information, "Send Email")
            retval = False
        End If
        Return retval
    End Function

    ' Mono validates every box before a form closes; Windows only the one with focus.
    Public Overrides Function ValidateChildren() As Boolean
        Return utils.ValidateFocusedBox(Me)
    End Function

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        cancel = True
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Shared by four controls: the result is True only for a non-empty valid address and a server
    ''' of at least 5 characters. Only the address box itself is kept from losing focus when
    ''' invalid, and a checkbox ticked while the result is False clears both checkboxes.
    ''' </summary>
    Private Sub MotionEmail_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxMotionEmail.Validating, CheckBoxNoMotionDetected.Validating, CheckBoxMotionEmail.Validating, TextBoxSmtpServer.Validating
        If abort Then Return
        Dim retval As Boolean = True
        If TextBoxMotionEmail.Text.Length > 0 Then
            If Not utils.IsValidEmail(TextBoxMotionEmail.Text) Then
                If sender Is TextBoxMotionEmail Then e.Cancel = True
                retval = False
            End If
            If Not retval Then
                utils.myMsgBox("Please enter a valid email address", MsgBoxStyle.Exclamation, "Email address for motion notification")
            End If
        Else
            ' An empty address disables Save silently, with no message.
            retval = False
        End If
        If TextBoxSmtpServer.Text.Length < 5 Then
            retval = False
            If sender Is TextBoxSmtpServer Then
                utils.myMsgBox("Please enter a valid smtp server address", MsgBoxStyle.Exclamation, "SMTP Server")
            End If
        End If
        If (sender Is CheckBoxMotionEmail Or sender Is CheckBoxNoMotionDetected) And Not retval Then
            utils.myMsgBox("Please set Email Address and Mail Server before checking this box", MsgBoxStyle.Exclamation, "Send Email on motion detection")
            CheckBoxMotionEmail.Checked = False
            CheckBoxNoMotionDetected.Checked = False
        End If
        ' Only this handler can re-enable Save; the TextChanged handler can only disable it.
        ButtonSave.Enabled = retval
    End Sub

    Private Sub TextBoxSmtpServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSmtpServer.TextChanged
        If TextBoxSmtpServer.Text.Length < 5 Then
            ButtonSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Setting e.Handled drops the keystroke, so only control keys, digits and the dot character
    ''' reach the box.
    ''' </summary>
    Private Sub NumCheck_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxEmailHours.KeyPress
        'allows only digits, the decimal separator, <delete>, <backspace> and <tab>
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> CType(dot, Char) Then
            Beep()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the typed values rather than the stored ones, so settings can be tried before saving.
    ''' </summary>
    Private Sub ButtonEmailTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEmailTest.Click
        Me.Cursor = Cursors.WaitCursor
        Dim htmlmessage As String = ""
        Dim attachmentpath As String = FormGlobals.startpath & "/img/test.jpg"
        htmlmessage = "<h1>RenreNex Test Email</h1>this is the test email you requested" & _
               "<p>Sent at " & TimeString
        If CheckBoxEmailPicture.Checked Then
            ' The image tag points at content id "aPicture" instead of a file path, so the picture
            ' shows inline only if the message carries a part with that id.
            htmlmessage &= "<p><a href=""" & config.RenreNexURL & """><img src=""cid:aPicture"" border=""0"" alt=""" & config.WebCamName & """></a>"
        Else
            htmlmessage &= "<p><a href=""" & config.RenreNexURL & """>" & config.WebCamName & "</a>"
        End If
        ' send_email reports success as True, so badresult is its negation.
        Dim badresult As Boolean = Not send_email(config.UserName & " <" & config.Email & ">", TextBoxMotionEmail.Text, _
                                                  TextBoxSmtpServer.Text, TextBoxMailUser.Text, _
                                                  TextBoxMailPassword.Text, "RenreNex Test Email", _
                                                  "this is the test email you requested" & vbCrLf & _
                               "Sent at " & TimeString, _
                                                  htmlmessage, attachmentpath)
        If Not badresult Then
            utils.myMsgBox("Email sent to " & TextBoxMotionEmail.Text, MsgBoxStyle.Information, "Test Email")
        Else
            utils.myMsgBox("Sending email failed, see Server Message", MsgBoxStyle.Exclamation, "Test Email failed")
        End If
        Me.Cursor = Cursors.Default
    End Sub

End Class
