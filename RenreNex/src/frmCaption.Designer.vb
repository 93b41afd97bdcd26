Partial Class frmCaption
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

    Friend WithEvents CheckBoxActive As System.Windows.Forms.CheckBox
    Friend WithEvents LabelText As System.Windows.Forms.Label
    Friend WithEvents TextBoxText As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxFromFile As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDateFront As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTime As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTimeFront As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxShadow As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTransparent As System.Windows.Forms.CheckBox
    Friend WithEvents LabelPosition As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPosition As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSize As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonFont As System.Windows.Forms.Button
    Friend WithEvents ButtonColor As System.Windows.Forms.Button
    Friend WithEvents PictureBoxPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckBoxActive = New System.Windows.Forms.CheckBox()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.TextBoxText = New System.Windows.Forms.TextBox()
        Me.CheckBoxFromFile = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDate = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDateFront = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTime = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTimeFront = New System.Windows.Forms.CheckBox()
        Me.CheckBoxShadow = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTransparent = New System.Windows.Forms.CheckBox()
        Me.LabelPosition = New System.Windows.Forms.Label()
        Me.ComboBoxPosition = New System.Windows.Forms.ComboBox()
        Me.LabelSize = New System.Windows.Forms.Label()
        Me.NumericUpDownSize = New System.Windows.Forms.NumericUpDown()
        Me.ButtonFont = New System.Windows.Forms.Button()
        Me.ButtonColor = New System.Windows.Forms.Button()
        Me.PictureBoxPreview = New System.Windows.Forms.PictureBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        CType(Me.NumericUpDownSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBoxActive
        '
        Me.CheckBoxActive.Location = New System.Drawing.Point(12, 12)
        Me.CheckBoxActive.Name = "CheckBoxActive"
        Me.CheckBoxActive.Size = New System.Drawing.Size(200, 20)
        Me.CheckBoxActive.TabIndex = 0
        Me.CheckBoxActive.Text = "Show caption"
        '
        'LabelText
        '
        Me.LabelText.Location = New System.Drawing.Point(12, 36)
        Me.LabelText.Name = "LabelText"
        Me.LabelText.Size = New System.Drawing.Size(200, 20)
        Me.LabelText.TabIndex = 1
        Me.LabelText.Text = "Text, or its file's name"
        Me.LabelText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxText
        '
        Me.TextBoxText.Location = New System.Drawing.Point(12, 58)
        Me.TextBoxText.Name = "TextBoxText"
        Me.TextBoxText.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxText.TabIndex = 2
        '
        'CheckBoxFromFile
        '
        Me.CheckBoxFromFile.Location = New System.Drawing.Point(12, 84)
        Me.CheckBoxFromFile.Name = "CheckBoxFromFile"
        Me.CheckBoxFromFile.Size = New System.Drawing.Size(200, 20)
        Me.CheckBoxFromFile.TabIndex = 3
        Me.CheckBoxFromFile.Text = "Text from file"
        '
        'CheckBoxDate
        '
        Me.CheckBoxDate.Location = New System.Drawing.Point(12, 108)
        Me.CheckBoxDate.Name = "CheckBoxDate"
        Me.CheckBoxDate.Size = New System.Drawing.Size(90, 20)
        Me.CheckBoxDate.TabIndex = 4
        Me.CheckBoxDate.Text = "Date"
        '
        'CheckBoxDateFront
        '
        Me.CheckBoxDateFront.Location = New System.Drawing.Point(110, 108)
        Me.CheckBoxDateFront.Name = "CheckBoxDateFront"
        Me.CheckBoxDateFront.Size = New System.Drawing.Size(102, 20)
        Me.CheckBoxDateFront.TabIndex = 5
        Me.CheckBoxDateFront.Text = "Date in front"
        '
        'CheckBoxTime
        '
        Me.CheckBoxTime.Location = New System.Drawing.Point(12, 132)
        Me.CheckBoxTime.Name = "CheckBoxTime"
        Me.CheckBoxTime.Size = New System.Drawing.Size(90, 20)
        Me.CheckBoxTime.TabIndex = 6
        Me.CheckBoxTime.Text = "Time"
        '
        'CheckBoxTimeFront
        '
        Me.CheckBoxTimeFront.Location = New System.Drawing.Point(110, 132)
        Me.CheckBoxTimeFront.Name = "CheckBoxTimeFront"
        Me.CheckBoxTimeFront.Size = New System.Drawing.Size(102, 20)
        Me.CheckBoxTimeFront.TabIndex = 7
        Me.CheckBoxTimeFront.Text = "Time in front"
        '
        'CheckBoxShadow
        '
        Me.CheckBoxShadow.Location = New System.Drawing.Point(12, 156)
        Me.CheckBoxShadow.Name = "CheckBoxShadow"
        Me.CheckBoxShadow.Size = New System.Drawing.Size(90, 20)
        Me.CheckBoxShadow.TabIndex = 8
        Me.CheckBoxShadow.Text = "Shadow"
        '
        'CheckBoxTransparent
        '
        Me.CheckBoxTransparent.Location = New System.Drawing.Point(110, 156)
        Me.CheckBoxTransparent.Name = "CheckBoxTransparent"
        Me.CheckBoxTransparent.Size = New System.Drawing.Size(102, 20)
        Me.CheckBoxTransparent.TabIndex = 9
        Me.CheckBoxTransparent.Text = "Transparent"
        '
        'LabelPosition
        '
        Me.LabelPosition.Location = New System.Drawing.Point(12, 184)
        Me.LabelPosition.Name = "LabelPosition"
        Me.LabelPosition.Size = New System.Drawing.Size(64, 20)
        Me.LabelPosition.TabIndex = 10
        Me.LabelPosition.Text = "Position"
        Me.LabelPosition.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxPosition
        '
        Me.ComboBoxPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPosition.Location = New System.Drawing.Point(80, 184)
        Me.ComboBoxPosition.Name = "ComboBoxPosition"
        Me.ComboBoxPosition.Size = New System.Drawing.Size(132, 21)
        Me.ComboBoxPosition.TabIndex = 11
        '
        'LabelSize
        '
        Me.LabelSize.Location = New System.Drawing.Point(12, 212)
        Me.LabelSize.Name = "LabelSize"
        Me.LabelSize.Size = New System.Drawing.Size(64, 20)
        Me.LabelSize.TabIndex = 12
        Me.LabelSize.Text = "Size %"
        Me.LabelSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDownSize
        '
        Me.NumericUpDownSize.Location = New System.Drawing.Point(80, 212)
        Me.NumericUpDownSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownSize.Name = "NumericUpDownSize"
        Me.NumericUpDownSize.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDownSize.TabIndex = 13
        Me.NumericUpDownSize.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'ButtonFont
        '
        Me.ButtonFont.Location = New System.Drawing.Point(12, 240)
        Me.ButtonFont.Name = "ButtonFont"
        Me.ButtonFont.Size = New System.Drawing.Size(96, 24)
        Me.ButtonFont.TabIndex = 14
        Me.ButtonFont.Text = "&Font..."
        '
        'ButtonColor
        '
        Me.ButtonColor.Location = New System.Drawing.Point(116, 240)
        Me.ButtonColor.Name = "ButtonColor"
        Me.ButtonColor.Size = New System.Drawing.Size(96, 24)
        Me.ButtonColor.TabIndex = 15
        Me.ButtonColor.Text = "C&olor..."
        '
        'PictureBoxPreview
        '
        Me.PictureBoxPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxPreview.Location = New System.Drawing.Point(228, 12)
        Me.PictureBoxPreview.Name = "PictureBoxPreview"
        Me.PictureBoxPreview.Size = New System.Drawing.Size(320, 240)
        Me.PictureBoxPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxPreview.TabIndex = 16
        Me.PictureBoxPreview.TabStop = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(12, 296)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(96, 24)
        Me.ButtonCancel.TabIndex = 17
        Me.ButtonCancel.Text = "&Cancel"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(116, 296)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(96, 24)
        Me.ButtonOK.TabIndex = 18
        Me.ButtonOK.Text = "&OK"
        '
        'frmCaption
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(560, 332)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.PictureBoxPreview)
        Me.Controls.Add(Me.ButtonColor)
        Me.Controls.Add(Me.ButtonFont)
        Me.Controls.Add(Me.NumericUpDownSize)
        Me.Controls.Add(Me.LabelSize)
        Me.Controls.Add(Me.ComboBoxPosition)
        Me.Controls.Add(Me.LabelPosition)
        Me.Controls.Add(Me.CheckBoxTransparent)
        Me.Controls.Add(Me.CheckBoxShadow)
        Me.Controls.Add(Me.CheckBoxTimeFront)
        Me.Controls.Add(Me.CheckBoxTime)
        Me.Controls.Add(Me.CheckBoxDateFront)
        Me.Controls.Add(Me.CheckBoxDate)
        Me.Controls.Add(Me.CheckBoxFromFile)
        Me.Controls.Add(Me.TextBoxText)
        Me.Controls.Add(Me.LabelText)
        Me.Controls.Add(Me.CheckBoxActive)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCaption"
        Me.Text = "Caption"
        CType(Me.NumericUpDownSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
