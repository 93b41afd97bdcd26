<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class license
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLicense As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxRegister As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBoxEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxUsername As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSendRequest As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonBuy As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCamLic As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(license))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxLicense = New System.Windows.Forms.TextBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.CheckBoxRegister = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUpdate = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBoxEmail = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxUsername = New System.Windows.Forms.TextBox()
        Me.ButtonSendRequest = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ButtonCamLic = New System.Windows.Forms.Button()
        Me.ButtonBuy = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.HelpProvider1.SetHelpKeyword(Me.Label2, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Label2, System.Windows.Forms.HelpNavigator.Topic)
        Me.Label2.Location = New System.Drawing.Point(8, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.Label2, True)
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "&License Key"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxLicense
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxLicense, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxLicense, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxLicense.Location = New System.Drawing.Point(96, 112)
        Me.TextBoxLicense.Name = "TextBoxLicense"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxLicense, True)
        Me.TextBoxLicense.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxLicense.TabIndex = 8
        Me.TextBoxLicense.Text = "TextBoxLicense"
        Me.ToolTip1.SetToolTip(Me.TextBoxLicense, "Enter the License Key your received by email")
        '
        'ButtonSave
        '
        Me.ButtonSave.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSave, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSave, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSave.Location = New System.Drawing.Point(16, 144)
        Me.ButtonSave.Name = "ButtonSave"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSave, True)
        Me.ButtonSave.Size = New System.Drawing.Size(96, 24)
        Me.ButtonSave.TabIndex = 9
        Me.ButtonSave.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.ButtonSave, "Click here to save your settings")
        '
        'CheckBoxRegister
        '
        Me.CheckBoxRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxRegister, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxRegister, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxRegister.Location = New System.Drawing.Point(152, 80)
        Me.CheckBoxRegister.Name = "CheckBoxRegister"
        Me.CheckBoxRegister.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxRegister, True)
        Me.CheckBoxRegister.Size = New System.Drawing.Size(120, 16)
        Me.CheckBoxRegister.TabIndex = 5
        Me.CheckBoxRegister.Text = "Request  &license"
        Me.ToolTip1.SetToolTip(Me.CheckBoxRegister, "Check this to receive a free license")
        '
        'CheckBoxUpdate
        '
        Me.CheckBoxUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxUpdate, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxUpdate, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxUpdate.Location = New System.Drawing.Point(8, 80)
        Me.CheckBoxUpdate.Name = "CheckBoxUpdate"
        Me.CheckBoxUpdate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxUpdate, True)
        Me.CheckBoxUpdate.Size = New System.Drawing.Size(128, 16)
        Me.CheckBoxUpdate.TabIndex = 4
        Me.CheckBoxUpdate.Text = "Receive &Update info"
        Me.ToolTip1.SetToolTip(Me.CheckBoxUpdate, "check this to receive information about update and changes of the software")
        '
        'Label13
        '
        Me.HelpProvider1.SetHelpKeyword(Me.Label13, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Label13, System.Windows.Forms.HelpNavigator.Topic)
        Me.Label13.Location = New System.Drawing.Point(8, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.Label13, True)
        Me.Label13.Size = New System.Drawing.Size(80, 20)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "My &Email"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxEmail
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxEmail, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxEmail, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxEmail.Location = New System.Drawing.Point(96, 48)
        Me.TextBoxEmail.Name = "TextBoxEmail"
        Me.TextBoxEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxEmail, True)
        Me.TextBoxEmail.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxEmail.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TextBoxEmail, "enter your email address")
        '
        'Label5
        '
        Me.HelpProvider1.SetHelpKeyword(Me.Label5, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Label5, System.Windows.Forms.HelpNavigator.Topic)
        Me.Label5.Location = New System.Drawing.Point(8, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.Label5, True)
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "My &name"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxUsername
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxUsername, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxUsername, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxUsername.Location = New System.Drawing.Point(96, 16)
        Me.TextBoxUsername.Name = "TextBoxUsername"
        Me.TextBoxUsername.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxUsername, True)
        Me.TextBoxUsername.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxUsername.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TextBoxUsername, "Enter full first and last name")
        '
        'ButtonSendRequest
        '
        Me.ButtonSendRequest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSendRequest, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSendRequest, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSendRequest.Location = New System.Drawing.Point(304, 80)
        Me.ButtonSendRequest.Name = "ButtonSendRequest"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSendRequest, True)
        Me.ButtonSendRequest.Size = New System.Drawing.Size(104, 24)
        Me.ButtonSendRequest.TabIndex = 6
        Me.ButtonSendRequest.Text = "&Send Request"
        Me.ToolTip1.SetToolTip(Me.ButtonSendRequest, "Send License Request / update settings in RenreNex User Database")
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "RenreNex.chm"
        '
        'ButtonCamLic
        '
        Me.ButtonCamLic.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonCamLic, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonCamLic, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonCamLic.Location = New System.Drawing.Point(120, 144)
        Me.ButtonCamLic.Name = "ButtonCamLic"
        Me.HelpProvider1.SetShowHelp(Me.ButtonCamLic, True)
        Me.ButtonCamLic.Size = New System.Drawing.Size(136, 24)
        Me.ButtonCamLic.TabIndex = 10
        Me.ButtonCamLic.Text = "Camera Licenses"
        Me.ToolTip1.SetToolTip(Me.ButtonCamLic, "Click here to add Camera Licenses")
        '
        'ButtonBuy
        '
        Me.ButtonBuy.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonBuy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonBuy, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonBuy, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonBuy.Location = New System.Drawing.Point(264, 144)
        Me.ButtonBuy.Name = "ButtonBuy"
        Me.HelpProvider1.SetShowHelp(Me.ButtonBuy, True)
        Me.ButtonBuy.Size = New System.Drawing.Size(144, 24)
        Me.ButtonBuy.TabIndex = 11
        Me.ButtonBuy.Text = "Cancel"
        '
        'license
        '
        Me.AcceptButton = Me.ButtonSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.ButtonSave
        Me.ClientSize = New System.Drawing.Size(418, 184)
        Me.Controls.Add(Me.ButtonCamLic)
        Me.Controls.Add(Me.ButtonBuy)
        Me.Controls.Add(Me.ButtonSendRequest)
        Me.Controls.Add(Me.CheckBoxRegister)
        Me.Controls.Add(Me.CheckBoxUpdate)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBoxEmail)
        Me.Controls.Add(Me.TextBoxUsername)
        Me.Controls.Add(Me.TextBoxLicense)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpProvider1.SetHelpKeyword(Me, "howtolicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "license"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.Text = "User Info and License"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
