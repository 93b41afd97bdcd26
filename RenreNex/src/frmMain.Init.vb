Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Management
Imports Kennedy.ManagedHooks
Imports RenreNex.RenreNex

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub myinit()
        Activity = "Initializing main form"
        CountryLookupControl1.init(startpath + "data/GeoIP.dat")


        If debugactive Then logger.write("caption properties")

        player = New playwav

        machineid = systeminfo.getMachineID()

        Dim aver As String
        ' "2.1.0" becomes "210", so RenreNexcgi ends in "210/".
        aver = "2.1.0".Replace(".", "")
        RenreNexcgi &= aver & "/"

        Dim myuser As String

        myuser = systeminfo.getUser()
        If debugactive Then logger.write("Running as " & myuser)
        ' Running as the SYSTEM account is taken to mean running as a service.
        If myuser.ToUpper = "SYSTEM" Then runsAsService = True


        Labellicense.Text = config.Projectinfo & vbCrLf & "License type: no license"
        TextBoxDir.Text = config.DataDir
        TextBoxLogFile.Text = config.LogFile
        ' licensing 
        If licenser.holder > "" Then
            Labellicense.Text = config.Projectinfo & vbCrLf & " licensed to " & licenser.holder & vbCrLf
            If maxcams > 1 Then
                Labellicense.Text &= Str(maxcams) & " Cameras licensed"
            End If

        Else

            Labellicense.Text = config.Projectinfo & vbCrLf & "License type: no license"
        End If


        If noaudio Then Labellicense.Text &= vbCrLf & "Audio disabled"

        read_mime_types()
        init_tooltip()


        If webphpsupport Then
            PictureBoxPHP.ImageLocation = "c:\php\php.gif"
        End If
        Me.Enabled = True
        rebuildListViewDevices = True
        Activity = "Activate Configuration"

        ' Settings are applied before the cameras start, so the cameras start with the values just
        ' read.
        set_read_values()
        start_cams()

        TabControl.SelectedIndex = 0
        LabelScriptWarning.Text = scriptwarning

        TimerManager.Interval = 1000
        ' The timer ticks once a second, so 21600000 / 1000 = 21600 ticks (6 hours) and 1800000 /
        ' 1000 = 1800 ticks (30 minutes). Changing Interval here rescales both limits.
        liclimit = 21600000 / (TimerManager.Interval) ' 6 hrs
        demolimit = 1800000 / (TimerManager.Interval) '   30 minutes to stop demo
        TimerManager.Enabled = True

        settingschanged = False


        ' This records the window state before StartMinimized or StartHidden is applied below.
        Select Case Me.WindowState
            Case FormWindowState.Minimized
                Mainminimized = True
            Case Else
                Mainminimized = False
        End Select

        If CheckBoxStartMinimized.Checked Then
            Me.WindowState = FormWindowState.Minimized
        Else
            If Not config.StartHidden Then
                Me.Activate()
            Else
                Me.Visible = False
            End If
        End If


        Thread.CurrentThread.Priority = ThreadPriority.Normal
    End Sub

    Sub init_tooltip()
        ToolTip1.AutoPopDelay = 15000 ' time to show
        ToolTip1.InitialDelay = 500
        ToolTip1.ReshowDelay = 200
        ToolTip1.ShowAlways = True

        ToolTip1.SetToolTip(Me.textport, "enter port number here")
    End Sub

    Private Sub read_mime_types()
        Dim z As String
        Dim ar() As String

        Dim ars(1) As String

        z = startpath + "mimetypes.txt"
        If File.Exists(z) Then

            Dim i As Integer

            Try
                If debugactive Then logger.write("read mimetypes.txt")
                ar = Split(utils.read_file(z), Environment.NewLine)
                ' Split on a trailing newline leaves an empty last element, which this bound
                ' skips. A file with no trailing newline loses its last line.
                For i = 0 To UBound(ar) - 1
                    ' A line with no "=" throws on ars(1), and the catch then ends the whole read,
                    ' so the lines after it are not loaded.
                    ars = ar(i).Split("="c)

                    mimetypes.Add(ars(0), ars(1))
                    If debugactive Then logger.write("added " & ars(0) & "=" & ars(1))
                Next
            Catch ex As Exception
                If debugactive Then logger.write("error reading mimetypes.txt " & ex.Message)
            End Try
        End If
    End Sub

    'send app to tray
    Private Sub tray(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If debugactive Then logger.write("tray resized" & Me.WindowState.ToString())


        ' Hiding on minimize happens only when tray mode is checked. Otherwise the window
        ' minimizes normally.
        If CheckBoxTray.Checked Then
            If Me.WindowState = FormWindowState.Minimized Then
                Me.Visible = False
                If chat IsNot Nothing Then
                    chat.Visible = False
                End If

            End If
        End If
    End Sub
    'restore app from tray
    Private Sub NotifyIcon1_MouseDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click

        If debugactive Then logger.write("tray mouse down")


        ' A hidden form means it was sent to the tray, so it is shown again and the chat window
        ' with it.
        If Not Me.Visible Then
            ' Mono raises Resize while the form is still minimized when it is shown; tray() must
            ' not hide it again then.
            RemoveHandler Me.Resize, AddressOf tray
            Me.Visible = True
            AddHandler Me.Resize, AddressOf tray
            Me.WindowState = FormWindowState.Normal

            If chat IsNot Nothing Then
                Try
                    chat.Visible = True
                Catch ex As Exception

                End Try


                chat.WindowState = FormWindowState.Normal
            End If

            Me.BringToFront()
        Else

            'this really does not happen
            Try
                If chat IsNot Nothing Then
                    chat.WindowState = FormWindowState.Minimized
                End If
            Catch ex As Exception

            End Try
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub


    Shared Function GetPath(ByVal path As String, ByVal description As String) As String
        Dim directory As String = path
        Dim dlg As FolderBrowserDialog = New FolderBrowserDialog
        dlg.Description = description
        dlg.RootFolder = Environment.SpecialFolder.MyComputer
        Dim isValid As DialogResult = dlg.ShowDialog()

        ' If the dialog is cancelled, the path passed in is returned unchanged.
        If isValid = Windows.Forms.DialogResult.OK Then
            directory = dlg.SelectedPath
        End If
        Return directory
    End Function
    ''' <summary>
    ''' DateString is MM-dd-yyyy and TimeString is HH:mm:ss, so y holds the month, m the day and d
    ''' the year. The result is yyyyMMddHHmmss, 14 digits, which sorts by time.
    ''' </summary>
    Shared Function myDateString() As String
        Dim s As String
        Dim pos As Integer
        Dim newpos As Integer
        Dim y, m, d As String
        Dim h, mi, sec As String

        s = DateString
        pos = s.IndexOf("-")
        y = s.Substring(0, pos)
        newpos = pos + 1
        pos = s.IndexOf("-", newpos)
        m = s.Substring(newpos, pos - newpos)

        d = s.Substring(pos + 1)


        s = TimeString
        pos = s.IndexOf(":")
        h = s.Substring(0, pos)
        newpos = pos + 1
        pos = s.IndexOf(":", newpos)
        mi = s.Substring(newpos, pos - newpos)

        sec = s.Substring(pos + 1)

        ' The order d, y, m gives year, month, day, because of how the parts above were split.
        Return d & y & m & h & mi & sec

    End Function

    Shared Sub OnLogEntry(ByVal line As String)
        ' Entries are added under a lock on the queue itself, so any code that reads the queue
        ' must take the same lock.
        SyncLock ServerLogQueue
            ServerLogQueue.Enqueue(line)
        End SyncLock

    End Sub

    Public Delegate Sub LogEntryEventHandler(ByVal line As String)

    Shared Sub OnThreadEntry(ByVal name As String, ByVal mode As String, ByVal data As String, ByVal bytes As Integer)
        ' Hands a web client's thread entry on to the listeners of ThreadEntry.
        RaiseEvent ThreadEntry(name, mode, data, bytes)
    End Sub

    Public Delegate Sub set_visibilityCallback()
    Public Sub set_visibility()
        ' Static keeps the value across calls. It starts True and changes only in the StartHidden
        ' branch, so the window is forced back to Normal only if it was not minimized then.
        Static firstvisible As Boolean = True
        ' Callers may be on worker threads, so the call is marshalled to the UI thread before any
        ' control is touched.
        If Me.InvokeRequired Then

            Dim d As New set_visibilityCallback(AddressOf set_visibility)

            Me.Invoke(d, New Object() {})
        Else
            If debugactive Then logger.write("hidden: " & CStr(config.StartHidden))
            Try
                If config.StartHidden Then
                    firstvisible = (Me.WindowState = FormWindowState.Minimized)
                    Me.Visible = False
                    Me.WindowState = FormWindowState.Minimized
                    Me.ShowInTaskbar = False
                    If chat IsNot Nothing Then
                        chat.ShowInTaskbar = Not config.StartHidden
                        chat.Visible = Not config.StartHidden
                    End If

                    NotifyIcon1.Visible = Not config.StartHidden
                    Mainminimized = True

                Else
                    If config.MinimizeToTray Then
                        If Not firstvisible Then
                            Me.WindowState = FormWindowState.Normal
                            Mainminimized = False
                        End If

                        If Me.WindowState = FormWindowState.Minimized Then
                            Me.Visible = False
                            If chat IsNot Nothing Then
                                chat.Visible = False

                            End If
                        Else
                            Me.Visible = True
                            Try
                                If chat IsNot Nothing Then
                                    chat.Visible = True
                                End If
                            Catch
                            End Try
                        End If

                        NotifyIcon1.Visible = True

                    Else
                        Me.Visible = True
                        Me.ShowInTaskbar = True
                        If chat IsNot Nothing Then
                            chat.Visible = True
                        End If
                        If Not firstvisible Then
                            Me.WindowState = FormWindowState.Normal
                            Mainminimized = False
                        End If

                    End If

                End If
            Catch ex As Exception
            End Try
        End If

    End Sub


    Public Delegate Sub CheckboxChatSetCheckedCallback(ByVal enabled As Boolean)
    Public Sub CheckboxChatSetChecked(ByVal enabled As Boolean)

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If CheckBoxChat.InvokeRequired Then
            Dim d As New CheckboxChatSetCheckedCallback(AddressOf CheckboxChatSetChecked)
            ' If the form can no longer be invoked, for example while it is closing, the update is
            ' silently dropped.
            Try
                Me.Invoke(d, New Object() {enabled})

            Catch ex As Exception

            End Try
        Else
            CheckBoxChat.Checked = enabled
            PictureBoxChat.Visible = enabled
        End If
    End Sub

    Private Sub stop_application()
        utils.WarningServerLog = "RenreNex unloading..."
        TabControl.SelectedIndex = 0
        abort = True
        Me.Enabled = False

        ' The form is shown and repainted so the unloading state appears before the long shutdown
        ' loop below.
        Me.Visible = True
        Me.Update()

        If debugactive Then logger.write("disposing...")
        Me.Cursor = Cursors.WaitCursor
        Try
            TimerManager.Stop()
            TimerSelfCheck.Stop()
        Catch ex As Exception

        End Try

        ' Any configuring preview form is closed before its camera is halted. Each camera has its
        ' own try, so one failure does not stop the rest from shutting down.
        For cams As Integer = fvcx.GetLowerBound(0) To fvcx.GetUpperBound(0)


            Try
                If configured(cams).device > "" Then

                    If configured(cams).configuring Then
                        If videoform(configured(cams).fvcxnr) IsNot Nothing Then
                            Try
                                videoform(configured(cams).fvcxnr).close()
                                videoform(configured(cams).fvcxnr).Dispose()
                                videoform(configured(cams).fvcxnr) = Nothing
                            Catch ex As Exception

                            End Try


                        End If
                    End If

                    Try


                        fvcx(configured(cams).fvcxnr).halt()

                        fvcx(configured(cams).fvcxnr).Close()

                        fvcx(configured(cams).fvcxnr) = Nothing
                    Catch ex As Exception

                    End Try


                End If
                ' The device is cleared even if halting failed, so this slot is not treated as
                ' configured later.
                configured(cams).device = ""
            Catch ex As Exception
                If debugactive Then logger.write("fvcx(" & Trim(cams.ToString) & ").halt error " & ex.Message)
            End Try
        Next
        ' The server is stopped only after all cameras, and the log is closed after that, so
        ' shutdown messages can still be written.
        If serverrunning Then server_stop()

        If config.LogFileActive Then

            Try
                logger.close()
            Catch ex As Exception

            End Try
        End If

        If chat IsNot Nothing Then
            Try
                chat.Close()
                Thread.Sleep(100)
                ' This waits up to 20 × 100 ms = 2 s (plus the first 100 ms) for the chat window
                ' to close. After that, shutdown goes on anyway.
                Dim loop2 As Integer = 20
                While (chat IsNot Nothing AndAlso loop2 > 0) AndAlso chat.Visible
                    loop2 -= 1
                    Thread.Sleep(100)
                End While
            Catch ex As Exception

            End Try
        End If


    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Dim handled As Boolean = False
        ' While StartHidden is set WM_SHOWWINDOW is swallowed, so the form
        ' stays minimized, hidden and off the taskbar, whatever tries to show it.
        If m.Msg = globals.WM_SHOWWINDOW AndAlso config.StartHidden Then
            handled = True
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False
        End If

        If Not handled Then
            Try
                MyBase.WndProc(m)
            Catch ex As Exception
                If debugactive Then logger.write("frmMain WndProc error " & ex.Message)
            End Try
        Else
            Me.Visible = False
        End If

    End Sub


    Sub doAutoHost()

        Dim ip As String

        ip = utils.GetPage("ip")
        ' Replies of 5 characters or fewer, including an empty one, are taken as a failed lookup
        ' and nothing is changed.
        If ip.Length > 5 Then
            Try
                ' Each URL is rewritten only if it contains the current host name, and the
                ' matching text box is updated to keep it in step.
                If config.WebCamPage.IndexOf(config.HostName) > -1 Then
                    config.WebCamPage = config.WebCamPage.Replace(config.HostName, ip)
                    Me.tbCURL.Text = config.WebCamPage


                End If
                If config.WebCamPic.IndexOf(config.HostName) > -1 Then
                    config.WebCamPic = config.WebCamPic.Replace(config.HostName, ip)
                    Me.tbPURL.Text = config.WebCamPic

                End If
                If config.RenreNexURL.IndexOf(config.HostName) > -1 Then
                    config.RenreNexURL = config.RenreNexURL.Replace(config.HostName, ip)
                    Me.tbURL.Text = config.RenreNexURL

                End If
                Me.TextBoxHost.Text = ip


            Catch ex As Exception
                utils.WarningServerLog = "AutoHost: Could not determine your public IP number"
            End Try
        End If
    End Sub

    Public Delegate Sub ListedUpdateEventHandler()
    Public Delegate Sub MoveSphereEventHandler(ByVal camnr As Integer, ByVal data As String, ByVal stepsize As Integer)
    Public Delegate Sub StopApplicationEventHandler()
    Public Delegate Sub ThreadEntryEventHandler(ByVal name As String, ByVal mode As String, ByVal data As String, ByVal bytes As Integer)
    Public Delegate Sub UploadOneFrameEventHandler(ByVal ftphost As String, ByVal ftpuser As String, ByVal ftppassword As String, ByVal ftpdir As String, ByVal ftpfile As String, ByVal ftpport As Integer, ByVal picturequality As Integer)
    Public Delegate Sub write_configCallback()

End Class
