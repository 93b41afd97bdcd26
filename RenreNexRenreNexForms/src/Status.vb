' Progress window with a status label and bar, updated by a caller setting StatusText and
' StatusValue while work runs. StatusValue shows the bar, ignores values outside 0 to 100, and
' shows the wait cursor at 0 and restores it at 100; deactivation flashes the window.
Partial Public Class Status
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeComponent()

    End Sub

    Public Property StatusText() As String
        Get
            Return lblStatus.Text
        End Get
        Set(ByVal Value As String)
            lblStatus.Text = Value
            ' Repaints at once so new text shows even while the caller keeps the UI thread busy.
            Me.Refresh()
        End Set
    End Property

    Public WriteOnly Property StatusValue() As Integer
        Set(ByVal Value As Integer)
            pbrStatus.Visible = True
            If Value >= 0 And Value <= 100 Then
                pbrStatus.Value = Value
            End If
            If Value = 100 Then
                Me.Cursor = Cursors.Default
            ElseIf Value = 0 Then
                Me.Cursor = Cursors.WaitCursor
            End If
        End Set
    End Property
    Private Sub Status_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        FlashWindow(Me.Handle.ToInt32, -1)
    End Sub
    Private Declare Function FlashWindow Lib "user32" (ByVal hwnd As Integer, ByVal bInvert As Integer) As Integer

End Class
