' Lets the user enter their name, email and license key, stores them in config and a license text
' file, and sends license requests through licenser. The constructor fills the form from config
' and licenser.key. It disables the key box and send button when the stored name or email is too
' short, and the Validating handlers turn them back on once validating_entries passes silently.
' Every action button runs validating_entries first, and saving a key also needs check_entered to
' accept its dash layout before write_license writes the file. The two check boxes write their
' state straight into config and will not stay checked without a name and email.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Web.HttpUtility
Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports System.IO
Imports RenreNex.RenreNex


Public Class license
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set only when the buy button is clicked while its caption reads Cancel.
    ''' </summary>
    Dim cancel As Boolean
    Dim key As String
    ''' <summary>
    ''' Last key text that check_entered rejected, so the same wrong text does not raise the warning
    ''' twice in a row.
    ''' </summary>
    Dim Prevkey As String
    ''' <summary>
    ''' Placeholder shown in the key box instead of the stored key; at 9 characters it is short
    ''' enough that ButtonSave_Click treats it as no key entered.
    ''' </summary>
    Const validkey = "Valid Key"
    ''' <summary>
    ''' Created on first use in ButtonCamLic_Click and Nothing until then.
    ''' </summary>
    Private modcamlicense As camlicense

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        TextBoxLicense.Text = ""
        TextBoxEmail.Text = config.Email
        TextBoxUsername.Text = config.UserName
        ' Assigning Checked here raises the CheckedChanged handlers below whenever the value
        ' changes, so their length checks and config writes also run during construction.
        CheckBoxUpdate.Checked = config.GetUpdateInfo
        CheckBoxRegister.Checked = config.GetRegistration
        If CheckBoxRegister.Checked = True Then
            CheckBoxRegister.Visible = False
        End If
        Me.HelpProvider1.SetHelpKeyword(Me, "licenseform.html")

        key = licenser.key
        ' A stored key longer than 10 characters counts as a license; for example a 15-character
        ' key shows the placeholder and turns the buy button into an upgrade offer.
        If key.Length > 10 Then
            TextBoxLicense.Text = validkey
            CheckBoxRegister.Visible = False
            ' If the box was checked, unchecking it here also clears config.GetRegistration
            ' through CheckBoxRegister_CheckedChanged.
            CheckBoxRegister.Checked = False
            ButtonBuy.Text = "Upgrade to  RenreNex &Pro"
            ToolTip1.SetToolTip(ButtonBuy, "this takes you to the website to buy a Pro License")
        Else
            ButtonCamLic.Visible = False
        End If
        ' Keys longer than 20 characters hide the buy button entirely.
        If key.Length > 20 Then
            ButtonBuy.Visible = False
        End If
        cancel = False

        ' 1 marks a name shorter than 3 characters, including an empty one; a missing name
        ' (Nothing) counts as 0.
        Dim username As Integer
        If config.UserName Is Nothing OrElse config.UserName.Length >= 3 Then
            username = 0
        Else
            username = 1
        End If

        Dim email As Integer
        If config.Email Is Nothing OrElse config.Email.Length >= 6 Then
            email = 0
        Else
            email = 1
        End If

        ' Integer Or is nonzero when either flag is 1, which converts to True; for example a
        ' 2-character name disables the key box and send button.
        If username Or email Then
            TextBoxLicense.Enabled = False
            ButtonSendRequest.Enabled = False
        End If
    End Sub

    ' Button Save clicked, focus passes to other windows first
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        ' check if the license info is validated
        If validating_entries(True) = False Then
            Exit Sub
        End If
        ' Only text longer than 10 characters is handled as a new key; the unchanged placeholder
        ' falls through to the else branch.
        If TextBoxLicense.Text.Length > 10 Then
            TextBoxLicense.Text = TextBoxLicense.Text.ToUpper()
            config.UserName = TextBoxUsername.Text
            settingschanged = True
            config.Email = TextBoxEmail.Text

            ' check if license key is entered here (groups separated by dashes)
            If check_entered() Then
                ' Reached only when check_entered accepts the dash layout; on failure it has
                ' already shown its own warning and the form stays open.
                write_license(TextBoxUsername.Text, TextBoxLicense.Text)
                myMsgBox("Your license has been saved. " + ControlChars.NewLine + _
                    "Please save the configuration" + ControlChars.NewLine + _
                    " and restart the program", MsgBoxStyle.Information, "License written")

                Me.Close()
            End If
        Else
            ' just clicked ok on username or email without inputting a license key
            If TextBoxUsername.Text <> config.UserName Or TextBoxEmail.Text <> config.Email Then
                ' if Name or Email changed close without validating ...
                config.UserName = TextBoxUsername.Text
                settingschanged = True
                config.Email = TextBoxEmail.Text
                ' Both branches close whichever form is active rather than Me.
                Form.ActiveForm.Close()
            Else
                Form.ActiveForm.Close()
            End If
        End If
    End Sub

    Public Sub write_license(ByVal holder As String, ByVal key As String)
        ' File.CreateText replaces any existing license.txt, so only the latest holder and key are
        ' kept.
        Dim FILE_NAME As String = configdir() + "/license.txt"
        Dim objWriter As System.IO.TextWriter = System.IO.File.CreateText(FILE_NAME)
        objWriter.WriteLine("---------------------------------------------------")
        objWriter.WriteLine("License Holder = {0}", holder)
        objWriter.WriteLine("License Key = {0}", key)
        objWriter.WriteLine("---------------------------------------------------")
        objWriter.Close() ' close the writer and underlying file.
    End Sub

    ' check if license key is entered here (groups separated by dashes)
    Public Function check_entered() As Boolean
        Dim key1 As Integer
        check_entered = True
        Try
            ' Needs at least 19 characters with dashes at indexes 4, 9 and 14; ABCD-EFGH-IJKL-MNOP
            ' passes, while ABCDE-FGHI-JKLM-NOPQ fails at index 4. Only the first three loop
            ' passes test anything.
            If TextBoxLicense.Text.Length >= 19 Then
                For key1 = 0 To 4
                    If key1 < 3 AndAlso TextBoxLicense.Text.Substring(key1 * 5 + 4, 1) <> "-" Then
                        check_entered = False
                    End If
                Next

            Else
                check_entered = False
            End If
        Catch
            If key1 >= 3 Then
                check_entered = True
            End If
        End Try
        ' Warns only when the rejected text differs from the last rejected one, then remembers it
        ' in Prevkey.
        If check_entered = False And TextBoxLicense.Text <> Prevkey Then
            myMsgBox("License string not correct", MsgBoxStyle.Exclamation, "License not valid")
            Prevkey = TextBoxLicense.Text
        End If
    End Function

    Private Sub TextBoxEmail_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxEmail.Validating
        ' Runs silently, and a failure leaves the controls as they are instead of disabling them.
        If validating_entries(False) Then
            TextBoxLicense.Enabled = True
            ButtonSendRequest.Enabled = True
        End If
    End Sub

    ' set flags according to check boxes checked.
    Private Sub CheckBoxUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUpdate.CheckedChanged
        If CheckBoxUpdate.Checked Then
            Dim remark As String = "Please enter "
            ' onerror stays True only when the email has at least 6 characters and the name at
            ' least 3.
            Dim onerror As Boolean = True
            If TextBoxEmail.Text.Length < 6 Then
                remark = remark + ControlChars.NewLine + " a email address"
                onerror = False
            End If
            If TextBoxUsername.Text.Length < 3 Then
                remark = remark + ControlChars.NewLine + " a name"
                onerror = False
            End If
            If onerror = False Then
                remark = remark + ControlChars.NewLine + "so we can send you the information"
                myMsgBox(remark, MsgBoxStyle.Critical, "information missing")
                ' Unchecking re-enters this handler through its else branch, which writes False to
                ' config.GetUpdateInfo.
                CheckBoxUpdate.Checked = False
            Else
                config.GetUpdateInfo = True

            End If
        Else
            config.GetUpdateInfo = False
        End If


    End Sub

    ' set flags according to check boxes checked.
    Private Sub CheckBoxRegister_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRegister.CheckedChanged

        If CheckBoxRegister.Checked Then
            Dim remark As String = "Please enter "
            Dim onerror As Boolean = True
            If TextBoxEmail.Text.Length < 6 Then
                remark = remark + ControlChars.NewLine + " a email address"
                onerror = False
            End If
            If TextBoxUsername.Text.Length < 3 Then
                remark = remark + ControlChars.NewLine + " a name"
                onerror = False
            End If
            If onerror = False Then
                remark = remark + ControlChars.NewLine + "so we can send you the license"
                myMsgBox(remark, MsgBoxStyle.Critical, "information missing")
                ' As with the update box, unchecking re-enters this handler and clears
                ' config.GetRegistration.
                CheckBoxRegister.Checked = False
            Else
                config.GetRegistration = True
            End If
        Else
            config.GetRegistration = False
        End If

    End Sub

    Private Sub TextBoxUsername_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxUsername.Validating
        If validating_entries(False) Then
            TextBoxLicense.Enabled = True
            ButtonSendRequest.Enabled = True
        End If
    End Sub

    ' for checking if the boxes are filled in correctly
    Function IsValidName(ByVal strIn As String) As Boolean
        ' Return true if strIn is in valid name format.
        Return Regex.IsMatch(strIn, "^([a-zA-Z\.\s]+)$")
    End Function

    Private Sub ButtonBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBuy.Click
        ' The caption is compared literally; any other caption validates the entries and then
        ' opens the shop page.
        If ButtonBuy.Text = "Cancel" Then
            cancel = True
            Me.Close()
        Else
            If validating_entries(True) Then
                OpenUrlOrFolder("http://www.softwareshop.example/buySoftware")
            End If
        End If
    End Sub

    Private Sub ButtonSendRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSendRequest.Click
        Dim proceed As Boolean = True
        Dim request As String = "request"
        Dim result As Integer
        If validating_entries(True) Then ' if we can send a first request
            ' A first request goes out only while the register box is visible; it is hidden when a
            ' key exists, when registration was already set at load, or after a successful first
            ' request.
            If config.GetRegistration AndAlso CheckBoxRegister.Visible Then
                request = "firstrequest"
                ' ask for confirmation
                If myMsgBox("Requesting a free RenreNex License" + ControlChars.NewLine + _
                    "is a one time only procedure." + ControlChars.NewLine + _
                    " Please verify the information below:" + ControlChars.NewLine & ControlChars.NewLine + _
                    "Your Name: " + TextBoxUsername.Text + ControlChars.NewLine + _
                    "Your Email: " + TextBoxEmail.Text + ControlChars.NewLine & ControlChars.NewLine + _
                    "is this correct, do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, _
                    "License Request") <> MsgBoxResult.Ok Then
                    proceed = False
                End If
            End If
            If proceed Then
                ' Uppercasing the placeholder would turn it into text that no longer equals
                ' validkey.
                If TextBoxLicense.Text <> validkey Then TextBoxLicense.Text = TextBoxLicense.Text.ToUpper()
                config.UserName = TextBoxUsername.Text
                settingschanged = True
                config.Email = TextBoxEmail.Text
                ' The config is written before sending, so name and email stay saved even if the
                ' request fails.
                globals.Formmain.write_config()
                UpdateServerLog = "Saved User and License settings"
                Me.Cursor = Cursors.WaitCursor
                UpdateServerLog = "Sending Request"
                ' Result 1 means not sent and 0 means sent; any other value shows no message.
                result = licenser.Sendlicense(request)
                Me.Cursor = Cursors.Default

                If result = 1 Then
                    myMsgBox("Request not sent, try again later", MsgBoxStyle.Exclamation, "Request")
                ElseIf result = 0 Then
                    myMsgBox("Your request has been sent." + ControlChars.NewLine + _
                        "It will be answered by email", MsgBoxStyle.Information, "Request")
                    ' Hiding both controls after a successful first request stops it from being
                    ' repeated from this form.
                    If config.GetRegistration AndAlso CheckBoxRegister.Visible Then
                        CheckBoxRegister.Visible = False
                        ButtonBuy.Visible = False
                    End If
                End If

            End If
        End If

    End Sub

    Private Sub Form_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        ButtonSave.Enabled = True
    End Sub

    Private Sub ButtonCamLic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCamLic.Click
        Dim Position As Point = Cursor.Position
        Try
            ' modcamlicense is Nothing on the first click, so reading Visible throws and the Catch
            ' creates the window; the same Catch also builds a new one whenever Show fails on the
            ' old one.
            If modcamlicense.Visible = True Then
                modcamlicense.Activate()
                modcamlicense.BringToFront()
            Else
                modcamlicense.Show()

                ' Places the window 40 pixels left of the cursor with its bottom edge 40 pixels
                ' below it; a cursor at (500, 400) and a height of 300 give Left 460 and Top 140.
                modcamlicense.Left = Position.X - 40
                modcamlicense.Top = Position.Y - modcamlicense.Height + 40
            End If
        Catch ex As Exception
            Try
                modcamlicense = New camlicense
                modcamlicense.Show()

                modcamlicense.Left = Position.X - 40
                modcamlicense.Top = Position.Y - modcamlicense.Height + 40
                modcamlicense.BringToFront()
            Catch excep As Exception
                ' A second failure is only logged, and only while debugging is active.
                If debugactive Then logger.write("ButtonCamLicense_Click error " + excep.Message)
            End Try
        End Try
    End Sub

    Public Function validating_entries(ByVal showerr As Boolean) As Boolean
        Dim ok As Boolean = False
        ' The name fails when it is non-empty but has no space, or when IsValidName rejects it,
        ' which covers an empty name and any character other than letters, dots and whitespace; so
        ' John fails and J. Smith passes.
        If (TextBoxUsername.Text.Length > 0 And TextBoxUsername.Text.IndexOf(" ") = -1) Or IsValidName(TextBoxUsername.Text) = False Then
            If showerr Then
                myMsgBox("Please enter first and last name " + ControlChars.NewLine + _
                    ControlChars.NewLine + "length at least 8 characters, one space required," + _
                    ControlChars.NewLine + "only A-Z,a-z, dot and <space> allowed", MsgBoxStyle.Exclamation, _
                    "Your Name")
                TextBoxUsername.Focus()
            End If
        ElseIf IsValidEmail(TextBoxEmail.Text) = False Then
            If showerr Then
                myMsgBox("Please enter a valid email address" + ControlChars.NewLine + _
                    ControlChars.NewLine + "a valid address is required to send update info and/or the license" + _
                    ControlChars.NewLine + ControlChars.NewLine + _
                     "(only if the corresponding checkboxes are checked)", MsgBoxStyle.Exclamation, _
                     "Email address")
                TextBoxEmail.Focus()
            End If
        Else
            ' With showerr False the checks run without messages or focus changes, as the
            ' Validating handlers need.
            ok = True
        End If

        Return ok
    End Function

End Class
