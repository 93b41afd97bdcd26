' Runs the server side of the main form. A heartbeat timer compares serverrunning with
' config.UseServer and calls manage_server, which starts or stops the socket listener and colours
' the server checkbox. Starting sets CGI-style environment variables, starts the listener and
' passes the result of Sendlicense("start") to react, which may shut the server and every cam down
' again. The same timer also runs the delayed Listed update scheduled by OnListedUpdate, reloads
' or saves the configuration when flagged, refreshes the title and status labels, enforces the
' run-time limits and drains the shared server log queue. Several methods use static flags so that
' a call made while an earlier one is still running returns at once.
Imports System.IO
Imports System, System.Threading, System.Text, System.Net, System.Net.Sockets
Imports RenreNex.RenreNex
Imports RenreNex.RenreNex.utils
Imports RenreNex.RenreNex.licenser
Imports RenreNex.RenreNex.globals
Imports Kennedy.ManagedHooks
Imports AxVIDEOCAPXLib
Imports System.Drawing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "refresh listed CamWebsites update for Listed cam"
    ''' <summary>
    ''' Schedules one Listed update about ten seconds ahead, and TimerManager_Elapsed runs it on its
    ''' first tick after that moment. For example, a call at TickCount 50000 sets 60000, and the
    ''' first tick after 60000 runs the update and resets the value to 0. If any condition fails,
    ''' the value is set to 0, which the timer treats as no update pending.
    ''' </summary>
    Public Shared Sub OnListedUpdate()
        If serverrunning And config.Listed And config.AutoUpdateListed Then
            nextlistedupdate = Environment.TickCount + 10000 'next update in 10s
            utils.UpdateServerLog = "AutoUpdate Listed scheduled"
        Else
            nextlistedupdate = 0 'stop updates
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Called on every heartbeat. It does nothing while the server runs with UseServer set, starts it if UseServer is
    ''' set, and otherwise stops it.
    ''' </summary>
    Sub manage_server() ' step funtion
        ' The empty first branch is the steady state, where the server is running and wanted, so
        ' nothing is done.
        If serverrunning And config.UseServer Then
        ElseIf config.UseServer Then
            utils.UpdateServerLog = "Server starting"
            utils.Activity = "start web server"
            manage_server(True)
            If debugactive Then logger.write("heartbeat server not running? server_start")
        Else
            ' Reached when UseServer is off; server_stop runs even if the server is already
            ' stopped.
            manage_server(False)
        End If
    End Sub
    ''' <summary>
    ''' Applies the requested state, then colours the checkbox from serverrunning rather than from
    ''' status, so a start that did not bring the server up still shows yellow.
    ''' </summary>
    Sub manage_server(ByVal status As Boolean) ' update the vapi manager
        If status Then
            server_start()
        Else
            server_stop()
        End If
        If serverrunning Then
            CheckBoxServer.BackColor = Color.LightGreen
        Else
            CheckBoxServer.BackColor = Color.LightYellow
        End If
    End Sub
    Public Function server_start() As Boolean
        '##################################################################################
        ' Module that depends on GUI obviously will run in frmmain
        Static started As Boolean = False
        ' The static started flag blocks a nested call while a start is in progress; it is cleared
        ' again at the end, so a later call can start the server anew.
        If Not (started) Then
            started = True
            ' A port of 0 or below is rejected in the else branch further down.
            Dim doit As Boolean = config.Port > 0


            'let the flags run to the top before evaluate them
            Dim dolicenser As Boolean = True
            ' doAutoHost runs before the port check, so it runs even when the port is invalid.
            If config.AutoHost Then
                doAutoHost()
            End If

            If doit Then
                ' These values go into the process environment, so anything in this process that
                ' reads them later, and any child process started afterwards, sees them.
                Environment.SetEnvironmentVariable("GATEWAY_INTERFACE", "CGI / 1.1")
                Environment.SetEnvironmentVariable("SERVER_SOFTWARE", Projectinfo)
                Environment.SetEnvironmentVariable("SERVER_NAME", config.HostName)
                Environment.SetEnvironmentVariable("DOC_ROOT", config.DataDir)
                Environment.SetEnvironmentVariable("SERVER_CONFDIR", configdir())
                ' Trim turns the numeric port into its string form; for example, 8080 becomes
                ' "8080".
                Environment.SetEnvironmentVariable("SERVER_PORT", Trim(config.Port))

                ' A new AsynchronousSocketListener is created on each start and given the port and
                ' config.ThreadSleepTime.
                ws = New AsynchronousSocketListener
                If debugactive Then
                    logger.write("starting web server")
                End If
                ws.StartListening(config.Port, config.ThreadSleepTime)
                ' serverrunning is set as soon as StartListening returns, so the heartbeat treats
                ' the server as up from its next tick.
                serverrunning = True
                manage_selfcheck(True)
                If config.Listed Then
                    dolicenser = True
                ElseIf Not (isflg) Then
                    dolicenser = True
                End If
                ' The answer from Sendlicense decides whether the server stays up; react may stop
                ' the listener and all cams again within this same call.
                react(Sendlicense("start"))
            Else
                ' An invalid port clears UseServer, so serverrunning and UseServer agree and the
                ' heartbeat stops trying to start the server.
                utils.myMsgBox("Illegal port number number " + textport.Text, MsgBoxStyle.Exclamation, "Server Port")
                config.UseServer = False
            End If

            started = False
        Else
            If debugactive Then
                logger.write("server_start called already")
            End If
        End If

        ' Returns the current state, which is also True when a server started earlier is still
        ' running.
        Return serverrunning
        '##################################################################################
    End Function
    ''' <summary>
    ''' Acts on the status code returned by Sendlicense. Any value above 1 except 20 turns off the
    ''' self-check, stops the listener and every active vserver, and clears the active flag of every
    ''' cam. Without isflg, a code of 1 cuts liclimit down to demolimit. Every other code turns the
    ''' self-check on. Example: rl = 3 shuts everything down, while rl = 20 leaves it all running.
    ''' </summary>
    Sub react(ByVal rl As Integer)
        '##################################################################################
        If isflg Then
            If (rl > 1) And Not (rl = 20) Then
                If debugactive Then
                    logger.write("server_stop 2")
                End If
                Try
                    'web server
                    manage_selfcheck(False)
                    ws.StopWebServer() 'server stop
                    'stop all cams
                    Dim k As Integer
                    For k = fvcx.GetLowerBound(0) To fvcx.GetUpperBound(0)
                        If fvcx(k).vserver_property.active Then
                            fvcx(k).vserver_stop()
                        End If
                        If fvcx(k).cam_property.active Then
                            ' The whole cam_property value is read, its active flag is cleared and
                            ' the value is assigned back to the cam.
                            Dim buffer2 As frmvcx.camstruc = fvcx(k).cam_property
                            buffer2.active = False
                            fvcx(k).cam_property = buffer2
                        End If
                    Next k
                Catch exception1 As Exception
                    If debugactive Then
                        logger.write("main stop web server error " + exception1.Message)
                    End If
                End Try
                ' These lines run even if stopping threw, so afterwards the state always reads as
                ' stopped.
                serverrunning = False
                CheckBoxServer.Checked = False
                manage_selfcheck(False)
            Else
                manage_selfcheck(True)
            End If
        Else
            ' Without isflg, the shutdown for codes above 1 except 20 matches the branch above;
            ' only the handling of code 1 differs.
            If (rl > 1) And Not (rl = 20) Then
                If debugactive Then
                    logger.write("server_stop 2")
                End If
                Try
                    'web server
                    manage_selfcheck(False)
                    ws.StopWebServer() 'server stop
                    'stop all cams
                    Dim k As Integer
                    For k = fvcx.GetLowerBound(0) To fvcx.GetUpperBound(0)
                        If fvcx(k).vserver_property.active Then
                            fvcx(k).vserver_stop()
                        End If
                        If fvcx(k).cam_property.active Then
                            Dim buffer2 As frmvcx.camstruc = fvcx(k).cam_property
                            buffer2.active = False
                            fvcx(k).cam_property = buffer2
                        End If
                    Next k
                Catch exception1 As Exception
                    If debugactive Then
                        logger.write("main stop web server error " + exception1.Message)
                    End If
                End Try
                serverrunning = False
                CheckBoxServer.Checked = False
                manage_selfcheck(False)
            ElseIf rl = 1 Then
                If debugactive Then
                    logger.write("no internet connection -> 30min timeout")
                End If
                ' Shortens the allowed run time, because TimerManager_Elapsed compares its counter
                ' y against liclimit.
                liclimit = demolimit 'cancel anywhere
            Else
                manage_selfcheck(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stops the listener and reports "stop" through Sendlicense, whose result is not used here;
    ''' unlike react, it leaves the cams and the self-check as they are.
    ''' </summary>
    Sub server_stop()
        '##################################################################################
        Try
            'web server
            ws.StopWebServer() 'server stop
        Catch exception1 As Exception
            If debugactive Then
                logger.write("main stop web server error " + exception1.Message)
            End If
        End Try
        serverrunning = False
        Sendlicense("stop")
        CheckBoxServer.Checked = False
    End Sub

    Sub start_or_stop()
        ' If unchecking the box inside server_stop re-enters this method, the static flag makes
        ' the nested call return at once.
        Static inprocess As Boolean
        If Not inprocess Then
            inprocess = True
            ' A checked box causes nothing here beyond colouring; only an unchecked box stops the
            ' server.
            If CheckBoxServer.Checked Then
            Else
                ' halt ?
                server_stop()
                If debugactive Then
                    logger.write("server_stop 1")
                End If
            End If
            If CheckBoxServer.Checked Then
                CheckBoxServer.BackColor = Color.LightGreen
            Else
                CheckBoxServer.BackColor = Color.LightYellow
            End If
            inprocess = False
        End If
    End Sub
    ''' <summary>
    ''' Main heartbeat. Each tick runs, in order: shutdown on abort, the pending Listed update,
    ''' config reload and save, server state sync, title and licensing update, log draining and
    ''' keyboard hook sync.
    ''' </summary>
    Private Sub TimerManager_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerManager.Elapsed
        '###################################################################################################################
        ' a timer running on a 20th of screen refresh
        ' that should not be longer the 1/20 of screen update else the manager is stuck or getting serious behind
        Static lastchangeservsize As Boolean = False
        Static timer_running As Boolean
        ' A tick that arrives while the previous one is still running is dropped rather than
        ' delayed.
        If timer_running Then
            If debugactive Then
                logger.write("Timer Main TimerManager still running?")
            End If
            Exit Sub
        End If
        ' started here is the form's own flag, not the static local of server_start; ticks before
        ' it is set do nothing.
        If started = False Then
            Exit Sub
        End If

        timer_running = True
        ' Shutdown stops both timers first so no further ticks start, then stops the server, halts
        ' every slot with a configured device, waits for the chat window and closes the form.
        ' timer_running is left True, so any tick already queued returns at the first check.
        If abort Then

            utils.WarningServerLog = "RenreNex unloading..."
            ' Selecting the first tab and calling Update repaints at once, so the unloading
            ' message shows before the blocking steps below.
            TabControl.SelectedIndex = 0
            Me.Update()
            TimerManager.Stop()
            TimerSelfCheck.Stop()
            If serverrunning Then
                manage_server(False)
            End If
            Dim k As Integer
            For k = fvcx.GetLowerBound(0) To fvcx.GetUpperBound(0)
                Try
                    ' A device name compares greater than "" only when it is non-empty, and VB
                    ' treats Nothing as "", so empty slots are skipped.
                    If configured(k).device > "" Then
                        fvcx(k).halt()
                    End If
                Catch exception1 As Exception
                    If debugactive Then
                        logger.write("fvcx(" + Trim(k.ToString) + ").halt error " + exception1.Message)
                    End If
                End Try
            Next k
            ' After an initial 100 ms pause, the loop waits at most 20 more polls of 100 ms, about
            ' 2.1 s in all, for the chat window to go away; the form is closed afterwards whether
            ' or not it has.
            If Not (chat Is Nothing) Then
                chat.Close()
                System.Threading.Thread.Sleep(100)
                Dim exittime As Integer = 20
                While Not (chat Is Nothing) AndAlso exittime > 0 AndAlso chat.Visible
                    exittime -= 1
                    System.Threading.Thread.Sleep(100)
                End While
            End If
            Me.Close()
            Exit Sub
        End If
        Static y As Integer
        ' The update runs once after the time set by OnListedUpdate has passed. With at least one
        ' active cam it sends "continue" if AutoUpdateListed is set, and with none it unchecks
        ' Listed; either way the schedule is then cleared.
        If (nextlistedupdate > 0) AndAlso config.Listed AndAlso config.UseServer AndAlso (nextlistedupdate < Environment.TickCount) Then
            ' update now
            lastchangeservsize = OnlineCamCounter(-1, True) > 0 ' passive count of active cams
            If lastchangeservsize Then
                If config.AutoUpdateListed Then
                    utils.UpdateServerLog = "AutoUpdate Listed"
                    Sendlicense("continue")
                End If
            Else
                ' no cams active
                utils.WarningServerLog = "no more cams active, unlist"
                CheckBoxListed.Checked = False
            End If
            nextlistedupdate = 0
        End If
        If globals.MainReconfigured Then
            ' initdone is False while set_read_values reloads the settings, so code that tests
            ' initdone sees the form as not ready during the reload.
            initdone = False
            set_read_values()
            initdone = True
            globals.MainReconfigured = False
        End If
        'on request write config
        If globals.MainWriteConfig Then
            write_config()
            MainWriteConfig = False
            If debugactive Then
                logger.write("Saved Configuration")
            End If
        End If
        ' heartbeat server status change ?
        If serverrunning <> config.UseServer Then
            ' Any mismatch between the running and wanted state is handed to manage_server, which
            ' starts or stops the server.
            manage_server()
        End If

        Dim buffer As Boolean
        Dim buffer2 As Boolean
        buffer = False
        buffer2 = False
        ' Reads the selected cam's vserver and capture state; -1 means no cam, and an out-of-range
        ' entry leaves both flags False because the exception is swallowed.
        If (currentcamnr > -1) And (currentcamnr < 99) Then
            Try
                Dim buffer3 As frmvcx.vserverstruc = fvcx(configured(currentcamnr).fvcxnr).vserver_property
                buffer = buffer3.vserverrunning
                Dim buffer4 As frmvcx.camstruc = fvcx(configured(currentcamnr).fvcxnr).cam_property
                buffer2 = buffer4.active
            Catch exception1 As Exception
            End Try
        End If
        'see if display are expired
        If Not (config.StartHidden) Then
            manage_display() 'displaymanager
        End If

        'Continue only if active
        '----
        Static app_name As String
        Static fps As Integer
        Try
            ' don't push on lic status server otherwise gets varied on registration
            app_name = "RenreNex "
            ' app_name is rebuilt from "RenreNex " on every tick and written to the title once,
            ' further down.
            If TabControl.SelectedIndex = 0 Then
                If buffer2 Then
                    app_name = app_name + " #" + Trim(Str(configured(currentcamnr).fvcxnr)) + " " + fvcx(configured(currentcamnr).fvcxnr).camName() + " "
                End If
            End If
            If serverrunning Or buffer Or buffer2 Then
                If Not (Me.WindowState = FormWindowState.Minimized) And Me.Visible Then 'only if on display
                    If (buffer2) Then
                        ' update capture speed
                        If TabControl.SelectedIndex = 0 Then ' selected device config page
                            Dim b0 As frmvcx.camstruc = fvcx(configured(currentcamnr).fvcxnr).cam_property
                            If b0.showframerate Then
                                ' Frames counted since the last reset are scaled to frames per
                                ' second by the timer interval. For example, 12 frames with a 500
                                ' ms interval give 12 * 1000 / 500 = 24 fps. Both counters are
                                ' reset right after, but only when the rate is shown.
                                fps = CInt((fvcx(configured(currentcamnr).fvcxnr).framescaptured * 1000) / (TimerManager.Interval))
                                app_name = app_name + " Capture: " + Str(fps) + "fps"
                                If framesSent > 0 Then
                                    fps = CInt((framesSent * 1000) / (TimerManager.Interval))
                                    app_name = app_name + " Sending: " + Str(fps) + "fps"
                                End If
                                fvcx(configured(currentcamnr).fvcxnr).framescaptured = 0
                                framesSent = 0
                            End If
                        End If
                    End If
                End If

                ' Idle seconds from Hooks are added only while keyboard hooking is on, a cam is
                ' active and the window is not minimized.
                If Not (doHookKeyboard) Then
                Else
                    If (buffer2) AndAlso Not (Me.WindowState = FormWindowState.Minimized) Then
                        If Not (Hooks.idleseconds() <= 0) Then
                            app_name = app_name + " " + Hooks.idleseconds().ToString + "s idle"
                        End If
                    End If
                End If
                Me.Text = app_name

                'check licensing every second
                y = y + 1
                ' The counter y advances only on ticks where the server or a cam is active.
                ' Without hasflg it is checked against demolimit, and without isflg against
                ' liclimit. For example, with liclimit 100 and isflg False, the 101st counted tick
                ' halts every cam, unchecks the server box and shows a timeout message, and y
                ' starts again from 0.
                If (Not (licenser.hasflg) And y > demolimit) Or (Not (isflg) And y > liclimit) Then
                    y = 0
                    ' demo limit hit
                    'stop all cams
                    Dim k As Integer
                    For k = fvcx.GetLowerBound(0) To fvcx.GetUpperBound(0)
                        Try
                            fvcx(k).halt()
                        Catch exception1 As Exception

                        End Try

                    Next k
                    If serverrunning Then
                        CheckBoxServer.Checked = False
                    End If
                    If Not (licenser.hasflg) Then
                        utils.myMsgBox("Unlicensed Server timeout" + vbCrLf + "request a free license if you like this program", MsgBoxStyle.Exclamation, "Unregistered version")
                    Else
                        utils.myMsgBox("Timeout" + vbCrLf + "You need a " + vbCrLf + "RenreNex Pro License" + vbCrLf + " to run unlimited", MsgBoxStyle.Exclamation, "Server Timeout")
                    End If
                    utils.WarningServerLog = "Server stopped, timeout"
                End If
            End If
        Catch ex As Exception
            If debugactive Then
                logger.write("error in TimerManager with camera " + currentcamnr.ToString + ":" + ex.Message + vbCrLf + ex.StackTrace)
            End If
        End Try

        ' Any tab other than the first replaces the title built above with the plain name.
        If TabControl.SelectedIndex > 0 Then
            Me.Text = "RenreNex "
        End If
        If config.ShowOrigin Then
            CountryLookupControl1.setIpAddress = caller_address
        End If
        Dim log As String
        ' Messages queued by other threads are dequeued under a lock and shown one at a time in
        ' the server log.
        While (ServerLogQueue.Count > 0)
            log = ""
            SyncLock ServerLogQueue
                log = CType(ServerLogQueue.Dequeue, String)
            End SyncLock
            utils.UpdateServerLogNoTime = log
        End While

        ' check that hook get started if typewriter
        If doHookKeyboard <> Hooks.ishooked Then
            ' config shift, make sure proper hooking
            Hooks.doHookKeyboard(doHookKeyboard)
        End If

        ' Reached only on the normal path, after the keyboard hook has been brought in line with
        ' doHookKeyboard; clearing the flag lets the next tick run.
        timer_running = False

    End Sub

    ''' <summary>
    ''' Rebuilds the device list from configured, adding one item for each non-empty device with
    ''' fvcxnr as its image index and selecting each item as it is added. rebuildListViewDevices is
    ''' cleared only after the loop, so an exception outside the per-item Try leaves it set, and
    ''' manage_display tries again on a later tick.
    ''' </summary>
    Sub doRebuildListDevices()
        Dim k As Integer
        Try
            ListViewDevices.Clear()
            For k = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                '##################################################################################
                Try
                    If configured(k).device > "" Then
                        If rebuildListViewDevices Then
                            Me.ListViewDevices.Items.Add(configured(k).device, configured(k).fvcxnr)
                            Me.ListViewDevices.Items(ListViewDevices.Items.Count - 1).Selected = True
                        End If
                    End If
                Catch exw As Exception
                    If debugactive Then
                        logger.write("doRebuildListDevices error " + exw.Message + vbCrLf + exw.Source)
                    End If
                End Try
            Next k

            rebuildListViewDevices = False

        Catch ex As Exception
            ' any exceptions, just write to the debug log file
            If debugactive Then
                ' just error if the pane is destroyed.. ignore
                logger.write("Error in RebuildListDevices: " + ex.Message)
            End If
        End Try
        '##################################################################################
    End Sub
    ''' <summary>
    ''' Brings the status widgets in line with the selected cam; TimerManager_Elapsed calls it on
    ''' every tick unless StartHidden is set.
    ''' </summary>
    Public Sub manage_display()
        ' A nested call made while an update is in progress returns at once.
        Static inthere As Boolean = False
        '###################################################################################################################
        If inthere Then
            Exit Sub
        Else
            inthere = True

            ' Properties are set only when they differ from the wanted value, so on unchanged
            ' ticks nothing is written to the controls.
            If PictureBoxKeys.Visible <> config.ServerProtected Then
                PictureBoxKeys.Visible = config.ServerProtected
            End If
            If PictureBoxChat.Visible <> config.ChatEnabled Then
                PictureBoxChat.Visible = config.ChatEnabled
            End If
            If rebuildListViewDevices Then
                doRebuildListDevices()
            End If

            ' A value of -1 means no cam is selected; the else branch then disables the cam
            ' controls and hides the preview and status labels.
            If currentcamnr > -1 Then

                If Not GroupBoxCamControls.Enabled Then
                    GroupBoxCamControls.Enabled = True
                End If
                If Not ButtonDevice.Enabled Then
                    ButtonDevice.Enabled = True
                End If
                Try
                    ToolTip1.SetToolTip(ButtonDevice, "Configure " + configured(currentcamnr).device)
                    PictureBoxPreview.Image = fvcx(configured(currentcamnr).fvcxnr).PictureBoxImage.Image
                    PictureBoxPreview.Visible = True

                    If Not LrenreNexrunning.Visible Then
                        LrenreNexrunning.Visible = True 'frmvcx label status camera is running (online)
                    End If

                    If fvcx(configured(currentcamnr).fvcxnr).cam_property.camrunning Then
                        LrenreNexrunning.BackColor = Color.LightGreen
                    Else
                        LrenreNexrunning.BackColor = Color.LightYellow
                    End If
                    ' A cam whose name starts with "TPZOnly" has its running label hidden,
                    ' overriding the visibility set just above.
                    If fvcx(configured(currentcamnr).fvcxnr).camName.StartsWith("TPZOnly") Then
                        LrenreNexrunning.Visible = False
                    Else
                        LrenreNexrunning.Visible = True
                    End If
                    ' The PTZ label appears only when ptz_property.tpdevice is non-empty; it is
                    ' green while ptzrunning is set and yellow otherwise.
                    If fvcx(configured(currentcamnr).fvcxnr).ptz_property.tpdevice > "" Then
                        If Not Labelptzrunning.Visible Then
                            Labelptzrunning.Visible = True
                        End If
                        If fvcx(configured(currentcamnr).fvcxnr).ptz_property.ptzrunning Then
                            Labelptzrunning.BackColor = Color.LightGreen
                        Else
                            Labelptzrunning.BackColor = Color.LightYellow
                        End If
                    Else
                        Labelptzrunning.Visible = False
                    End If

                    ' The vserver label is hidden when there is no profile (-1) and yellow when
                    ' inactive. When active it is green, except that an on-demand vserver that is
                    ' not currently running shows light blue.
                    If fvcx(configured(currentcamnr).fvcxnr).vserver_property.currentvsprofile > -1 Then
                        If Not LabelVserverRunning.Visible Then
                            LabelVserverRunning.Visible = True
                        End If
                        If fvcx(configured(currentcamnr).fvcxnr).vserver_property.active Then
                            If fvcx(configured(currentcamnr).fvcxnr).vserver_property.vsondemand Then
                                If fvcx(configured(currentcamnr).fvcxnr).vserver_property.vserverrunning Then
                                    LabelVserverRunning.BackColor = Color.LightGreen
                                Else
                                    LabelVserverRunning.BackColor = Color.LightBlue
                                End If
                            Else
                                LabelVserverRunning.BackColor = Color.LightGreen
                            End If
                        Else
                            LabelVserverRunning.BackColor = Color.LightYellow
                        End If
                    Else
                        LabelVserverRunning.Visible = False
                    End If

                Catch ex As Exception
                    If debugactive Then
                        logger.write("manage_display error " + ex.Message)
                    End If
                End Try
            Else
                Me.Text = "RenreNex "
                GroupBoxCamControls.Enabled = False
                If PictureBoxPreview.Visible Then
                    PictureBoxPreview.Visible = False
                End If
                If Labelptzrunning.Visible Then
                    Labelptzrunning.Visible = False
                End If
                If LrenreNexrunning.Visible Then
                    LrenreNexrunning.Visible = False
                End If
                If LabelVserverRunning.Visible Then
                    LabelVserverRunning.Visible = False
                End If
                If ButtonDevice.Enabled Then
                    ButtonDevice.Enabled = False
                End If
            End If
            inthere = False
        End If
    End Sub

#Region "continue timer update of currrent status"
    ''' <summary>
    ''' Each tick works out the hours since starttime and sends "continue" once more than half an
    ''' hour has passed. For example, 1800001 ms gives 1800001 / 1000 / 60 / 60 ≈ 0.5000003 h, just
    ''' over 0.5. The inhere flag covers only the Sendlicense call, so a tick that arrives during
    ''' that call is logged and skipped.
    ''' </summary>
    Public Shared Sub TimerContinue_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerContinue.Elapsed '-----
        Dim thetime As Double
        Static inhere As Boolean
        If inhere Then
            If debugactive Then
                logger.write("Timer Main TimerContinue still running?")
            End If
            Exit Sub
        End If
        thetime = (Environment.TickCount - starttime) / 1000 / 60 / 60 'runs every half hr
        If thetime > 0.5 Then
            inhere = True
            Sendlicense("continue")
            inhere = False
        End If
    End Sub
#End Region
End Class
