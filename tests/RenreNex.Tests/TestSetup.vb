Imports RenreNex.RenreNex

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts the program where doit leaves it after the start's checks: no message box waits, the
''' logger exists and the defaults are set. The config folder is emptied for each test.
''' </summary>
Public Module TestSetup
    Public Sub BehindTheChecks()
        globals.runsAsService = True
        If globals.logger Is Nothing Then globals.logger = New log(True, True, True)
        If globals.ServerLogQueue Is Nothing Then globals.ServerLogQueue = New Queue
        For Each f As String In IO.Directory.GetFiles(utils.configdir(), "*", IO.SearchOption.AllDirectories)
            IO.File.Delete(f)
        Next
        main.init_config()
    End Sub

    ''' <summary>Waits, at most the seconds given, with the message loop running as the main window
    ''' keeps it; whether the condition came true.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 20) As Boolean
        Dim t As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return condition()
    End Function

    ''' <summary>What doit does after its checks, then the device added (AddDevice).</summary>
    Public Function AddCamera(ByVal device As String) As Global.RenreNex.frmvcx
        globals.tfvcx = New Global.RenreNex.frmvcx
        globals.tfvcx.SetAudioDevices()
        globals.Hooks = New clsHooks()
        globals.maxcams = licenser.check_cam_licenses()
        main.init_capture_devices()
        ' as New frmMain leaves them
        globals.myinitdone = True
        globals.started = True
        Return AddDevice(device)
    End Function

    ''' <summary>The device added in frmAddFvcx as the camera list's Add Cam does it; the camera once
    ''' its start-up is done.</summary>
    Public Function AddDevice(ByVal device As String) As Global.RenreNex.frmvcx
        Dim add As New Global.RenreNex.frmAddFvcx
        add.ListBoxDevices.SelectedItem = device
        add.addDevice()
        Dim cam As Global.RenreNex.frmvcx = globals.fvcx(globals.configured(0).fvcxnr)
        Dim initdone = GetType(Global.RenreNex.frmvcx).GetField("initdone", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        WaitFor(Function() CBool(initdone.GetValue(cam)))
        Return cam
    End Function

    ''' <summary>The camera's capture switched on at 5 frames a second.</summary>
    Public Sub SwitchOn(ByVal cam As Global.RenreNex.frmvcx)
        Dim c As Global.RenreNex.frmvcx.camstruc = cam.cam_property
        c.active = True
        c.framerates = 5
        cam.cam_property = c
    End Sub
End Module
