Partial Class frmVSOptions
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            isClosed = True
            RenreNex.globals.fvcx(fvcxnr).settingschanged = True
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVSOptions))
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ComboBoxWMT = New System.Windows.Forms.ComboBox
        Me.ComboBoxAudio = New System.Windows.Forms.ComboBox
        Me.ComboBoxAudioC = New System.Windows.Forms.ComboBox
        Me.ComboBoxVprofile = New System.Windows.Forms.ComboBox
        Me.ComboBoxVSMode = New System.Windows.Forms.ComboBox
        Me.TextBoxBroadCastUrl = New System.Windows.Forms.TextBox
        Me.TextBoxUserName = New System.Windows.Forms.TextBox
        Me.TextBoxPassWord = New System.Windows.Forms.TextBox
        Me.TextBoxMaxClients = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.TextBoxVserverPort = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBoxBroadCast = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.LabelAuthor = New System.Windows.Forms.Label
        Me.TextBoxAuthor = New System.Windows.Forms.TextBox
        Me.GroupBoxBroadCast.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonCancel
        '
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(445, 298)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(72, 24)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "&Close"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "Click here to close this form")
        '
        'ComboBoxWMT
        '
        Me.ComboBoxWMT.Items.AddRange(New Object() {"4", "7", "8"})
        Me.ComboBoxWMT.Location = New System.Drawing.Point(89, 12)
        Me.ComboBoxWMT.Name = "ComboBoxWMT"
        Me.ComboBoxWMT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxWMT.Size = New System.Drawing.Size(40, 21)
        Me.ComboBoxWMT.TabIndex = 15
        Me.ComboBoxWMT.Text = "7"
        Me.ToolTip1.SetToolTip(Me.ComboBoxWMT, "Select WMV Version")
        '
        'ComboBoxAudio
        '
        Me.ComboBoxAudio.ItemHeight = 13
        Me.ComboBoxAudio.Location = New System.Drawing.Point(89, 66)
        Me.ComboBoxAudio.Name = "ComboBoxAudio"
        Me.ComboBoxAudio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxAudio.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxAudio.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.ComboBoxAudio, "Select Audio Device")
        '
        'ComboBoxAudioC
        '
        Me.ComboBoxAudioC.ItemHeight = 13
        Me.ComboBoxAudioC.Location = New System.Drawing.Point(89, 93)
        Me.ComboBoxAudioC.Name = "ComboBoxAudioC"
        Me.ComboBoxAudioC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxAudioC.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxAudioC.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.ComboBoxAudioC, "Select Audio Channel")
        '
        'ComboBoxVprofile
        '
        Me.ComboBoxVprofile.ItemHeight = 13
        Me.ComboBoxVprofile.Location = New System.Drawing.Point(89, 39)
        Me.ComboBoxVprofile.Name = "ComboBoxVprofile"
        Me.ComboBoxVprofile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxVprofile.Size = New System.Drawing.Size(428, 21)
        Me.ComboBoxVprofile.TabIndex = 16
        Me.ComboBoxVprofile.Text = "select profile"
        Me.ToolTip1.SetToolTip(Me.ComboBoxVprofile, "Select Profile")
        '
        'ComboBoxVSMode
        '
        Me.ComboBoxVSMode.FormattingEnabled = True
        Me.ComboBoxVSMode.Items.AddRange(New Object() {"Always On", "On Demand", "BroadCast Push"})
        Me.ComboBoxVSMode.Location = New System.Drawing.Point(89, 120)
        Me.ComboBoxVSMode.Name = "ComboBoxVSMode"
        Me.ComboBoxVSMode.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxVSMode.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.ComboBoxVSMode, "Select Video Server Mode")
        '
        'TextBoxBroadCastUrl
        '
        Me.TextBoxBroadCastUrl.Location = New System.Drawing.Point(101, 19)
        Me.TextBoxBroadCastUrl.Name = "TextBoxBroadCastUrl"
        Me.TextBoxBroadCastUrl.Size = New System.Drawing.Size(395, 20)
        Me.TextBoxBroadCastUrl.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TextBoxBroadCastUrl, "Publishing Point on Windows Media Server")
        '
        'TextBoxUserName
        '
        Me.TextBoxUserName.Location = New System.Drawing.Point(101, 45)
        Me.TextBoxUserName.Name = "TextBoxUserName"
        Me.TextBoxUserName.Size = New System.Drawing.Size(227, 20)
        Me.TextBoxUserName.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TextBoxUserName, "User Name for authentication to Windows Media Server")
        '
        'TextBoxPassWord
        '
        Me.TextBoxPassWord.Location = New System.Drawing.Point(101, 71)
        Me.TextBoxPassWord.Name = "TextBoxPassWord"
        Me.TextBoxPassWord.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPassWord.Size = New System.Drawing.Size(227, 20)
        Me.TextBoxPassWord.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TextBoxPassWord, "Password for authentication to Windows Media Server")
        '
        'TextBoxMaxClients
        '
        Me.TextBoxMaxClients.Location = New System.Drawing.Point(335, 65)
        Me.TextBoxMaxClients.Name = "TextBoxMaxClients"
        Me.TextBoxMaxClients.Size = New System.Drawing.Size(24, 20)
        Me.TextBoxMaxClients.TabIndex = 13
        Me.TextBoxMaxClients.Text = "2"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(255, 65)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(72, 20)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "&Max. Clients"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(295, 92)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(32, 20)
        Me.Label32.TabIndex = 10
        Me.Label32.Text = "Por&t"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxVserverPort
        '
        Me.TextBoxVserverPort.Location = New System.Drawing.Point(335, 93)
        Me.TextBoxVserverPort.Name = "TextBoxVserverPort"
        Me.TextBoxVserverPort.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxVserverPort.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "WMV  &Version"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "WMV &Profile"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Audio &Device"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Audio &Channel"
        '
        'GroupBoxBroadCast
        '
        Me.GroupBoxBroadCast.Controls.Add(Me.TextBoxPassWord)
        Me.GroupBoxBroadCast.Controls.Add(Me.TextBoxUserName)
        Me.GroupBoxBroadCast.Controls.Add(Me.TextBoxBroadCastUrl)
        Me.GroupBoxBroadCast.Controls.Add(Me.Label8)
        Me.GroupBoxBroadCast.Controls.Add(Me.Label7)
        Me.GroupBoxBroadCast.Controls.Add(Me.Label6)
        Me.GroupBoxBroadCast.Enabled = False
        Me.GroupBoxBroadCast.Location = New System.Drawing.Point(0, 192)
        Me.GroupBoxBroadCast.Name = "GroupBoxBroadCast"
        Me.GroupBoxBroadCast.Size = New System.Drawing.Size(529, 100)
        Me.GroupBoxBroadCast.TabIndex = 23
        Me.GroupBoxBroadCast.TabStop = False
        Me.GroupBoxBroadCast.Text = "BroadCast Push Options"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Password"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Username"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Publishing Point"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "&Mode"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "RenreNex.chm"
        '
        'LabelAuthor
        '
        Me.LabelAuthor.AutoSize = True
        Me.LabelAuthor.Location = New System.Drawing.Point(8, 153)
        Me.LabelAuthor.Name = "LabelAuthor"
        Me.LabelAuthor.Size = New System.Drawing.Size(38, 13)
        Me.LabelAuthor.TabIndex = 26
        Me.LabelAuthor.Text = "Author"
        '
        'TextBoxAuthor
        '
        Me.TextBoxAuthor.Location = New System.Drawing.Point(91, 148)
        Me.TextBoxAuthor.Name = "TextBoxAuthor"
        Me.TextBoxAuthor.Size = New System.Drawing.Size(291, 20)
        Me.TextBoxAuthor.TabIndex = 27
        '
        'frmVSOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(529, 334)
        Me.Controls.Add(Me.TextBoxAuthor)
        Me.Controls.Add(Me.LabelAuthor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBoxVSMode)
        Me.Controls.Add(Me.GroupBoxBroadCast)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxWMT)
        Me.Controls.Add(Me.TextBoxMaxClients)
        Me.Controls.Add(Me.ComboBoxAudio)
        Me.Controls.Add(Me.ComboBoxAudioC)
        Me.Controls.Add(Me.ComboBoxVprofile)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.TextBoxVserverPort)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpProvider1.SetHelpKeyword(Me, "videoserveroptions.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.HelpProvider1.SetHelpString(Me, "")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVSOptions"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.Text = "Video Server Options"
        Me.TopMost = True
        Me.GroupBoxBroadCast.ResumeLayout(False)
        Me.GroupBoxBroadCast.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxWMT As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxMaxClients As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxAudio As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxAudioC As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxVprofile As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TextBoxVserverPort As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxBroadCast As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxBroadCastUrl As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxVSMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPassWord As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxUserName As System.Windows.Forms.TextBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents LabelAuthor As System.Windows.Forms.Label
    Friend WithEvents TextBoxAuthor As System.Windows.Forms.TextBox
End Class
