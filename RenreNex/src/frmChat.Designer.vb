Imports RenreNex.RenreNex
Imports RenreNex.RenreNex.globals

Partial Class frmChat
	Inherits System.Windows.Forms.Form

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		If Not FormMain Is Nothing Then
			FormMain.CheckboxChatSetChecked(False)
		End If
		abort = True
        If config.ChatLog Then
            chatlog.close()
        End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents ButtonSend As System.Windows.Forms.Button
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents TextBoxUsername As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents CheckBoxChatLog As System.Windows.Forms.CheckBox

	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents GroupBoxChatters As System.Windows.Forms.GroupBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents CheckBoxPopUp As System.Windows.Forms.CheckBox
	'Required by the Windows Form Designer 
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer 
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent() 
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChat))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBoxPopUp = New System.Windows.Forms.CheckBox
        Me.CheckBoxChatLog = New System.Windows.Forms.CheckBox
        Me.ButtonSend = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxUsername = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBoxChatters = New System.Windows.Forms.GroupBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox1.Controls.Add(Me.CheckBoxPopUp)
        Me.GroupBox1.Controls.Add(Me.CheckBoxChatLog)
        Me.GroupBox1.Controls.Add(Me.ButtonSend)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBoxUsername)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBox1, "chat.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBox1, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 272)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpProvider1.SetShowHelp(Me.GroupBox1, True)
        Me.GroupBox1.Size = New System.Drawing.Size(624, 72)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Me"
        '
        'CheckBoxPopUp
        '
        Me.CheckBoxPopUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxPopUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxPopUp, "chat.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxPopUp, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxPopUp.Location = New System.Drawing.Point(426, 20)
        Me.CheckBoxPopUp.Name = "CheckBoxPopUp"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxPopUp, True)
        Me.CheckBoxPopUp.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxPopUp.TabIndex = 2
        Me.CheckBoxPopUp.Text = "&Bring to front"
        Me.ToolTip1.SetToolTip(Me.CheckBoxPopUp, "Check this box to bring the chat window to the front when somebody types a messag" & _
                "e")
        '
        'CheckBoxChatLog
        '
        Me.CheckBoxChatLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxChatLog.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxChatLog, "chat.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxChatLog, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxChatLog.Location = New System.Drawing.Point(522, 20)
        Me.CheckBoxChatLog.Name = "CheckBoxChatLog"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxChatLog, True)
        Me.CheckBoxChatLog.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxChatLog.TabIndex = 3
        Me.CheckBoxChatLog.Text = "Chat& Log"
        Me.ToolTip1.SetToolTip(Me.CheckBoxChatLog, "Check this box to enable a log file with the conversation")
        '
        'ButtonSend
        '
        Me.ButtonSend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.ButtonSend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSend, "chat.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSend, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSend.Location = New System.Drawing.Point(538, 40)
        Me.ButtonSend.Name = "ButtonSend"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSend, True)
        Me.ButtonSend.Size = New System.Drawing.Size(80, 24)
        Me.ButtonSend.TabIndex = 5
        Me.ButtonSend.Text = "&Send"
        Me.ToolTip1.SetToolTip(Me.ButtonSend, "Click here to send your message")
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(152, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(138, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "I say"
        '
        'TextBoxUsername
        '
        Me.TextBoxUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxUsername, "chat.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxUsername, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxUsername.Location = New System.Drawing.Point(8, 40)
        Me.TextBoxUsername.Name = "TextBoxUsername"
        Me.TextBoxUsername.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxUsername, True)
        Me.TextBoxUsername.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxUsername.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TextBoxUsername, "Enter your own nickname here")

        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(132, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "my username"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBox2, "chat.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBox2, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpProvider1.SetShowHelp(Me.GroupBox2, True)
        Me.GroupBox2.Size = New System.Drawing.Size(624, 268)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "The Chat"
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'GroupBoxChatters
        '
        Me.GroupBoxChatters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxChatters.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxChatters.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxChatters, "chat.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxChatters, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxChatters.Location = New System.Drawing.Point(632, 4)
        Me.GroupBoxChatters.Name = "GroupBoxChatters"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxChatters, True)
        Me.GroupBoxChatters.Size = New System.Drawing.Size(120, 340)
        Me.GroupBoxChatters.TabIndex = 2
        Me.GroupBoxChatters.TabStop = False
        Me.GroupBoxChatters.Text = "Users"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "RenreNex.chm"
        '
        'frmChat
        '
        Me.AcceptButton = Me.ButtonSend
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(752, 350)
        Me.Controls.Add(Me.GroupBoxChatters)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.HelpProvider1.SetHelpKeyword(Me, "chat.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(760, 384)
        Me.Name = "frmChat"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Chat Window"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
