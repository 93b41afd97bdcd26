Imports System.Threading
Imports System.Web
Imports RenreNex.RenreNex

Public Class frmSplashScreen

    Private Const downloadpage As String = "http://www.cam-downloads.example/en/download/"
    Private counter As Integer
    Private broughttofront As Boolean = False
    Private picleft As Integer
    Private picright As Integer
    Private direction As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        LabelProject.Text = globals.Projectinfo
        counter = 0
        ' PictureBoxMove is 32 wide, so these mark 32 px either side of the form's centre.
        picleft = CInt(Me.Width / 2) - PictureBoxMove.Width
        picright = CInt(Me.Width / 2) + PictureBoxMove.Width
        direction = 1
        Dim x As Rectangle
        ' StartPosition is Manual, so this placement is what the user sees. For example, a
        ' 1280-pixel working area and a 300-pixel form give Left = 490.
        Me.Top = 20
        x = Screen.PrimaryScreen.WorkingArea
        Me.Left = (x.Width - Me.Width) / 2

        LabelRelease.Text = "Release: 2007-02-27"

    End Sub

    Public Property Status() As String
        Get
            Return LabelActivity.Text
        End Get
        Set(ByVal value As String)
            ' Skipping unchanged text avoids a needless cross-thread Invoke and repaint.
            If LabelActivity.Text <> value Then
                LabelActivitySetText(value)
            End If
        End Set
    End Property

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Static eye As Integer = 0
        Static blocking As Boolean

        ' Static keeps the flag across ticks, so a tick that arrives while one is still running is
        ' dropped rather than nested.
        If blocking Then
            If debugactive Then
                logger.write("Timer about Timer1 still running?")
            End If
            Exit Sub
        Else
            blocking = True
        End If

        counter = counter + 1

        'Since Timer1 has to be short interval because coming back from idle Thread.Sleep,
        'it will start while the respective event occurrence is still executing. Since that
        'could cause the event to last longer than period, and potentially lead to stack overflow
        'we block out such events with the 'blocking' flag/varables.)

        If started = False And Opacity < 0.9 Then
            ' Fading in at 0.04 per tick from 0 takes about 23 ticks (roughly 7 s) before the 0.9
            ' limit stops it.
            OpacitySet(Opacity + 0.04)
        ElseIf started Then
            ' Once started, the form fades out at the same rate and closes below 0.1. From 0.9
            ' that is about 20 ticks, or 6 s.
            If Opacity > 0.1 Then
                OpacitySet(Opacity - 0.04)
            Else
                Close()
                Exit Sub
            End If
        End If

        ' After this date an unlicensed copy switches to expired mode. Stopping the timer freezes
        ' the fade and the eye animation, and forcing full opacity keeps the form visible, so only
        ' OK or Download can close it.
        If Now > #2/27/2008# And licenser.isflg = False Then
            LabelOwnerSetText("This version expired")
            LabelActivity.Visible = False
            PictureBoxMove.Visible = False
            ButtonOK.Visible = True
            ButtonDownload.Visible = True
            GroupBox1.Cursor = Cursors.Default
            Opacity = 1
            Timer1.Stop()
        ElseIf CInt(counter / 5) - counter / 5 = 0 Then
            ' Frames run 0 to 6 and back to 0 (Eye, Eye2, Eye3, Eye4, Eye3, Eye2, Eye). Once
            ' started is True, state 0 no longer advances, so the animation rests on the first
            ' image.
            If eye = 0 Then
                PictureBoxMove.Image = PictureBoxEye.Image
                If started = False Then
                    eye = 1
                End If
            ElseIf eye = 1 Then
                PictureBoxMoveSetImage(PictureBoxEye2.Image)
                eye = 2
            ElseIf eye = 2 Then
                PictureBoxMoveSetImage(PictureBoxEye3.Image)
                eye = 3
            ElseIf eye = 3 Then
                PictureBoxMoveSetImage(PictureBoxEye4.Image)
                eye = 4
            ElseIf eye = 4 Then
                PictureBoxMoveSetImage(PictureBoxEye3.Image)
                eye = 5
            ElseIf eye = 5 Then
                PictureBoxMoveSetImage(PictureBoxEye2.Image)
                eye = 6
            ElseIf eye = 6 Then
                PictureBoxMoveSetImage(PictureBoxEye.Image)
                eye = 0
            End If

            ' The owner line is filled once, and only when a user name is non-empty. This also
            ' keeps the expired message from being overwritten.
            If config.UserName > "" And LabelOwner.Text = "" Then
                LabelOwnerSetText("for " & config.UserName)
            End If

        End If

        blocking = False

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

    Private Sub ButtonDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDownload.Click
        ' The holder is URL-encoded because a name may contain spaces or symbols that would break
        ' the query string.
        Dim strURL As String = downloadpage & _
            "?owner=" & HttpUtility.UrlEncode(licenser.holder) & _
            "&license=" & licenser.key
        ' A URL passed here opens in the user's default browser.
        OpenUrlOrFolder(strURL)
        Me.Close()

    End Sub

    Delegate Sub LabelProjectSetTextCallback(ByVal [text] As String)
    ''' <summary>
    ''' This is public so start-up code on another thread can change the title. Invoke blocks the
    ''' caller until the UI thread has applied the text.
    ''' </summary>
    Public Sub LabelProjectSetText(ByVal text As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.LabelProject.InvokeRequired Then
            Dim d As New LabelProjectSetTextCallback(AddressOf LabelProjectSetText)
            Me.Invoke(d, New Object() {text})
        Else
            Me.LabelProject.Text = text
        End If
    End Sub

    Delegate Sub LabelOwnerSetTextCallback(ByVal [text] As String)
    Private Sub LabelOwnerSetText(ByVal text As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.LabelOwner.InvokeRequired Then
            Dim d As New LabelOwnerSetTextCallback(AddressOf LabelOwnerSetText)
            Me.Invoke(d, New Object() {text})
        Else
            Me.LabelOwner.Text = text
        End If
    End Sub

    Delegate Sub LabelActivitySetTextCallback(ByVal [text] As String)
    Private Sub LabelActivitySetText(ByVal text As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.LabelActivity.InvokeRequired Then
            Dim d As New LabelActivitySetTextCallback(AddressOf LabelActivitySetText)
            Me.Invoke(d, New Object() {text})
        Else
            Me.LabelActivity.Text = text
        End If
    End Sub

    Delegate Sub PictureBoxMoveSetImageCallback(ByVal Image As System.Drawing.Image)
    Private Sub PictureBoxMoveSetImage(ByVal Image As System.Drawing.Image)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.PictureBoxMove.InvokeRequired Then
            Dim d As New PictureBoxMoveSetImageCallback(AddressOf PictureBoxMoveSetImage)
            Me.Invoke(d, New Object() {Image})
        Else
            Me.PictureBoxMove.Image = Image
        End If
    End Sub

    Delegate Sub LabelActivitySetVisibleCallback(ByVal Visible As Boolean)
    Private Sub LabelActivitySetVisible(ByVal Visible As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.LabelActivity.InvokeRequired Then
            Dim d As New LabelActivitySetVisibleCallback(AddressOf LabelActivitySetVisible)
            Me.Invoke(d, New Object() {Visible})
        Else
            Me.LabelActivity.Visible = Visible
        End If
    End Sub

    Delegate Sub PictureBoxMoveSetVisibleCallback(ByVal Visible As Boolean)
    Private Sub PictureBoxMoveSetVisible(ByVal Visible As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.PictureBoxMove.InvokeRequired Then
            Dim d As New PictureBoxMoveSetVisibleCallback(AddressOf PictureBoxMoveSetVisible)
            Me.Invoke(d, New Object() {Visible})
        Else
            Me.PictureBoxMove.Visible = Visible
        End If
    End Sub

    Delegate Sub ButtonOKSetVisibleCallback(ByVal Visible As Boolean)
    Private Sub ButtonOKSetVisible(ByVal Visible As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.ButtonOK.InvokeRequired Then
            Dim d As New ButtonOKSetVisibleCallback(AddressOf ButtonOKSetVisible)
            Me.Invoke(d, New Object() {Visible})
        Else
            Me.ButtonOK.Visible = Visible
        End If
    End Sub

    Delegate Sub ButtonDownloadSetVisibleCallback(ByVal Visible As Boolean)
    Private Sub ButtonDownloadSetVisible(ByVal Visible As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.ButtonDownload.InvokeRequired Then
            Dim d As New ButtonDownloadSetVisibleCallback(AddressOf ButtonDownloadSetVisible)
            Me.Invoke(d, New Object() {Visible})
        Else
            Me.ButtonDownload.Visible = Visible
        End If
    End Sub

    Delegate Sub OpacitySetCallback(ByVal Value As Double)
    ''' <summary>
    ''' Setting Opacity from another thread must go through Invoke on the form itself.
    ''' </summary>
    Private Sub OpacitySet(ByVal Value As Double)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.InvokeRequired Then
            Dim d As New OpacitySetCallback(AddressOf OpacitySet)
            Me.Invoke(d, New Object() {Value})
        Else
            ' A non-positive value hides the form instead of setting a zero opacity.
            If Value <= 0 Then
                Me.Visible = False
            Else
                Me.Opacity = Value
            End If
        End If
    End Sub

End Class
