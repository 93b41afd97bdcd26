Imports RenreNex.RenreNex

Public Class MainWindowTests
    Public Sub New()
        TestSetup.BehindTheChecks()
    End Sub

    ' What doit runs after the start's checks, up to the main window.
    Private Function StartBehindTheChecks() As Global.RenreNex.frmMain
        If globals.tfvcx Is Nothing Then globals.tfvcx = New Global.RenreNex.frmvcx
        If globals.Hooks Is Nothing Then globals.Hooks = New clsHooks()
        ' Closing an earlier main window of this process set abort.
        globals.abort = False
        main.init_config()
        main.read_config()
        Dim splash As Threading.Thread = Nothing
        If Not globals.config.StartHidden Then
            splash = New Threading.Thread(AddressOf main.runSplash)
            splash.Start()
        End If
        globals.maxcams = licenser.check_cam_licenses()
        utils.set_debug()
        ' doit logs and passes over a failing scan.
        For Each scan As Action In New Action() {AddressOf main.init_audio_devices, AddressOf main.init_capture_devices, AddressOf main.init_tp_devices}
            Try
                scan()
            Catch ex As Exception
            End Try
        Next
        main.set_config(globals.StartupAutoStart)
        globals.FormMain = New Global.RenreNex.frmMain
        globals.FormMain.Show()
        ' As doit leaves it once its message loop ends: no splash screen on a stopped thread.
        If splash IsNot Nothing Then
            ' The expired version's splash waits for its OK; a person presses it. One whose first
            ' tick comes after the main window is up closes by itself instead.
            WaitFor(Function() Not splash.IsAlive OrElse (FormGlobals.MySplashScreen IsNot Nothing AndAlso FormGlobals.MySplashScreen.ButtonOK.Visible), 20)
            Dim s = FormGlobals.MySplashScreen
            If splash.IsAlive Then s.Invoke(New MethodInvoker(AddressOf s.ButtonOK.PerformClick))
            If Not splash.Join(5000) Then splash.Abort()
            FormGlobals.MySplashScreen = Nothing
        End If
        Return globals.FormMain
    End Function

    ' A button as a person reaches it: its tab is selected first.
    Private Sub Click(ByVal b As Button)
        Dim c As Control = b
        Do While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        Loop
        b.PerformClick()
    End Sub

    <Fact>
    Public Sub MainWindowOpensAndRunsItsTimer()
        Dim f = StartBehindTheChecks()
        SyncLock globals.ServerLogQueue
            globals.ServerLogQueue.Enqueue("queued while running")
        End SyncLock
        ' The once-a-second timer moves queued lines into the server messages pane.
        Dim moved = WaitFor(Function() FormGlobals.ServerLog.Text.Contains("queued while running"), 5)
        Dim shown = f.Visible
        f.Close()
        Assert.True(shown)
        Assert.True(moved)
    End Sub

    <Fact>
    Public Sub HideSwitchFromTheCommandLineTakesEffect()
        If Command().Contains("hide.xml") Then
            ' The second run: "hide" is on its command line.
            Dim f = StartBehindTheChecks()
            WaitFor(Function() False, 1)
            Dim shown = f.Visible
            f.Close()
            Assert.True(globals.config.StartHidden)
            Assert.False(shown)
            Return
        End If
        ' Runs this test again in a new process whose command line holds the switch.
        Dim xml = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"), "hide.xml")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(xml))
        Dim p As New Process
        p.StartInfo.FileName = Process.GetCurrentProcess().MainModule.FileName
        p.StartInfo.Arguments = """" & Environment.GetCommandLineArgs()(0) & """ RenreNex.Tests.dll -noshadow -method RenreNex.Tests.MainWindowTests.HideSwitchFromTheCommandLineTakesEffect -xml """ & xml & """"
        p.StartInfo.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        p.StartInfo.UseShellExecute = False
        p.Start()
        If Not p.WaitForExit(120000) Then p.Kill()
        Assert.Contains("passed=""1""", IO.File.ReadAllText(xml))
    End Sub

    <Fact>
    Public Sub CommandsTabSaveIsReadBackBySetConfig()
        Dim f = StartBehindTheChecks()
        Click(f.ButtonNew)
        f.TextBoxCommandName.Text = "Lamp"
        f.TextBoxCommandAddress.Text = "127.0.0.1"
        f.TextBoxCommand.Text = "echo"
        f.TextBoxParameter.Text = "on"
        f.rbCommandText.Checked = True
        Click(f.ButtonSaveCommand)
        Click(f.ButtonSaveCommandPage)
        f.Close()
        globals.CurrentCommands(0) = New globals.CommandEntry
        main.init_config()
        main.read_config()
        main.set_config(False)
        Assert.Equal("Lamp", globals.CurrentCommands(0).name)
        Assert.Equal("echo", globals.CurrentCommands(0).command)
        Assert.Equal("Text", globals.CurrentCommands(0).show)
    End Sub

    <Fact>
    Public Sub AutostartWritesAndRemovesTheRunValue()
        Dim f = StartBehindTheChecks()
        Dim run = "Software\Microsoft\Windows\CurrentVersion\Run"
        f.CheckBoxRunOnStartUp.Checked = True
        Dim written = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(run).GetValue("RenreNex")
        f.CheckBoxRunOnStartUp.Checked = False
        Dim removed = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(run).GetValue("RenreNex")
        f.Close()
        Assert.Equal(FormGlobals.startpath & "RenreNex.exe", written)
        Assert.Null(removed)
    End Sub

    <Fact>
    Public Sub ProxyTestOpensItsAddressWithTheSystemsOpener()
        ' A stand-in xdg-open on PATH that records its argument.
        Dim bin = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(bin)
        IO.File.WriteAllText(bin & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" > """ & bin & "/opened""" & vbLf)
        Process.Start("chmod", "+x """ & bin & "/xdg-open""").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim f = StartBehindTheChecks()
        Click(f.ButtonProxyNew)
        f.TextBoxProxyURL.Text = "http://127.0.0.1:8080/current.jpg?size=2&x=1"
        Click(f.ButtonProxyTest)
        Dim opened = WaitFor(Function() IO.File.Exists(bin & "/opened"), 10)
        Dim shown = f.Visible
        f.Close()
        Assert.True(opened)
        Assert.Equal("http://127.0.0.1:8080/current.jpg?size=2&x=1", IO.File.ReadAllText(bin & "/opened").TrimEnd())
        Assert.True(shown)
    End Sub

    <Fact>
    Public Sub OneTrayClickRestoresTheWindow()
        ' Minimizing needs a window manager.
        Dim wm = Process.Start("openbox")
        Try
            Dim f = StartBehindTheChecks()
            f.CheckBoxTray.Checked = True
            Dim hidden = WaitFor(Function()
                                     f.WindowState = FormWindowState.Minimized
                                     Return Not f.Visible
                                 End Function, 10)
            ' NotifyIcon raises Click as the tray icon is clicked.
            GetType(NotifyIcon).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.NotifyIcon1, New Object() {EventArgs.Empty})
            WaitFor(Function() False, 2)
            Dim restored = f.Visible AndAlso f.WindowState = FormWindowState.Normal
            f.Close()
            Assert.True(hidden)
            Assert.True(restored)
        Finally
            wm.Kill()
        End Try
    End Sub

    ' 30 lines queued, more than the messages pane shows; whether the timer moved them all in.
    Private Function FillMessagesPane() As Boolean
        SyncLock globals.ServerLogQueue
            For i As Integer = 1 To 30
                globals.ServerLogQueue.Enqueue("message " & i)
            Next
        End SyncLock
        Return WaitFor(Function() FormGlobals.ServerLog.Text.Contains("message 30"), 5)
    End Function

    <Fact>
    Public Sub MessagesPaneShowsTheNewestLine()
        Dim f = StartBehindTheChecks()
        Dim moved = FillMessagesPane()
        Dim pane = FormGlobals.ServerLog
        Dim y = pane.GetPositionFromCharIndex(pane.TextLength - 1).Y
        f.Close()
        Assert.True(moved)
        Assert.InRange(y, 0, pane.ClientSize.Height - 1)
    End Sub

    ' The pane holds its last 200 lines: a message of two lines in a full pane, and a warning,
    ' stay as they came, the warning in red.
    <Fact>
    Public Sub FullMessagesPaneKeepsTheNewestLinesAndItsWarningsRed()
        Dim f = StartBehindTheChecks()
        For i As Integer = 1 To 210
            utils.UpdateServerLog = "message " & i
        Next
        utils.WarningServerLog = "camera lost"
        utils.UpdateServerLog = "first" & vbNewLine & "second"
        utils.UpdateServerLog = "third"
        Dim pane = FormGlobals.ServerLog
        Dim text = pane.Text
        pane.Select(text.IndexOf("camera lost"), 4)
        Dim warning = pane.SelectionColor
        pane.Select(text.IndexOf("third"), 4)
        Dim plain = pane.SelectionColor
        f.Close()
        Assert.Contains("second", text)
        Assert.Equal(Color.Red, warning)
        Assert.NotEqual(Color.Red, plain)
    End Sub

    <Fact>
    Public Sub LiveViewTitleIsTheCamerasName()
        Dim devices = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(devices & "/Door")
        Using b As New Bitmap(320, 240)
            b.Save(devices & "/Door/0.png", Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable("VIDEOCAPX_DEVICES", devices)
        Dim f = StartBehindTheChecks()
        Dim cam = AddDevice("Door-1")
        SwitchOn(cam)
        ' The main window's timer lists and selects the camera; a double click on it opens the
        ' live view.
        f.TabControl.SelectedTab = f.DevicesPage
        WaitFor(Function() f.ListViewDevices.SelectedItems.Count > 0, 10)
        f.liveview_popup()
        Dim title = cam.Text
        f.Close()
        Assert.Equal("Door-1", title)
    End Sub

    ' The listener's "Could not open port" box comes from its own thread while the server log
    ' scrolls; OK closes it and the main window answers again.
    <Fact>
    Public Sub WebServerOnAPortTakenMeanwhileShowsItsBoxAndTheWindowGoesOn()
        Dim f = StartBehindTheChecks()
        FillMessagesPane()
        Dim other As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        other.Start()
        globals.config.Port = CType(other.LocalEndpoint, Net.IPEndPoint).Port
        globals.runsAsService = False
        ' OK pressed on the box, from the main window's message loop
        Dim box As Boolean
        Dim ok As New Timer With {.Interval = 300}
        AddHandler ok.Tick, Sub()
                                Dim b = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = "Web Server Start")
                                If b IsNot Nothing Then box = True : b.Close()
                            End Sub
        ok.Start()
        f.TabControl.SelectedTab = f.ServerPage
        f.CheckBoxServer.Checked = True
        ' The main window's message loop runs the timer that presses OK.
        Dim closed = WaitFor(Function() box, 20)
        ok.Stop()
        other.Stop()
        globals.runsAsService = True
        f.Close()
        Assert.True(closed)
    End Sub
End Class
