Namespace RenreNex
Partial Class frmWebVideoURL
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TextBoxCamPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCamUser As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TextBoxURL As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonTest As System.Windows.Forms.Button
    Friend WithEvents PictureBoxTest As System.Windows.Forms.PictureBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.TextBoxURL = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBoxTest = New System.Windows.Forms.PictureBox
        Me.ButtonTest = New System.Windows.Forms.Button
        Me.TextBoxCamPassword = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBoxCamUser = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        CType(Me.PictureBoxTest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonSave
        '
        Me.ButtonSave.Enabled = False
        Me.ButtonSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSave.Location = New System.Drawing.Point(200, 350)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(80, 24)
        Me.ButtonSave.TabIndex = 8
        Me.ButtonSave.Text = "&Save"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(12, 350)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(72, 24)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "&Cancel"
        '
        'TextBoxURL
        '
        Me.TextBoxURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxURL.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxURL.Location = New System.Drawing.Point(18, 32)
        Me.TextBoxURL.Name = "TextBoxURL"
        Me.TextBoxURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxURL.Size = New System.Drawing.Size(256, 20)
        Me.TextBoxURL.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TextBoxURL, "Enter a URL for a webcam JPEG picture")
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(15, 9)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(178, 20)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Enter Web Video URL"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxTest
        '
        Me.PictureBoxTest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxTest.Location = New System.Drawing.Point(18, 156)
        Me.PictureBoxTest.Name = "PictureBoxTest"
        Me.PictureBoxTest.Size = New System.Drawing.Size(256, 184)
        Me.PictureBoxTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxTest.TabIndex = 14
        Me.PictureBoxTest.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBoxTest, "Preview of the selected Web Video Shot")
        '
        'ButtonTest
        '
        Me.ButtonTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonTest.Location = New System.Drawing.Point(106, 350)
        Me.ButtonTest.Name = "ButtonTest"
        Me.ButtonTest.Size = New System.Drawing.Size(72, 24)
        Me.ButtonTest.TabIndex = 7
        Me.ButtonTest.Text = "&Test"
        '
        'TextBoxCamPassword
        '
        Me.TextBoxCamPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxCamPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxCamPassword.Location = New System.Drawing.Point(18, 124)
        Me.TextBoxCamPassword.Name = "TextBoxCamPassword"
        Me.TextBoxCamPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxCamPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxCamPassword.Size = New System.Drawing.Size(256, 20)
        Me.TextBoxCamPassword.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TextBoxCamPassword, "If your network camera requires authentication, enter the password here")
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(237, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Authentication: Password"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Label4, "If your mail server requires authentication, enter the password here")
        '
        'TextBoxCamUser
        '
        Me.TextBoxCamUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxCamUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxCamUser.Location = New System.Drawing.Point(18, 78)
        Me.TextBoxCamUser.Name = "TextBoxCamUser"
        Me.TextBoxCamUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxCamUser.Size = New System.Drawing.Size(256, 20)
        Me.TextBoxCamUser.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TextBoxCamUser, "If your network camera requires authentication, enter the user information here")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(161, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Authentication: User"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Label3, "If your mail server requires authentication, enter the user information here")
        '
        'frmWebVideoURL
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(292, 386)
        Me.ControlBox = False
        Me.Controls.Add(Me.TextBoxCamPassword)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxCamUser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButtonTest)
        Me.Controls.Add(Me.PictureBoxTest)
        Me.Controls.Add(Me.TextBoxURL)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWebVideoURL"
        Me.ShowInTaskbar = False
        Me.Text = "Web Video"
        Me.TopMost = True
        CType(Me.PictureBoxTest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
