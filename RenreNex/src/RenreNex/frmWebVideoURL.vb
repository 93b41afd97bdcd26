' Lets the user set the web-camera URL and login for the camera at index fvcxnr in fvcx. The
' constructor fills the URL box from that camera's settings, and doTest downloads the URL once and
' shows the decoded picture. Only a successful test enables Save, which writes the URL, user and
' password back. Save and Cancel both hide the form and set isClosed for the caller to poll.
Namespace RenreNex
Public Class frmWebVideoURL
    Dim cancel As Boolean = False
    Dim cam As frmvcx.camstruc
    Dim fvcxnr As Integer
    Public isClosed As Boolean = False

    Public Sub New(ByVal fvcxnrin As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        fvcxnr = fvcxnrin
        cam = fvcx(fvcxnr).cam_property
        If cam.camurl > "" Then
            TextBoxURL.Text = cam.camurl
            ButtonTest.Focus()
        Else
            TextBoxURL.Text = "http://"
            TextBoxURL.Focus()
            TextBoxURL.Select(TextBoxURL.Text.Length - 1, 0)
        End If
        Me.Text = Me.Text & " " & cam.name
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        ' The settings are read again rather than reusing the constructor's copy, so changes made
        ' to the camera since the form opened are kept when the whole set is stored back through
        ' cam_property.
        cam = fvcx(fvcxnr).cam_property
        cam.camurl = TextBoxURL.Text
        cam.camuser = TextBoxCamUser.Text
        cam.campw = TextBoxCamPassword.Text
        If cam.framerates > 1 Then cam.framerates = 0.5
        fvcx(fvcxnr).cam_property = cam
        Me.Visible = False
        isClosed = True

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        cancel = True
        Me.Visible = False
        cam.camurl = ""
        isClosed = True
    End Sub

    Private Sub ButtonTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonTest.Click
        doTest()
    End Sub

    Private Sub doTest()
        Dim download As New System.Net.WebClient
        download.Headers.Add("UserAgent", Projectinfo & "/" & licenser.holder)
        ' Credentials are attached only when a password is typed; a user name on its own is not
        ' sent.
        If TextBoxCamPassword.Text > "" Then
            download.Credentials = New System.Net.NetworkCredential(TextBoxCamUser.Text, TextBoxCamPassword.Text)
        End If
        Try
            Dim imageStream As System.IO.MemoryStream
            Dim imageData As Byte()
            imageData = download.DownloadData(TextBoxURL.Text)
            imageStream = New System.IO.MemoryStream(imageData)

            Dim image As Drawing.Image 'Sets the variable for reading out images to the form
            image = New Drawing.Bitmap(imageStream) 'reads the image from the stream
            ' Save is enabled only for a decoded picture with a positive size; download errors and
            ' data that is not an image go to the Catch and show the placeholder picture instead.
            If image.Height > 0 AndAlso image.Width > 0 Then
                PictureBoxTest.Image = image
                ButtonSave.Enabled = True
            Else
                PictureBoxTest.Image = New Bitmap(FormGlobals.startpath & "img/nosuch.jpg")
                ButtonSave.Enabled = False
            End If
        Catch ex As Exception
            PictureBoxTest.Image = New Bitmap(FormGlobals.startpath & "img/nosuch.jpg")
            ButtonSave.Enabled = False
        End Try
    End Sub


End Class
End Namespace
