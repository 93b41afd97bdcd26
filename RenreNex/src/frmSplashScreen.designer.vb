Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplashScreen
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplashScreen))
        Me.LabelActivity = New System.Windows.Forms.Label
        Me.LabelOwner = New System.Windows.Forms.Label
        Me.PictureBoxEye3 = New System.Windows.Forms.PictureBox
        Me.PictureBoxMove = New System.Windows.Forms.PictureBox
        Me.PictureBoxEye2 = New System.Windows.Forms.PictureBox
        Me.PictureBoxEye = New System.Windows.Forms.PictureBox
        Me.PictureBoxEye4 = New System.Windows.Forms.PictureBox
        Me.ButtonDownload = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LabelRelease = New System.Windows.Forms.Label
        Me.LabelProject = New System.Windows.Forms.Label
        CType(Me.PictureBoxEye3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxMove, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxEye2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxEye, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxEye4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelActivity
        '
        Me.LabelActivity.BackColor = System.Drawing.SystemColors.Window
        Me.LabelActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelActivity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LabelActivity.Location = New System.Drawing.Point(8, 128)
        Me.LabelActivity.Name = "LabelActivity"
        Me.LabelActivity.Size = New System.Drawing.Size(280, 46)
        Me.LabelActivity.TabIndex = 5
        Me.LabelActivity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelOwner
        '
        Me.LabelOwner.BackColor = System.Drawing.SystemColors.Window
        Me.LabelOwner.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOwner.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LabelOwner.Location = New System.Drawing.Point(8, 96)
        Me.LabelOwner.Name = "LabelOwner"
        Me.LabelOwner.Size = New System.Drawing.Size(280, 32)
        Me.LabelOwner.TabIndex = 4
        Me.LabelOwner.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBoxEye3
        '
        Me.PictureBoxEye3.Image = CType(resources.GetObject("PictureBoxEye3.Image"), System.Drawing.Image)
        Me.PictureBoxEye3.Location = New System.Drawing.Point(256, 168)
        Me.PictureBoxEye3.Name = "PictureBoxEye3"
        Me.PictureBoxEye3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxEye3.TabIndex = 14
        Me.PictureBoxEye3.TabStop = False
        Me.PictureBoxEye3.Visible = False
        '
        'PictureBoxMove
        '
        Me.PictureBoxMove.Image = CType(resources.GetObject("PictureBoxMove.Image"), System.Drawing.Image)
        Me.PictureBoxMove.Location = New System.Drawing.Point(133, 169)
        Me.PictureBoxMove.Name = "PictureBoxMove"
        Me.PictureBoxMove.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxMove.TabIndex = 13
        Me.PictureBoxMove.TabStop = False
        '
        'PictureBoxEye2
        '
        Me.PictureBoxEye2.Image = CType(resources.GetObject("PictureBoxEye2.Image"), System.Drawing.Image)
        Me.PictureBoxEye2.Location = New System.Drawing.Point(256, 136)
        Me.PictureBoxEye2.Name = "PictureBoxEye2"
        Me.PictureBoxEye2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxEye2.TabIndex = 13
        Me.PictureBoxEye2.TabStop = False
        Me.PictureBoxEye2.Visible = False
        '
        'PictureBoxEye
        '
        Me.PictureBoxEye.Image = CType(resources.GetObject("PictureBoxEye.Image"), System.Drawing.Image)
        Me.PictureBoxEye.Location = New System.Drawing.Point(256, 88)
        Me.PictureBoxEye.Name = "PictureBoxEye"
        Me.PictureBoxEye.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxEye.TabIndex = 12
        Me.PictureBoxEye.TabStop = False
        Me.PictureBoxEye.Visible = False
        '
        'PictureBoxEye4
        '
        Me.PictureBoxEye4.Image = CType(resources.GetObject("PictureBoxEye4.Image"), System.Drawing.Image)
        Me.PictureBoxEye4.Location = New System.Drawing.Point(216, 168)
        Me.PictureBoxEye4.Name = "PictureBoxEye4"
        Me.PictureBoxEye4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxEye4.TabIndex = 15
        Me.PictureBoxEye4.TabStop = False
        Me.PictureBoxEye4.Visible = False
        '
        'ButtonDownload
        '
        Me.ButtonDownload.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonDownload.Location = New System.Drawing.Point(48, 136)
        Me.ButtonDownload.Name = "ButtonDownload"
        Me.ButtonDownload.Size = New System.Drawing.Size(208, 24)
        Me.ButtonDownload.TabIndex = 9
        Me.ButtonDownload.Text = "click here to &download new version"
        Me.ButtonDownload.UseVisualStyleBackColor = False
        Me.ButtonDownload.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 300
        '
        'ButtonOK
        '
        Me.ButtonOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOK.Location = New System.Drawing.Point(96, 168)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(96, 32)
        Me.ButtonOK.TabIndex = 8
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = False
        Me.ButtonOK.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox1.Controls.Add(Me.LabelRelease)
        Me.GroupBox1.Controls.Add(Me.PictureBoxEye4)
        Me.GroupBox1.Controls.Add(Me.ButtonDownload)
        Me.GroupBox1.Controls.Add(Me.ButtonOK)
        Me.GroupBox1.Controls.Add(Me.LabelProject)
        Me.GroupBox1.Controls.Add(Me.LabelActivity)
        Me.GroupBox1.Controls.Add(Me.LabelOwner)
        Me.GroupBox1.Controls.Add(Me.PictureBoxEye3)
        Me.GroupBox1.Controls.Add(Me.PictureBoxEye2)
        Me.GroupBox1.Controls.Add(Me.PictureBoxEye)
        Me.GroupBox1.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.GroupBox1.Location = New System.Drawing.Point(-8, -8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(315, 233)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'LabelRelease
        '
        Me.LabelRelease.AutoSize = True
        Me.LabelRelease.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRelease.Location = New System.Drawing.Point(14, 206)
        Me.LabelRelease.Name = "LabelRelease"
        Me.LabelRelease.Size = New System.Drawing.Size(39, 12)
        Me.LabelRelease.TabIndex = 16
        Me.LabelRelease.Text = "Release"
        Me.LabelRelease.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LabelProject
        '
        Me.LabelProject.BackColor = System.Drawing.SystemColors.Window
        Me.LabelProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelProject.Location = New System.Drawing.Point(3, 16)
        Me.LabelProject.Name = "LabelProject"
        Me.LabelProject.Size = New System.Drawing.Size(288, 72)
        Me.LabelProject.TabIndex = 7
        Me.LabelProject.Text = "RenreNex"
        Me.LabelProject.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(299, 217)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBoxMove)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplashScreen"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Red
        CType(Me.PictureBoxEye3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxMove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxEye2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxEye, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxEye4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelActivity As System.Windows.Forms.Label
    Friend WithEvents LabelOwner As System.Windows.Forms.Label
    Friend WithEvents PictureBoxEye3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxMove As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxEye2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxEye As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxEye4 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonDownload As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelProject As System.Windows.Forms.Label
    Friend WithEvents LabelRelease As System.Windows.Forms.Label
#End Region
End Class
