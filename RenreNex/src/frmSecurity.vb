' Lets the user view and edit the security settings held in globals.config. The constructor copies
' the current config values into the controls, and each change handler writes its control's value
' straight back, so there is no separate save or cancel step. A server marked Listed cannot be
' protected: the load handler disables that group and the checkbox handler undoes any attempt.
' PictureBox1 is shown only while protection is on.
Imports RenreNex.RenreNex
Imports RenreNex.RenreNex.utils

Public Class frmSecurity


    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' These assignments fire the change handlers, which write the same values back; if the
        ' config is both protected and listed, the checkbox handler warns and clears
        ' ServerProtected here.
        CheckBoxServerProtected.Checked = globals.config.ServerProtected
        TextBoxServerPassword.Text = globals.config.ServerPassword
        TextBoxCamera.Text = globals.config.CameraPassword
        TextBoxtiltpan.Text = globals.config.PTZPassword
        TextBoxAdmin.Text = globals.config.AdminPassword
        TextBoxScreen.Text = globals.config.ScreenPassword
        TextBoxReplay.Text = globals.config.ReplayPassword
        PictureBox1.Visible = CheckBoxServerProtected.Checked

    End Sub


    Private Sub CheckBoxServerProtected_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles CheckBoxServerProtected.CheckedChanged
        ' Setting Checked to False below raises this handler again; on that pass the condition
        ' fails, so False is stored and the picture is hidden.
        If CheckBoxServerProtected.Checked AndAlso globals.config.Listed Then
            myMsgBox("cannot protect a listed server " & vbCrLf & "uncheck 'Listed' in Options", MsgBoxStyle.Exclamation, "Protect Listed server")
            CheckBoxServerProtected.Checked = False
        End If
        globals.config.ServerProtected = CheckBoxServerProtected.Checked
        PictureBox1.Visible = CheckBoxServerProtected.Checked
    End Sub


    Private Sub TextBoxServerPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxServerPassword.TextChanged
        globals.config.ServerPassword = TextBoxServerPassword.Text
    End Sub

    Private Sub TextBoxReplay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxReplay.TextChanged
        globals.config.ReplayPassword = TextBoxReplay.Text
    End Sub

    ''' <summary>
    ''' Closing keeps every edit, because each handler has already written its value.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub security_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs after the constructor, so the group is disabled with its values already filled
        ' in.
        If globals.config.Listed Then
            GroupBox2.Enabled = False
            ToolTip1.SetToolTip(GroupBox2, "Uncheck 'Listed' before protecting your server")
            GroupBox2.Text &= " (disabled for 'Listed' server)"
        End If
    End Sub

    Private Sub TextBoxCamera_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCamera.TextChanged
        globals.config.CameraPassword = TextBoxCamera.Text
    End Sub

    Private Sub TextBoxtiltpan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxtiltpan.TextChanged
        globals.config.PTZPassword = TextBoxtiltpan.Text
    End Sub

    Private Sub TextBoxAdmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxAdmin.TextChanged
        globals.config.AdminPassword = TextBoxAdmin.Text
    End Sub

    Private Sub TextBoxscreen_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxScreen.TextChanged
        globals.config.ScreenPassword = TextBoxScreen.Text
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.Click

        ' The status page address is the configured base URL with a fixed path and query appended.
        OpenUrlOrFolder(globals.config.RenreNexURL & "/server-admin?Status")
    End Sub

End Class
