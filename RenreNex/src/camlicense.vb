' Lets the user view and edit a camera license text kept in camlicense.txt under configdir. The
' constructor loads the file into TextBoxCamLic if it exists, and Save writes the box back only
' when the user has edited it, then closes the form.
Imports RenreNex.RenreNex

Public Class camlicense

    Private cancel As Boolean
    Private key As String
    Private keyfile As String = configdir + "/camlicense.txt"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If System.IO.File.Exists(keyfile) Then
            Try
                If System.IO.File.Exists(keyfile) Then TextBoxCamLic.Text = read_file(keyfile)
            Catch ex As Exception
                If debugactive Then logger.write("Camera License read error " + ex.Message)
            End Try
        End If
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        If TextBoxCamLic.Modified Then
            write_licenses()
        End If
        Me.Close()
    End Sub

    Sub write_licenses()
        Dim objWriter As System.IO.TextWriter
        ' CreateText replaces any existing file, so the saved file holds exactly the box contents.
        objWriter = System.IO.File.CreateText(keyfile)
        objWriter.Write(TextBoxCamLic.Text)
        objWriter.Close()
    End Sub

End Class
