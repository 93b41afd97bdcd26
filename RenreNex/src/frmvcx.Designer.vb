Partial Class frmvcx
    Inherits System.Windows.Forms.Form

    'clean up any resources being used.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Required by the Windows Form Designer
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents vcx As AxVIDEOCAPXLib.AxVideoCapX
    Friend WithEvents TimerGrabFrame As System.Timers.Timer
    Friend WithEvents PictureBoxImage As System.Windows.Forms.PictureBox

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmvcx))
        Me.vcx = New AxVIDEOCAPXLib.AxVideoCapX
        Me.TimerGrabFrame = New System.Timers.Timer
        Me.PictureBoxImage = New System.Windows.Forms.PictureBox
        CType(Me.vcx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimerGrabFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vcx
        '
        Me.vcx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vcx.Enabled = True
        Me.vcx.Location = New System.Drawing.Point(0, 0)
        Me.vcx.Name = "vcx"
        Me.vcx.OcxState = CType(resources.GetObject("vcx.OcxState"), System.Windows.Forms.AxHost.State)
        Me.vcx.Size = New System.Drawing.Size(283, 274)
        Me.vcx.TabIndex = 0
        '
        'TimerGrabFrame
        '
        Me.TimerGrabFrame.Interval = 1000
        Me.TimerGrabFrame.SynchronizingObject = Me
        '
        'PictureBoxImage
        '
        Me.PictureBoxImage.Location = New System.Drawing.Point(56, 64)
        Me.PictureBoxImage.Name = "PictureBoxImage"
        Me.PictureBoxImage.Size = New System.Drawing.Size(32, 32)
        Me.PictureBoxImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxImage.TabIndex = 1
        Me.PictureBoxImage.TabStop = False
        Me.PictureBoxImage.Visible = False
        '
        'frmvcx
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(283, 274)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBoxImage)
        Me.Controls.Add(Me.vcx)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmvcx"
        Me.ShowInTaskbar = False
        Me.Text = "Video window"
        Me.TopMost = True
        CType(Me.vcx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimerGrabFrame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
