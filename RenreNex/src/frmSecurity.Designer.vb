Partial Class frmSecurity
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

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxAdmin As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxServerProtected As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxtiltpan As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCamera As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxServerPassword As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxScreen As System.Windows.Forms.TextBox
    Friend WithEvents LabelMotion As System.Windows.Forms.Label
    Friend WithEvents TextBoxReplay As System.Windows.Forms.TextBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSecurity))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBoxServerProtected = New System.Windows.Forms.CheckBox()
        Me.TextBoxtiltpan = New System.Windows.Forms.TextBox()
        Me.TextBoxCamera = New System.Windows.Forms.TextBox()
        Me.TextBoxServerPassword = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextBoxAdmin = New System.Windows.Forms.TextBox()
        Me.TextBoxScreen = New System.Windows.Forms.TextBox()
        Me.TextBoxReplay = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelMotion = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBoxServerProtected
        '
        Me.CheckBoxServerProtected.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxServerProtected.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxServerProtected.Name = "CheckBoxServerProtected"
        Me.CheckBoxServerProtected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBoxServerProtected.Size = New System.Drawing.Size(104, 24)
        Me.CheckBoxServerProtected.TabIndex = 0
        Me.CheckBoxServerProtected.Text = "&Protected"
        Me.ToolTip1.SetToolTip(Me.CheckBoxServerProtected, "Master switch for authentication")
        '
        'TextBoxtiltpan
        '
        Me.TextBoxtiltpan.Location = New System.Drawing.Point(136, 96)
        Me.TextBoxtiltpan.Name = "TextBoxtiltpan"
        Me.TextBoxtiltpan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxtiltpan.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxtiltpan.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.TextBoxtiltpan, "password for tilt / pan access")
        '
        'TextBoxCamera
        '
        Me.TextBoxCamera.Location = New System.Drawing.Point(136, 72)
        Me.TextBoxCamera.Name = "TextBoxCamera"
        Me.TextBoxCamera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxCamera.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxCamera.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TextBoxCamera, "password for picture and video stream access")
        '
        'TextBoxServerPassword
        '
        Me.TextBoxServerPassword.Location = New System.Drawing.Point(136, 48)
        Me.TextBoxServerPassword.Name = "TextBoxServerPassword"
        Me.TextBoxServerPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxServerPassword.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxServerPassword.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.TextBoxServerPassword, "general password")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextBoxAdmin)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBox3, "webpasswords.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBox3, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBox3.Location = New System.Drawing.Point(304, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.GroupBox3, True)
        Me.GroupBox3.Size = New System.Drawing.Size(160, 48)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "&Administrator Password"
        Me.ToolTip1.SetToolTip(Me.GroupBox3, "Password for Web Admin Interface. Leave empty to disable the Interface (/server-a" & _
        "dmin)")
        '
        'TextBoxAdmin
        '
        Me.TextBoxAdmin.Location = New System.Drawing.Point(16, 20)
        Me.TextBoxAdmin.Name = "TextBoxAdmin"
        Me.TextBoxAdmin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxAdmin.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxAdmin.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.TextBoxAdmin, "password for web admin interface")
        '
        'TextBoxScreen
        '
        Me.TextBoxScreen.Location = New System.Drawing.Point(136, 120)
        Me.TextBoxScreen.Name = "TextBoxScreen"
        Me.TextBoxScreen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxScreen.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxScreen.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.TextBoxScreen, "password for screen capture")
        '
        'TextBoxReplay
        '
        Me.TextBoxReplay.Location = New System.Drawing.Point(136, 144)
        Me.TextBoxReplay.Name = "TextBoxReplay"
        Me.TextBoxReplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxReplay.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxReplay.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.TextBoxReplay, "password for replay of stored shots")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LabelMotion)
        Me.GroupBox2.Controls.Add(Me.TextBoxReplay)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TextBoxScreen)
        Me.GroupBox2.Controls.Add(Me.CheckBoxServerProtected)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TextBoxtiltpan)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TextBoxCamera)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextBoxServerPassword)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBox2, "webpasswords.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBox2, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.GroupBox2, True)
        Me.GroupBox2.Size = New System.Drawing.Size(280, 172)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "User Passwords"
        '
        'LabelMotion
        '
        Me.LabelMotion.Location = New System.Drawing.Point(32, 144)
        Me.LabelMotion.Name = "LabelMotion"
        Me.LabelMotion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMotion.Size = New System.Drawing.Size(88, 20)
        Me.LabelMotion.TabIndex = 9
        Me.LabelMotion.Text = "&Replay"
        Me.LabelMotion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "&Screen"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "&Tilt/Pan"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(104, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Cam&era"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(88, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "&Main"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(312, 64)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox1.Size = New System.Drawing.Size(56, 48)
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.Button2, "webpasswords.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Button2, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button2.Location = New System.Drawing.Point(400, 156)
        Me.Button2.Name = "Button2"
        Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.Button2, True)
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "&Close"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "RenreNex.chm"
        '
        'frmSecurity
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(472, 192)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpProvider1.SetHelpKeyword(Me, "security.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSecurity"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Web Server Security"
        Me.ToolTip1.SetToolTip(Me, "Web Server Authentication")
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
