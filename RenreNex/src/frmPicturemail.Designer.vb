Partial Class frmPicturemail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonEmailTest As System.Windows.Forms.Button
    Friend WithEvents TextBoxMailUser As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMailPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents TextBoxSmtpServer As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMotionEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxMotionEmail As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxNoMotionDetected As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEmailPicture As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxEmailHours As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPicturemail))
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TextBoxSmtpServer = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBoxMotionEmail = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CheckBoxMotionEmail = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNoMotionDetected = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEmailPicture = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxEmailHours = New System.Windows.Forms.TextBox()
        Me.ButtonEmailTest = New System.Windows.Forms.Button()
        Me.TextBoxMailUser = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxMailPassword = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonSave
        '
        Me.ButtonSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSave.Location = New System.Drawing.Point(181, 320)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(96, 24)
        Me.ButtonSave.TabIndex = 16
        Me.ButtonSave.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.ButtonSave, "Click here to accept changes. To save permanently, save camera configuration.")
        '
        'ButtonCancel
        '
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(13, 320)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(96, 24)
        Me.ButtonCancel.TabIndex = 15
        Me.ButtonCancel.Text = "&Cancel"
        '
        'TextBoxSmtpServer
        '
        Me.TextBoxSmtpServer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxSmtpServer.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxSmtpServer.Location = New System.Drawing.Point(12, 86)
        Me.TextBoxSmtpServer.Name = "TextBoxSmtpServer"
        Me.TextBoxSmtpServer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxSmtpServer.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxSmtpServer.TabIndex = 3
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(13, 63)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(80, 20)
        Me.Label37.TabIndex = 2
        Me.Label37.Text = "Mail Server"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMotionEmail
        '
        Me.TextBoxMotionEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxMotionEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxMotionEmail.Location = New System.Drawing.Point(12, 32)
        Me.TextBoxMotionEmail.Name = "TextBoxMotionEmail"
        Me.TextBoxMotionEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxMotionEmail.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxMotionEmail.TabIndex = 1
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(13, 9)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(178, 20)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Email address to send picture to"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxMotionEmail
        '
        Me.CheckBoxMotionEmail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxMotionEmail.Location = New System.Drawing.Point(12, 215)
        Me.CheckBoxMotionEmail.Name = "CheckBoxMotionEmail"
        Me.CheckBoxMotionEmail.Size = New System.Drawing.Size(200, 20)
        Me.CheckBoxMotionEmail.TabIndex = 8
        Me.CheckBoxMotionEmail.Text = "Send Email on motion detection"
        Me.ToolTip1.SetToolTip(Me.CheckBoxMotionEmail, "Check this to send email when motion is detected")
        '
        'CheckBoxNoMotionDetected
        '
        Me.CheckBoxNoMotionDetected.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxNoMotionDetected.Location = New System.Drawing.Point(12, 241)
        Me.CheckBoxNoMotionDetected.Name = "CheckBoxNoMotionDetected"
        Me.CheckBoxNoMotionDetected.Size = New System.Drawing.Size(248, 20)
        Me.CheckBoxNoMotionDetected.TabIndex = 9
        Me.CheckBoxNoMotionDetected.Text = "Send email when camera does not work"
        Me.ToolTip1.SetToolTip(Me.CheckBoxNoMotionDetected, "check this to see if camera is alive, sends email if camera is not delivering fre" & _
                "sh pictures")
        '
        'CheckBoxEmailPicture
        '
        Me.CheckBoxEmailPicture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxEmailPicture.Location = New System.Drawing.Point(12, 267)
        Me.CheckBoxEmailPicture.Name = "CheckBoxEmailPicture"
        Me.CheckBoxEmailPicture.Size = New System.Drawing.Size(200, 20)
        Me.CheckBoxEmailPicture.TabIndex = 10
        Me.CheckBoxEmailPicture.Text = "Attach Picture"
        Me.ToolTip1.SetToolTip(Me.CheckBoxEmailPicture, "Check this to send the picture in the email")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 290)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Email only every"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(149, 290)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "hours"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxEmailHours
        '
        Me.TextBoxEmailHours.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxEmailHours.Location = New System.Drawing.Point(111, 290)
        Me.TextBoxEmailHours.Name = "TextBoxEmailHours"
        Me.TextBoxEmailHours.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxEmailHours.TabIndex = 12
        Me.TextBoxEmailHours.Text = "0"
        Me.TextBoxEmailHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ButtonEmailTest
        '
        Me.ButtonEmailTest.Location = New System.Drawing.Point(206, 286)
        Me.ButtonEmailTest.Name = "ButtonEmailTest"
        Me.ButtonEmailTest.Size = New System.Drawing.Size(70, 24)
        Me.ButtonEmailTest.TabIndex = 14
        Me.ButtonEmailTest.Text = "&Test"
        '
        'TextBoxMailUser
        '
        Me.TextBoxMailUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxMailUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxMailUser.Location = New System.Drawing.Point(12, 132)
        Me.TextBoxMailUser.Name = "TextBoxMailUser"
        Me.TextBoxMailUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxMailUser.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxMailUser.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TextBoxMailUser, "If your mail server requires authentication, enter the user information here")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(161, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Authentication: User"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Label3, "If your mail server requires authentication, enter the user information here")
        '
        'TextBoxMailPassword
        '
        Me.TextBoxMailPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxMailPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxMailPassword.Location = New System.Drawing.Point(13, 178)
        Me.TextBoxMailPassword.Name = "TextBoxMailPassword"
        Me.TextBoxMailPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxMailPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxMailPassword.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxMailPassword.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.TextBoxMailPassword, "If your mail server requires authentication, enter the password here")
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(237, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Authentication: Password"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Label4, "If your mail server requires authentication, enter the password here")
        '
        'frmPicturemail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(292, 351)
        Me.ControlBox = False
        Me.Controls.Add(Me.TextBoxMailPassword)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxMailUser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButtonEmailTest)
        Me.Controls.Add(Me.TextBoxEmailHours)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBoxEmailPicture)
        Me.Controls.Add(Me.CheckBoxNoMotionDetected)
        Me.Controls.Add(Me.CheckBoxMotionEmail)
        Me.Controls.Add(Me.TextBoxSmtpServer)
        Me.Controls.Add(Me.TextBoxMotionEmail)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPicturemail"
        Me.Text = "Send picture to email address"
        Me.ToolTip1.SetToolTip(Me, "Click here to send a test email")
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
