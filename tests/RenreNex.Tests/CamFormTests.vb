Imports RenreNex.RenreNex

Public Class CamFormTests
    Private root As String = IO.Path.Combine(IO.Path.GetTempPath(), "camform-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        TestSetup.BehindTheChecks()
        IO.Directory.CreateDirectory(root & "/Test Camera")
        Using b As New Bitmap(320, 240)
            b.Save(root & "/Test Camera/0.png", Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", root)
        FormGlobals.ServerLog = New MyRichtextAutoScroll(New GroupBox, New Size(400, 300), BorderStyle.None, True, RichTextBoxScrollBars.Vertical, DockStyle.Fill, True, 200)
    End Sub

    ' Lets the message loop run a bounded while.
    Private Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    <Fact>
    Public Sub CameraFormOpensForAnAddedCamera()
        AddCamera("Test Camera-1")
        Dim f As New Global.RenreNex.frmCamForm(globals.configured(0).device, globals.configured(0).fvcxnr)
        f.Show()
        Pump()
        Assert.True(f.Visible)
        ' the capture control moves into the form's live view while it is open
        Assert.False(globals.fvcx(f.fvcxnr).Controls.Contains(globals.fvcx(f.fvcxnr).vcx))
    End Sub

    <Fact>
    Public Sub VideoSaveTabListsTheMotionJpegCodec()
        AddCamera("Test Camera-1")
        Dim f As New Global.RenreNex.frmCamForm(globals.configured(0).device, globals.configured(0).fvcxnr)
        f.Show()
        ' the Video Save tab with AVI chosen
        f.TabControl.SelectedTab = f.VideoSave
        f.RadioButtonAVI.Checked = True
        Pump()
        Assert.Equal(New Object() {"Motion JPEG"}, f.ComboBoxVideoCodec.Items.Cast(Of Object).ToArray)
        Assert.Equal(0, f.ComboBoxAudioCodec.Items.Count)
        f.ComboBoxVideoCodec.SelectedIndex = 0
        Assert.Equal("Motion JPEG", globals.fvcx(f.fvcxnr).videosave_property.svvideocodec)
    End Sub

    <Fact>
    Public Sub NewCameraFormCloses()
        AddCamera("Test Camera-1")
        Dim f As New Global.RenreNex.frmCamForm(globals.configured(0).device, globals.configured(0).fvcxnr)
        f.Show()
        Pump()
        ' its local and video save folders are not set yet
        f.Close()
        Pump()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub VideoServerOptionsAndMailSettingsOpen()
        AddCamera("Test Camera-1")
        Dim nr As Integer = globals.configured(0).fvcxnr
        ' As the camera form's video server options and e-mail settings buttons open them.
        Dim vs As New Global.RenreNex.frmVSOptions(nr)
        vs.Show()
        Dim mail As New Global.RenreNex.frmPicturemail(nr, "FTP")
        mail.Show()
        mail.BringToFront()
        Pump()
        Assert.True(vs.Visible)
        Assert.True(mail.Visible)
    End Sub

    <Fact>
    Public Sub MainWindowVideoServerOptionsAndMailSettingsCloseWithoutAMessageBox()
        AddCamera("Test Camera-1")
        Dim nr As Integer = globals.configured(0).fvcxnr
        ' The boxes that service mode holds back are logged; the log is read after the closes.
        Dim logfile As String = root & "/debug.log"
        globals.logger = New log(False, False, False)
        globals.logger.file = logfile
        globals.logger.setFlushmode(True)
        globals.debugactive = True
        ' The main window last, as its close ends the program.
        Dim windows As Form() = {New Global.RenreNex.frmVSOptions(nr), New Global.RenreNex.frmPicturemail(nr, "FTP"), New Global.RenreNex.frmMain}
        For Each w As Form In windows
            w.Show()
            Pump()
            w.Close()
            Pump()
        Next
        globals.debugactive = False
        Assert.All(windows, Sub(w) Assert.True(w.IsDisposed, w.Text))
        Assert.DoesNotContain("MsgBox", If(IO.File.Exists(logfile), IO.File.ReadAllText(logfile), ""))
    End Sub

    <Fact>
    Public Sub VideoServerOptionsStayOpenWithAWrongBroadCastUrlInTheFocusedBox()
        AddCamera("Test Camera-1")
        Dim vs As New Global.RenreNex.frmVSOptions(globals.configured(0).fvcxnr)
        vs.Show()
        Pump()
        ' a wrong URL typed into the box, which keeps the focus
        vs.ActiveControl = vs.TextBoxBroadCastUrl
        vs.TextBoxBroadCastUrl.Text = "ftp://127.0.0.1/"
        vs.Close()
        Pump()
        Assert.False(vs.IsDisposed)
    End Sub
End Class
