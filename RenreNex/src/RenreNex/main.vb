' Starts the application. Main refuses to run a second copy of the process and brings the running
' copy forward; doit then builds the shared globals (logger, capture form, keyboard hooks),
' applies defaults, the saved config and command-line flags, probes audio, capture and tilt/pan
' devices, maps configured cameras, commands and proxies, and runs the main form's message loop.
' State is shared through globals and FormGlobals, so order matters: read_config must run before
' the splash decision, and init_capture_devices must fill devicelist before set_config matches
' against it. A splash form runs on its own thread and is aborted, along with the hooks, once the
' main form closes.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices
Imports VIDEOCAPXLib
Namespace RenreNex
Module main
    ''' <summary>
    ''' STAThread is needed because this thread hosts Windows Forms and COM controls.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Dim runningInstance As Process
        ' Any other running process with the same process name counts as an earlier instance of
        ' this program.
        runningInstance = Win32Helper.GetRunningInstance((Process.GetCurrentProcess.ProcessName))
        If runningInstance IsNot Nothing Then  ' There is aleady another instance running!
            utils.myMsgBox((globals.Projectinfo & " is running already"), MsgBoxStyle.Exclamation, Nothing)
            Dim hWnd As IntPtr
            hWnd = runningInstance.MainWindowHandle
            ' MainWindowHandle is IntPtr.Zero when the other process has no main window, and then
            ' nothing is brought forward; this process exits either way.
            If Not (IntPtr.Zero.Equals(hWnd)) Then
                Win32Helper.ShowWindow(hWnd, 1)
                Win32Helper.SetForegroundWindow(hWnd)
            End If
            Exit Sub
        End If
        doit()
    End Sub
    Public Sub doit()
        Dim tmp As Object
        Dim tmpstr As String
        Application.EnableVisualStyles()
        ' Past a fixed cutoff date the program shows a message and ends before any global state is
        ' created.
        If Now > #2/27/2009# Then
            utils.myMsgBox("This version has reached it's life time end," & vbCrLf & " download the latest version, please.", 64, Nothing)
            End
        End If
        globals.ServerLogQueue = New Queue
        ' The working directory moves to the start path so that relative names used later, such as
        ' the default data directory, resolve against it.
        ChDir(FormGlobals.startpath)

        globals.logger = New log(True, True, True)

        ' The capture form must exist before the vcx version is read and before
        ' init_capture_devices, because both go through its vcx control.
        globals.tfvcx = New frmvcx
        globals.tfvcx.SetAudioDevices()

        globals.Hooks = New clsHooks()

        ' The version string is split on ChrW(44), and the parts are rejoined with dots.
        globals.vcxversion = Join(globals.tfvcx.vcx.Version.Split(Microsoft.VisualBasic.ChrW(44)), ".")
        globals.tfvcx.vcxConnected(False)


        Call licenser.gepos()
        If licenser.key.Length < 20 Then
            Call licenser.calcpos2()
        Else
            Call licenser.calcpos()
        End If
        ' When isflg is set, a suffix is added to Projectinfo; the splash label and read_config's
        ' version comparison both use this extended text.
        If licenser.isflg Then
            globals.Projectinfo = globals.Projectinfo & " "
            globals.Projectinfo = globals.Projectinfo & "P"
            globals.Projectinfo = globals.Projectinfo & "r"
            globals.Projectinfo = globals.Projectinfo & "o"
        End If

        ' set defaults and read main config
        init_config()

        Try
            ' read config
            Try
                ' read_config replaces globals.config from the file and parses the command line.
                ' If it throws, the defaults are restored, which also clears the configured camera
                ' slots.
                read_config()
            Catch ex As Exception
                If globals.debugactive Then
                    globals.logger.write("On reading main config error : " & ex.Message)
                End If
                init_config()
            End Try

            globals.SplashThread = Nothing
            ' StartHidden can come from the saved config or from the hide flag, so this check
            ' depends on read_config having run.
            If Not globals.config.StartHidden Then
                globals.SplashThread = New Thread(New ThreadStart(AddressOf runSplash))
                globals.SplashThread.Name = "SplashThread"
                globals.SplashThread.Start()
            End If

            ' MySplashScreen is assigned by runSplash on the splash thread, so right after Start
            ' it may still be Nothing, and then the label update is skipped.
            If FormGlobals.MySplashScreen IsNot Nothing Then
                FormGlobals.MySplashScreen.LabelProjectSetText(globals.Projectinfo)
            End If

            ' PHP support is turned on only when the file named by phpcgi exists.
            If File.Exists(globals.phpcgi) Then
                globals.webphpsupport = True
            End If
            globals.maxcams = licenser.check_cam_licenses()
            ' get trace of possible trouble on last start
            Dim f As String
            f = utils.configdir() & "/startup.txt"
            ' An existing startup.txt holds the time of an earlier start; the user then chooses
            ' whether configured cameras start, and that answer becomes the startup flag for
            ' set_config. Without the file, the current time is written and StartupAutoStart keeps
            ' its prior value.
            If File.Exists(f) Then
                globals.StartupAutoStart = (utils.myMsgBox("The last start at " & utils.read_file(f) & " caused troubles." & vbCrLf & vbCrLf & _
                                                          "Do you want to start configured cameras?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "RenreNex") = MsgBoxResult.Yes)
            Else
                utils.writefile(f, TimeString)
            End If

            utils.set_debug()

            ' Each device probe and set_config runs in its own Try, so a failure is logged (in
            ' debug mode only) and the next step still runs; capture devices are probed before
            ' set_config because set_config matches against devicelist.
            Try
                utils.Activity = "Analyze Audio Devices"
                Try
                    init_audio_devices()
                Catch ex As Exception
                    If globals.debugactive Then
                        globals.logger.write("Error in init_audio_devices() : " & ex.Message)
                    End If
                End Try

                utils.Activity = "Analyze Capture Devices"
                Try
                    init_capture_devices()
                Catch ex As Exception
                    If globals.debugactive Then
                        globals.logger.write("Error in init_capture_devices() : " & ex.Message)
                    End If
                End Try

                utils.Activity = "Analyze Tilt/Pan Devices"
                Try
                    init_tp_devices()
                Catch ex As Exception
                    If globals.debugactive Then
                        globals.logger.write("Error in init_tp_devices() : " & ex.Message)
                    End If
                End Try

                utils.Activity = "Read Configuration Data"
                Try
                    set_config(globals.StartupAutoStart)
                Catch ex As Exception
                    If globals.debugactive Then
                        globals.logger.write("Error in set_config() : " & ex.Message)
                    End If
                End Try

                ' The main form runs only before an earlier fixed cutoff or when the licenser flag
                ' is set. Otherwise only the end-of-life message appears, and startup falls
                ' through to the cleanup below.
                If Now <= #2/27/2008# Or licenser.isflg Then
                    globals.FormMain = New frmMain
                    Dim context As ApplicationContext
                    ' ApplicationContext ties the message loop to FormMain, so Application.Run
                    ' returns once that form closes.
                    context = New ApplicationContext(globals.FormMain)
                    Try
                        If globals.debugactive Then
                            globals.logger.write("Init done, running form eventqueue")
                        End If
                        utils.Activity = "Initialization completed"
                        Application.Run(context)
                    Catch ex5 As Exception
                        ' Errors that escape the message loop are logged regardless of debug mode
                        ' and flushed, and then End stops the process at once, skipping the hook
                        ' and splash cleanup below.
                        globals.logger.write("Error in form eventqueue : " & ex5.Message & " " & ex5.StackTrace)
                        globals.logger.flush()
                        End
                    End Try
                Else : utils.myMsgBox("This version has reached it's life time end," & vbCrLf & " download the latest version, please.", 64, Nothing)
                End If
            Catch ex As Exception
                If globals.debugactive Then
                    globals.logger.write("startapp Error " & ex.Message & " " & ex.StackTrace)
                End If
            End Try
            ' After the main loop the keyboard hook is removed before Dispose; then the splash
            ' thread is aborted and the shared splash reference is cleared.
            If globals.Hooks.ishooked() Then
                globals.Hooks.doHookKeyboard(False)
                Call globals.Hooks.Dispose()
            End If
            If globals.SplashThread IsNot Nothing Then
                globals.SplashThread.Abort()
                FormGlobals.MySplashScreen = Nothing
            End If
        Catch ex2 As Exception
            ' The outer catch covers everything after init_config and shows the error to the user
            ' instead of logging it.
            utils.myMsgBox("Caught Error " & ex2.Message, MsgBoxStyle.Critical, "this should not have happened")
        End Try
    End Sub

    ''' <summary>
    ''' Loads config.xml from the config directory into globals.config, warns about a missing file
    ''' or a changed version, and then applies the command-line flags.
    ''' </summary>
    Public Sub read_config()
        ' try to read main config
        Dim tmpstr As String
        Dim tmpvar As String
        Dim comline() As String

        Dim mb As MsgBoxResult

        tmpvar = utils.configdir()
        tmpstr = ""
        ' When the config directory is missing the method returns here, so neither the version
        ' check nor any command-line flag (including /? and hide) is applied.
        If Not IO.Directory.Exists(tmpvar) Then Exit Sub

        If IO.File.Exists(tmpvar & "/config.xml") Then
            If globals.debugactive Then
                globals.logger.write("Reading config " & tmpvar & "/config.xml")
            End If
            ' ReadConfig receives the current defaults and reports a problem through tmpstr; any
            ' nonempty text discards what was read and restores the defaults.
            globals.config = utils.ReadConfig(globals.config, tmpvar & "/config.xml", tmpstr)
            If tmpstr > "" Then
                utils.myMsgBox("Error reading" & vbCrLf & tmpvar & "/config.xml" & vbCrLf & tmpstr & vbCrLf & "continuing with default values", vbOKOnly Or vbCritical, "Configuration Error")
                init_config()
            End If
            ' An admin password equal to the literal that init_config uses as the default server
            ' password is cleared.
            If globals.config.adminpassword = "01234" Then
                globals.config.adminpassword = ""
            End If
            ' A year below 2000 marks an unset timestamp, which is replaced with the current UTC
            ' time.
            If globals.config.configchangedutc.Year < 2000 Then
                globals.config.configchangedutc = Now.ToUniversalTime
            End If
        Else
            If globals.debugactive Then
                globals.logger.write("Config file " & tmpvar & "/config.xml not found")
            End If
            ' Style 64 + 1 shows an information icon with OK and Cancel buttons; result 2 is
            ' Cancel, which ends the program.
            mb = utils.myMsgBox((globals.newuser), 64 + 1, "Welcome to RenreNex")
            If mb = 2 Then End
        End If

        If globals.config.Projectinfo <> globals.Projectinfo Then
            Dim chg As String
            ' This is a plain text comparison. "RenreNex  2.1.0" against a stored "RenreNex
            ' 2.0.5" gives "upgraded".
            If globals.Projectinfo > globals.config.Projectinfo Then
                chg = "upgraded"
            Else
                chg = "downgraded"
            End If
            ' A stored value containing this literal is always reported as upgraded, whatever the
            ' text comparison said.
            If globals.config.Projectinfo.IndexOf("LogiSphere") > -1 Then
                chg = "upgraded"
            End If
            utils.myMsgBox("Configured version: " & globals.config.Projectinfo & vbCrLf & "RenreNex running: " & globals.Projectinfo & vbCrLf & vbCrLf & _
                                "when you save your settings, configuration will be " & chg, vbInformation, "Configuration change")
            ' The stored version is changed in memory only; the message tells the user it takes
            ' effect when the settings are saved.
            globals.config.Projectinfo = globals.Projectinfo
        End If
        tmpstr = Command()
        '' READ command line
        globals.logger = New log

        comline = Environment.GetCommandLineArgs()
        ' Flags are found by substring anywhere in the whole command line and are case-sensitive,
        ' except hide, which is matched on the lowercased text. So /Debug is ignored, /HIDE works,
        ' and any argument containing debug turns debugging on.
        If tmpstr.IndexOf("/?") > -1 Then
            Console.WriteLine("RenreNex Command line Options")
            Console.WriteLine("Debug log to text file:")
            Console.WriteLine("  RenreNex.exe /debug")
            Console.WriteLine("Hide Window on startup:")
            Console.WriteLine("  RenreNex.exe /hide")

            End
        End If
        If tmpstr.IndexOf("debug") > -1 Then
            ' Debug sets both the runtime flag and the config setting, and set_debug then applies
            ' them.
            globals.debugactive = True
            globals.config.debug = True
            utils.set_debug()
        End If
        If tmpstr.IndexOf("webtranslate") > -1 Then
            globals.SaveWebTranslator = True
        End If
        If tmpstr.IndexOf("noaudio") > -1 Then
            globals.noaudio = True
        End If
        If tmpstr.IndexOf("saveform") > -1 Then
            globals.SaveFormElements = True
        End If
        If tmpstr.ToLower.IndexOf("hide") > -1 Then
            globals.config.StartHidden = True
        End If
    End Sub


    ''' <summary>
    ''' When startup is true, maps saved webcam names onto present capture devices. It always parses
    ''' the comma-separated command and proxy entries into globals.currentcommands and
    ''' currentproxies.
    ''' </summary>
    Public Sub set_config(ByVal startup As Boolean)
        Dim fvcx As Integer
        Dim width As Integer
        Dim height As Integer
        Dim nr As Integer
        Dim device As Integer
        Dim i As Integer
        Dim zoom As Short
        Dim afstand As Single
        Dim tmpstr() As String
        Dim tmpcontainer As globals.CommandEntry
        Dim ndx As Integer

        Dim form As Object

        If globals.config.WebCamDevices IsNot Nothing Then
            ''read device to fvcx
            If startup Then
                nr = 0
                ' Matching is by substring: each nonempty saved entry is tested against every
                ' nonempty device name, and each hit fills the next configured slot with the full
                ' saved text and an fvcxnr equal to that slot. Slots are packed, so saved entries
                ' "" and "Cam A (1)" with device "Cam A" put the match in slot 0, not 1; an entry
                ' containing two device names takes two slots.
                For fvcx = globals.config.WebCamDevices.GetLowerBound(0) To globals.config.WebCamDevices.GetUpperBound(0)
                    If globals.config.WebCamDevices(fvcx) > "" Then
                        For device = globals.devicelist.GetLowerBound(0) To globals.devicelist.GetUpperBound(0)
                            If globals.devicelist(device) > "" Then
                                If globals.config.WebCamDevices(fvcx).IndexOf(globals.devicelist(device)) > -1 Then
                                    globals.configured(nr).device = globals.config.WebCamDevices(fvcx)
                                    globals.configured(nr).fvcxnr = nr
                                    nr += 1
                                End If
                            End If
                        Next
                    End If
                Next
            End If   ' startup
        End If

        ' commands
        If globals.config.Commands IsNot Nothing Then
            ReDim tmpstr(3)
            ' Each entry is split on commas, and single quotes are stripped from every field, so
            ' "'n','a','c','p','s'" gives name n, address a, command c, parameter p and show s.
            ' Split ignores quotes, so a comma inside a quoted field shifts every later field.
            For i = globals.config.Commands.GetLowerBound(0) To globals.config.Commands.GetUpperBound(0)
                If globals.config.Commands(i) > "" Then
                    Try
                        tmpstr = (globals.config.Commands(i)).Split(CChar(","))
                        ' Results go to the same index as the config entry; an index beyond
                        ' currentcommands throws and is caught for that entry alone.
                        globals.currentcommands(i).name = tmpstr(0).Replace("'", "")
                        globals.currentcommands(i).address = tmpstr(1).Replace("'", "")
                        globals.currentcommands(i).command = tmpstr(2).Replace("'", "")
                        globals.currentcommands(i).parameter = tmpstr(3).Replace("'", "")
                        globals.currentcommands(i).show = tmpstr(4).Replace("'", "")
                    Catch ex As Exception
                        If globals.debugactive Then
                            globals.logger.write("read_command " & Join(tmpstr, ",") & " " & ex.Message)
                        End If
                    End Try
                End If
            Next
        End If
        If globals.config.Proxies IsNot Nothing Then
            ReDim tmpstr(3)
            ' Proxy entries use the same quote-stripping split, with three fields: name, address
            ' and url.
            For i = globals.config.Proxies.GetLowerBound(0) To globals.config.Proxies.GetUpperBound(0)
                If globals.config.Proxies(i) > "" Then
                    Try
                        tmpstr = globals.config.Proxies(i).Split(CChar(","))
                        globals.currentproxies(i).name = tmpstr(0).Replace("'", "")
                        globals.currentproxies(i).address = tmpstr(1).Replace("'", "")
                        globals.currentproxies(i).url = tmpstr(2).Replace("'", "")
                    Catch ex As Exception
                        If globals.debugactive Then
                            globals.logger.write("read_proxy " & Join(tmpstr, ",") & " " & ex.Message)
                        End If
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restores defaults: every configured slot gets an empty device and an fvcxnr equal to its own
    ''' index. The four access passwords copy the server password, and the admin password is empty.
    ''' </summary>
    Public Sub init_config()
        Dim i As Integer
        Dim j As Integer
        For i = (globals.configured.GetLowerBound(0)) To globals.configured.GetUpperBound(0)
            globals.configured(i).device = ""
            globals.configured(i).fvcxnr = i
        Next

        globals.config.Projectinfo = "RenreNex  2.1.0"
        globals.config.UserName = ""
        globals.config.Email = ""
        globals.config.MinimizeToTray = False
        globals.config.StartMinimized = False
        globals.config.StartHidden = False
        globals.config.AutoStart = False
        globals.config.AutoHost = False
        ' Port 8080 is used both locally and as the external port, which matches the localhost
        ' URLs below.
        globals.config.Port = CInt("8080")
        globals.config.externalport = CInt("8080")
        globals.config.HostName = "localhost"
        globals.config.WebCamPage = "http://localhost:8080/"
        globals.config.WebCamPic = "http://localhost:8080/current.jpg"
        globals.config.RenreNexurl = "http://localhost:8080"
        globals.config.WebCamText = "I am a RenreNex novice"
        globals.config.WebCamName = "RenreNex"
        globals.config.useserver = False
        globals.config.serverprotected = False
        globals.config.ServerPassword = "01234"
        globals.config.ScreenPassword = globals.config.ServerPassword
        globals.config.ReplayPassword = globals.config.ServerPassword
        globals.config.CameraPassword = globals.config.ServerPassword
        globals.config.PTZpassword = globals.config.ServerPassword
        globals.config.AdminPassword = ""
        globals.config.PublicScreen = False
        globals.config.DataDir = "wwwroot"
        globals.config.LogFile = "access.log"
        globals.config.LogFileActive = False
        globals.config.AutoDoc = "index.html"
        globals.config.AutoSSI = True
        globals.config.AllowCache = False
        globals.config.GetUpdateInfo = False
        globals.config.GetRegistration = False
        globals.config.AudioFeedback = False
        globals.config.ThreadSleepTime = 30
        globals.config.ShowOrigin = True
        globals.config.ChatEnabled = False
        globals.config.ChatUser = "Owner"
        globals.config.ChatPos = ""
        globals.config.ChatPossave = ""
        globals.config.ChatLog = False
        globals.config.ChatLoginSound = "chat-login.wav"
        globals.config.ChatInboundSound = "chat-inbound.wav"
        globals.config.debug = False

    End Sub
    Public Sub init_audio_devices()
    End Sub
    ''' <summary>
    ''' Builds globals.TPdeviceslist and TPdevicesnames from two sources: CamControl's general
    ''' device list, filtered by four vendor/product id strings, and then CamControl's TPIndex
    ''' enumeration. Every found device increments TPdevicescount and sets gotspheredevices.
    ''' </summary>
    Public Sub init_tp_devices()
        Dim indx, i, bf As Integer
        Dim bb, j As Integer
        Dim devicepath As Long
        Dim cnt As Integer
        Dim camcnt As Integer
        Dim pathstrings(,) As String
        Dim buffer As String
        Dim tmparr() As String
        Dim devicecounter As Integer
        If globals.debugactive Then
            globals.logger.write("Search for Tilt/Pan devices")
        End If
        devicecounter = 0
        devicepath = 0
        cnt = 0
        camcnt = 0
        ' GetDevPath writes into a 256-character buffer, so the buffer is refilled with spaces
        ' before each call to clear the previous path.
        buffer = Space(256)
        ' tmparr gets one slot per reported device, but only matches are stored, packed from index
        ' 0; with three devices and one match, slots 1 and 2 stay Nothing unless the second loop
        ' resizes the array.
        ReDim tmparr(CamControl.GetDevCount - 1)
        For i = 0 To CamControl.GetDevCount - 1
            Try
                ' A throwing call leaves devicepath at its previous value, but the buffer is still
                ' blank, so none of the id strings match.
                devicepath = CInt(CamControl.GetDevPath(i, buffer))
            Catch ex As Exception
            End Try
            If devicepath > 0 Then
                bf = buffer.IndexOf("vid_046d&pid_08b5")
                bb = buffer.IndexOf("vid_046d&pid_08c2")
                j = buffer.IndexOf("vid_041e&pid_4041")
                Dim ff As Integer
                ff = buffer.IndexOf("vid_046d&pid_08cc")
                indx = buffer.IndexOf((Chr(0)))
                If (bf > -1) Or (bb > -1) Or (j > -1) Or (ff > -1) Then
                    tmparr(devicecounter) = buffer
                    ' The third id string has its own numbered name series (camcnt), and the other
                    ' three share a second series (cnt); each series counts from 1.
                    If j > -1 Then
                        camcnt += 1
                        globals.TPdevicesnames(devicecounter) = "Creative Live! Motion-" & Trim(Str(camcnt))
                        globals.gotspheredevices = True
                        globals.TPdevicescount += 1
                    Else
                        cnt += 1
                        globals.TPdevicesnames(devicecounter) = "Logitech PTZ-" & Trim(Str(cnt))
                        globals.gotspheredevices = True
                        globals.TPdevicescount += 1
                    End If
                    If globals.debugactive Then
                        globals.logger.write("found " & globals.TPdevicesnames(devicecounter) & " " & tmparr(devicecounter))
                    End If
                    devicecounter = devicecounter + 1
                End If
            End If
            buffer = Space(256)
        Next
        bb = -1
        bf = -1
        Dim dcp As Integer
        dcp = 0
        Do
            ' TPIndex takes the previous index, starting at -1, and returns the next one; a result
            ' of -1 or less ends the walk.
            bf = CamControl.TPIndex(bb)
            If bf <= -1 Then Exit Do
            buffer = Space(256)
            devicepath = CInt(CamControl.TPGetPath(bf, buffer))
            If devicepath > 0 Then
                dcp += 1
                ' ReDim Preserve sets the length to devicecounter + 1, which also trims slots left
                ' unused by the first loop. For example, three devices with one match, plus one
                ' found here, gives length 2.
                ReDim Preserve tmparr(devicecounter)
                globals.TPdevicesnames(devicecounter) = "TrackerPod-" & Trim(Str(dcp))
                tmparr(devicecounter) = buffer
                globals.gotspheredevices = True
                globals.TPdevicescount += 1
                globals.haveTrackerPod = True
                globals.logger.write("found " & globals.TPdevicesnames(devicecounter) & " " & tmparr(devicecounter))
                devicecounter = devicecounter + 1
            End If
            bb = bf
            bf = -1
        Loop
        ' TPdeviceslist and TPdevicesnames share indexes, so entry k of one describes entry k of
        ' the other.
        globals.TPdeviceslist = tmparr
    End Sub

    ''' <summary>
    ''' Sizes devicelist to the count reported by the vcx control and lets the capture form fill it;
    ''' zero devices give an empty array, and set_config then matches nothing.
    ''' </summary>
    Public Sub init_capture_devices()
        Dim count As Integer
        Dim msg As String
        Dim devicecount As Integer
        devicecount = CInt(globals.tfvcx.vcx.GetVideoDeviceCount)
        ReDim globals.devicelist(devicecount - 1)
        count = 0
        Dim tst As Type
        tst = globals.audiochannels.GetType()
        globals.tfvcx.getDeviceList(globals.devicelist)
    End Sub


    ''' <summary>
    ''' Runs the splash form's own message loop on SplashThread; doit aborts that thread after the
    ''' main loop ends.
    ''' </summary>
    Public Sub runSplash()
        FormGlobals.MySplashScreen = New frmSplashScreen
        Application.Run(FormGlobals.MySplashScreen)
    End Sub

End Module
End Namespace
