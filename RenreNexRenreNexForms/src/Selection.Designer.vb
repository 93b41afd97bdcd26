Partial Class Selection
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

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

    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelRemoveQuestion As System.Windows.Forms.Label
    Friend WithEvents ListBoxWhy As System.Windows.Forms.ListBox
    Friend WithEvents LabelWhy As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkRemoveConfig As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Selection))
    Me.cmdOK = New System.Windows.Forms.Button
    Me.pnlHeader = New System.Windows.Forms.Panel
    Me.Label1 = New System.Windows.Forms.Label
    Me.PictureBox1 = New System.Windows.Forms.PictureBox
    Me.chkRemoveConfig = New System.Windows.Forms.CheckBox
    Me.LabelRemoveQuestion = New System.Windows.Forms.Label
    Me.ListBoxWhy = New System.Windows.Forms.ListBox
    Me.LabelWhy = New System.Windows.Forms.Label
    Me.TextBox1 = New System.Windows.Forms.TextBox
    Me.Label3 = New System.Windows.Forms.Label
    Me.pnlHeader.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdOK
    '
    Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOK.Location = New System.Drawing.Point(425, 360)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(75, 23)
    Me.cmdOK.TabIndex = 16
    Me.cmdOK.Text = "Next >"
    '
    'pnlHeader
    '
    Me.pnlHeader.BackColor = System.Drawing.Color.White
    Me.pnlHeader.Controls.Add(Me.Label1)
    Me.pnlHeader.Controls.Add(Me.PictureBox1)
    Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
    Me.pnlHeader.Name = "pnlHeader"
    Me.pnlHeader.Size = New System.Drawing.Size(514, 64)
    Me.pnlHeader.TabIndex = 18
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(157, 24)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(180, 20)
    Me.Label1.TabIndex = 3
    Me.Label1.Text = "Uninstalling RenreNex"
    '
    'PictureBox1
    '
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(20, 12)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
    Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictureBox1.TabIndex = 2
    Me.PictureBox1.TabStop = False
    '
    'chkRemoveConfig
    '
    Me.chkRemoveConfig.Location = New System.Drawing.Point(20, 344)
    Me.chkRemoveConfig.Name = "chkRemoveConfig"
    Me.chkRemoveConfig.Size = New System.Drawing.Size(313, 20)
    Me.chkRemoveConfig.TabIndex = 0
    Me.chkRemoveConfig.Text = "Remove Configuration and License information"
    '
    'LabelRemoveQuestion
    '
    Me.LabelRemoveQuestion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelRemoveQuestion.Location = New System.Drawing.Point(17, 285)
    Me.LabelRemoveQuestion.Name = "LabelRemoveQuestion"
    Me.LabelRemoveQuestion.Size = New System.Drawing.Size(483, 56)
    Me.LabelRemoveQuestion.TabIndex = 19
    Me.LabelRemoveQuestion.Text = "You might want to remove all RenreNex data from your computer. If you're upgrading" & _
        ", don't check the checkbox below. If you want to remove RenreNex completely from " & _
        "this computer, check the checkbox."
    Me.LabelRemoveQuestion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'ListBoxWhy
    '
    Me.ListBoxWhy.FormattingEnabled = True
    Me.ListBoxWhy.Items.AddRange(New Object() {"I am upgrading to the next version", "I don't like the software / It's not doing what I expected", "My computer is too slow to use RenreNex ", "Other, enter text below"})
    Me.ListBoxWhy.Location = New System.Drawing.Point(20, 104)
    Me.ListBoxWhy.Name = "ListBoxWhy"
    Me.ListBoxWhy.Size = New System.Drawing.Size(480, 56)
    Me.ListBoxWhy.TabIndex = 20
    '
    'LabelWhy
    '
    Me.LabelWhy.AutoSize = True
    Me.LabelWhy.Location = New System.Drawing.Point(17, 79)
    Me.LabelWhy.Name = "LabelWhy"
    Me.LabelWhy.Size = New System.Drawing.Size(267, 13)
    Me.LabelWhy.TabIndex = 21
    Me.LabelWhy.Text = "You are uninstalling RenreNex. Please let me know why:"
    '
    'TextBox1
    '
    Me.TextBox1.Location = New System.Drawing.Point(20, 211)
    Me.TextBox1.Multiline = True
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.Size = New System.Drawing.Size(480, 71)
    Me.TextBox1.TabIndex = 22
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(17, 186)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(185, 13)
    Me.Label3.TabIndex = 23
    Me.Label3.Text = "Add comments, suggestions, reasons:"
    '
    'Selection
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(514, 397)
    Me.ControlBox = False
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.TextBox1)
    Me.Controls.Add(Me.LabelWhy)
    Me.Controls.Add(Me.ListBoxWhy)
    Me.Controls.Add(Me.LabelRemoveQuestion)
    Me.Controls.Add(Me.chkRemoveConfig)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.pnlHeader)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Selection"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Uninstall Option"
    Me.pnlHeader.ResumeLayout(False)
    Me.pnlHeader.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

    End Sub

#End Region

End Class
