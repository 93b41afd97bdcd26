Partial Class camlicense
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents TextBoxCamLic As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(camlicense))
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TextBoxCamLic = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ButtonSave
        '
        Me.ButtonSave.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSave, "camlicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSave, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSave.Location = New System.Drawing.Point(160, 256)
        Me.ButtonSave.Name = "ButtonSave"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSave, True)
        Me.ButtonSave.Size = New System.Drawing.Size(96, 24)
        Me.ButtonSave.TabIndex = 9
        Me.ButtonSave.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.ButtonSave, "Click here to save your licence(s)")
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "RenreNex.chm"
        '
        'TextBoxCamLic
        '
        Me.TextBoxCamLic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxCamLic, "camlicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxCamLic, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxCamLic.Location = New System.Drawing.Point(8, 8)
        Me.TextBoxCamLic.Multiline = True
        Me.TextBoxCamLic.Name = "TextBoxCamLic"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxCamLic, True)
        Me.TextBoxCamLic.Size = New System.Drawing.Size(400, 208)
        Me.TextBoxCamLic.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.TextBoxCamLic, "Copy the licence(s) your received by email in here")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(392, 24)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Add your Camera Licenses here. Copy and Paste as sent by email."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'camlicense
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(418, 288)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxCamLic)
        Me.Controls.Add(Me.ButtonSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpProvider1.SetHelpKeyword(Me, "camlicense.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "camlicense"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.Text = "Camera Licenses"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
