' Runs a periodic self-check of the active cameras and the local web server, and handles the
' settings check boxes, URL validation and the camera add, remove and toggle controls of the main
' form. On each timer tick, every active camera's current frame is compared with the last good
' frame. An identical frame or a failed grab restarts the camera, and a second failure in a row
' deactivates it and sends notice emails. The web server is probed with an HTTP request to its
' /SelfTest path on localhost and is recreated when the probe fails. The timer is switched off for
' the duration of a check and switched back on at its end. Camera settings are changed by copying
' a property structure, flipping its active flag, writing it back and setting Reconfigured.
#Region "Imports"

Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.IO
Imports System.IO.Path
Imports System.IO.StreamReader
Imports System.Text.Encoding
Imports System.Math
Imports System.Management
Imports System.Web.HttpUtility
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Drawing2D.WrapMode
Imports System.Web
Imports RenreNex.RenreNex

#End Region


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Per-camera state survives between ticks in the static arrays. previmage holds the last frame
    ''' judged good, and previmageok records whether the previous tick found that camera healthy.
    ''' Both arrays are indexed by the same camnr used for fvcx.
    ''' </summary>
    Private Sub TimerSelfCheck_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerSelfCheck.Elapsed
        Static previmage(10) As System.Drawing.Image
        Static previmageok(10) As Boolean
        ' System.Timers.Timer raises Elapsed on a pool thread, so a slow tick can overlap the next
        ' one; abusy makes an overlapping tick log and return at once.
        Static abusy As Boolean = False
        Dim noimagediff As Boolean = False
        Dim wsok As Boolean = True
        ' camlast ends up True when the current camera looks stalled (grab error or unchanged
        ' frame) and False when it looks alive; it is reset to False for each active camera.
        Dim camlast As Boolean = True
        Dim wsrestart As Boolean = True
        Dim currentimage As System.Drawing.Image = Nothing

        If abusy Then
            If debugactive Then
                logger.write("Timer Main TimerSelfCheck still running?")
            End If
            Exit Sub
        End If
        abusy = True
        ' The timer is disabled while checking because each camera restart may wait up to about 20
        ' seconds, which could exceed the interval.
        manage_selfcheck(False)

        For camnr As Integer = fvcx.GetLowerBound(0) To fvcx.GetUpperBound(0)
            If fvcx(camnr) IsNot Nothing Then
                If fvcx(camnr).cam_property.active Then
                    camlast = False
                    ' The first tick for a camera only stores a baseline frame; no comparison is
                    ' possible yet, so no restart can happen on that tick.
                    If previmage(camnr) Is Nothing Then
                        Try
                            previmageok(camnr) = True
                            previmage(camnr) = fvcx(camnr).getCurrentImage
                        Catch ex As Exception
                            If debugactive Then logger.write("error on grabbing frame " & ex.Message)
                            UpdateServerLog = fvcx(camnr).camName & " SelfCheck grabbed image"
                            previmageok(camnr) = False
                            camlast = True
                        End Try
                    Else
                        Try
                            currentimage = fvcx(camnr).getCurrentImage
                        Catch ex As Exception
                            If debugactive Then logger.write("error on grabbing frame " & ex.Message)
                            UpdateServerLog = fvcx(camnr).camName & " SelfCheck error on image"
                            camlast = True
                        End Try
                        ' Frames are compared only when the grab succeeded. An exception inside
                        ' ImageDifferent counts the camera as alive, so a comparison problem never
                        ' triggers a restart.
                        If Not camlast Then
                            Try
                                camlast = Not ImageDifferent(previmage(camnr), currentimage)
                            Catch ex As Exception
                                camlast = False
                                If debugactive Then logger.write("Timerselfcheck camrestart error " & ex.Message)
                            End Try
                        End If
                        ' A changed frame becomes the new baseline and clears any earlier failure
                        ' mark.
                        If Not camlast Then
                            previmage(camnr) = currentimage
                            If debugactive Then logger.write("SelfTest Cam" & Str(camnr) & " ok")
                            UpdateServerLog = "SelfCheck Cam" & fvcx(camnr).camName & " ok"
                            previmageok(camnr) = True
                        Else
                            Dim motionemail As String = ""

                            ' The branch depends on the previous tick. If the previous tick
                            ' already failed, the camera is emailed about and deactivated for
                            ' good; otherwise it gets one restart. Example: tick 1 gives an
                            ' identical frame, so previmageok becomes False and the camera is
                            ' restarted. If tick 2 is identical again, it is deactivated; if tick
                            ' 2 differs, previmageok returns to True.
                            If previmage(camnr) IsNot Nothing AndAlso Not previmageok(camnr) Then
                                Dim ftp As frmvcx.ftpstruc = fvcx(camnr).ftp_property
                                Dim localsave As frmvcx.localsavestruc = fvcx(camnr).localsave_property

                                If ftp.motion.motionemailonnomotion Then
                                    motionemail = ftp.motion.motionemail
                                    fvcx(camnr).motionemail_send("", ftp.motion, False, "RenreNex: " & fvcx(camnr).camName & " failed", "at " & TimeString & ", SelfCheck noticed a camera failure and stopped it." & vbNewLine & "Previous restart attempt did not succeed...")
                                End If
                                ' The local-save notice goes out only when its address differs
                                ' from the one already mailed for the ftp settings, so the same
                                ' recipient is not notified twice.
                                If localsave.motion.motionemailonnomotion AndAlso Not motionemail = localsave.motion.motionemail Then
                                    fvcx(camnr).motionemail_send("", localsave.motion, False, "RenreNex: " & fvcx(camnr).camName & " failed", "at " & TimeString & ", SelfCheck noticed a camera failure and stopped it." & vbNewLine & "Previous restart attempt did not succeed...")
                                End If
                                WarningServerLog = "SelfCheck Cam " & fvcx(camnr).camName & " still not ok, deactivating"
                                ' cam_property returns a structure copy, so the change takes
                                ' effect only when the modified copy is assigned back through the
                                ' property.
                                Dim struc As frmvcx.camstruc = fvcx(camnr).cam_property
                                struc.active = False
                                fvcx(camnr).cam_property = struc
                            Else
                                previmageok(camnr) = False
                                WarningServerLog = "SelfCheck Cam " & fvcx(camnr).camName & " failed, restarting"
                                Dim struc As frmvcx.camstruc = fvcx(camnr).cam_property
                                struc.active = False
                                fvcx(camnr).cam_property = struc
                                ' The code polls camrunning every 200 ms, up to 50 times, which is
                                ' about 10 seconds. DoEvents keeps window messages flowing while
                                ' it waits.
                                Dim count As Integer = 50
                                Do While fvcx(camnr).cam_property.camrunning AndAlso count > 0
                                    Application.DoEvents()
                                    Thread.Sleep(200)
                                    count -= 1
                                Loop
                                ' The camera is reactivated only if it actually stopped, followed
                                ' by a second wait of up to 10 seconds for it to run. If it never
                                ' stopped, it is left inactive and only a warning is logged. The
                                ' baseline frame is not refreshed here, so the next tick compares
                                ' against the pre-restart image.
                                If Not fvcx(camnr).cam_property.camrunning Then
                                    count = 50
                                    struc.active = True
                                    fvcx(camnr).cam_property = struc
                                    Do While Not fvcx(camnr).cam_property.camrunning AndAlso count > 0
                                        Application.DoEvents()
                                        Thread.Sleep(200)
                                        count -= 1
                                    Loop
                                    UpdateServerLog = "SelfCheck Cam" & fvcx(camnr).camName & " restarted"
                                Else
                                    WarningServerLog = "SelfCheck Cam " & fvcx(camnr).camName & " failed to stop camera"
                                End If
                            End If
                        End If
                    End If

                End If
            End If

        Next camnr


        ' The probe uses a one-second timeout and discards the response body. Any exception, not
        ' only a WebException, marks the server as not ok.
        If serverrunning Then
            If debugactive Then logger.write("SelfTest webserver")
            Try
                Dim WebReq As WebRequest
                Dim WebResp As WebResponse
                Dim WebSR As StreamReader
                Dim URLString As String
                Dim html As String
                ' The probe port comes from the text box, while a restart listens on config.Port,
                ' so the two need to agree for the check to reach the restarted server.
                URLString = "http://localhost:" & Trim(textport.Text) & "/SelfTest"
                WebReq = WebRequest.Create(URLString)
                WebReq.Timeout = 1000
                WebResp = WebReq.GetResponse()
                Try
                    WebSR = New StreamReader(WebResp.GetResponseStream(), System.Text.Encoding.ASCII)
                    html = WebSR.ReadToEnd
                    WebSR.Close()
                Finally
                    WebResp.Close()
                End Try
            Catch wex As WebException
                If debugactive Then logger.write("selftest error 2 " & wex.Message & " " & wex.StackTrace)
                wsok = False
            Catch ex As Exception
                If debugactive Then logger.write("selftest error 2 " & ex.Message & " " & ex.StackTrace)
                wsok = False
            End Try
            If wsok = False Then
                If debugactive Then logger.write("SelfTest webserver restart")
                Try
                    ' Errors while stopping are only logged, so a new listener is always created
                    ' even when the old one could not be stopped cleanly.
                    ws.StopWebServer()

                Catch ex As Exception
                    If debugactive Then logger.write("selftest error 3 on restart " & ex.Message & " " & ex.StackTrace)
                End Try
                ws = Nothing
                Try
                    ws = New AsynchronousSocketListener()
                    If debugactive Then logger.write("SelfTest starting web server")
                    ws.StartListening(config.Port, config.ThreadSleepTime)
                Catch ex As Exception
                    If debugactive Then logger.write("selftest error 4 on restart " & ex.Message & " " & ex.StackTrace)
                End Try
            Else
                UpdateServerLog = "SelfCheck Web Server ok"
            End If
        End If
        ' wsrestart is never changed from True in this method, so the timer is always re-enabled
        ' once the check completes.
        manage_selfcheck(wsrestart)
        abusy = False
    End Sub

    ''' <summary>
    ''' Nothing happens when timerselfcheckinterval is zero or negative. Otherwise a positive
    ''' config.SelfCheckInterval wins over the field, and the field is written back to the config
    ''' when the config value is not positive. The value is in seconds; for example, 30 becomes a
    ''' 30000 ms Interval.
    ''' </summary>
    Public Sub start_TimerSelfCheck()
        If timerselfcheckinterval > 0 Then
            TimerSelfCheck.Enabled = True
            If config.SelfCheckInterval > 0 Then
                timerselfcheckinterval = config.SelfCheckInterval
            Else
                config.SelfCheckInterval = timerselfcheckinterval
            End If
            TimerSelfCheck.Interval = timerselfcheckinterval * 1000
        End If
    End Sub
    ''' <summary>
    ''' Starts or stops the timer only when its Enabled state differs from the request, so repeated
    ''' calls do not restart a running timer.
    ''' </summary>
    Private Sub manage_selfcheck(ByVal start As Boolean)
        If debugactive Then logger.write("SelfCheck " & start.ToString)
        If start Then
            If Not TimerSelfCheck.Enabled Then start_TimerSelfCheck()
        Else
            If TimerSelfCheck.Enabled Then stop_TimerSelfCheck()
        End If
    End Sub
    Public Sub stop_TimerSelfCheck()
        If debugactive Then logger.write("stop selfcheck timer")
        TimerSelfCheck.Enabled = False
    End Sub


    ''' <summary>
    ''' Changes made before startup completes are ignored, which keeps form loading from overwriting
    ''' the stored debug setting.
    ''' </summary>
    Private Sub CheckBoxDebug_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDebug.CheckedChanged
        If started Then
            config.Debug = CheckBoxDebug.Checked
            set_debug()
        End If
    End Sub

    ''' <summary>
    ''' The initdone guard skips events raised while the form fills its controls from the config.
    ''' </summary>
    Private Sub CheckBoxAutoUpdateListed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAutoUpdateListed.CheckedChanged
        If initdone Then
            config.AutoUpdateListed = CheckBoxAutoUpdateListed.Checked
            settingschanged = True
        End If
    End Sub
    ''' <summary>
    ''' Setting CheckBoxListed.Checked inside this handler raises the event again; the static
    ''' listedbusy flag makes those nested calls do nothing.
    ''' </summary>
    Private Sub CheckBoxListed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxListed.CheckedChanged
        Static listedbusy As Boolean
        Dim chkchg As Boolean = CheckBoxListed.Checked
        If initdone Then
            If Not listedbusy Then
                listedbusy = True
                settingschanged = True
                ' Listing requires a description of at least 10 characters, an unprotected server
                ' and a camera name of at least 5 characters. Before startup the user must also
                ' confirm a popup; any refusal unchecks the box.
                If CheckBoxListed.Checked Then
                    If Len(config.WebCamText) < 10 Then
                        myMsgBox("please provide a description" & vbNewLine & "(at lest 10 characters)", MsgBoxStyle.Exclamation, "Description")
                        CheckBoxListed.Checked = False
                    ElseIf config.ServerProtected Then
                        myMsgBox("cannot list a protected server " & vbNewLine & "uncheck 'Protected' in 'Password ", MsgBoxStyle.Exclamation, "Protected Listed refused")
                        CheckBoxListed.Checked = False
                    ElseIf Len(config.WebCamName) < 5 Then
                        myMsgBox("please provide a name for your camera" & vbNewLine & "(at lest 5 characters)", MsgBoxStyle.Exclamation, "Camera Name")
                        CheckBoxListed.Checked = False
                    Else
                        If Not started Then
                            If myMsgBox(listedpopup, MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "get listed on www.camlisting.example") <> MsgBoxResult.Ok Then
                                CheckBoxListed.Checked = False
                            End If
                        End If
                    End If
                End If
                Me.Cursor = Cursors.WaitCursor
                ' The check box state is written into config_property and then both boxes are read
                ' back from it, so they show whatever the property setter actually stored.
                Dim structie As configstruc = config_property
                structie.Listed = CheckBoxListed.Checked
                config_property = structie
                CheckBoxListed.Checked = config_property.Listed
                CheckBoxServer.Checked = config_property.UseServer
                Me.Cursor = Cursors.Default
                listedbusy = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' groupboxRenreNex_modified makes the group's Validating handler run its URL checks only after
    ''' an edit.
    ''' </summary>
    Private Sub tbURL_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbURL.TextChanged
        If initdone Then
            groupboxRenreNex_modified = True
            config.RenreNexURL = tbURL.Text
            settingschanged = True
        End If
    End Sub
    ''' <summary>
    ''' Each of the three URLs is parsed separately, and any parse failure shows a message and
    ''' cancels validation, which keeps focus in the group. A mismatch of ports only warns and does
    ''' not cancel.
    ''' </summary>
    Private Sub GroupBoxRenreNex_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GroupBoxRenreNex.Validating
        If Not abort Then
            If initdone AndAlso groupboxRenreNex_modified Then
                Try
                    Dim mess As String = ""

                    Dim nullport As Uri = New Uri("http://localhost/")
                    Dim url As Uri = nullport
                    Dim curl As Uri = nullport
                    Dim purl As Uri = nullport
                    Try
                        mess = "Server URL"
                        url = New Uri(tbURL.Text)
                    Catch ex As Exception
                        myMsgBox("not a valid URL " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Server URL")
                        e.Cancel = True
                    End Try
                    Try
                        mess = "Cam URL"
                        curl = New Uri(tbCURL.Text)
                    Catch ex As Exception
                        myMsgBox("not a valid URL " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Cam URL")
                        e.Cancel = True
                    End Try
                    Try
                        mess = "Picture URL"
                        purl = New Uri(tbPURL.Text)
                    Catch ex As Exception
                        myMsgBox("not a valid URL " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Picture URL")
                        e.Cancel = True
                    End Try
                    If Not url.Port = curl.Port Or Not url.Port = purl.Port Then
                        myMsgBox("The URLs use  different ports" & vbNewLine & "this might be intentional, but it is unusual", MsgBoxStyle.Exclamation, "Server Port")
                    End If
                Catch ex As Exception
                    myMsgBox("Error on validation, please verify your entries", MsgBoxStyle.Critical, "Form validation failed")
                    If debugactive Then logger.write("GroupBoxRenreNex validation error " & vbNewLine & ex.Message & " " & ex.StackTrace)
                End Try
            End If
        End If
    End Sub



    Private Sub LinkLabelProgramDir_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelProgramDir.LinkClicked
        OpenUrlOrFolder(startpath)
    End Sub

    Private Sub LinkLabelConfigDir_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelConfigDir.LinkClicked
        OpenUrlOrFolder(configdir)
    End Sub

    ''' <summary>
    ''' Removes the selected camera. Its configuration window is closed if open, the camera form is
    ''' halted and closed, and later entries of configured shift down one slot. Example: with
    ''' entries 0 to 3, removing 1 moves 2 to 1 and 3 to 2, then clears slot 3.
    ''' </summary>
    Private Sub ButtonRemoveCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveCam.Click
        Me.Cursor = Cursors.WaitCursor
        ButtonRemoveCam.Enabled = False
        Try
            LrenreNexrunning.BackColor = GroupBoxCamControls.BackColor
            LabelVserverRunning.BackColor = GroupBoxCamControls.BackColor
            Labelptzrunning.BackColor = GroupBoxCamControls.BackColor

            LabelVserverRunning.Visible = True
            Labelptzrunning.Visible = True

            ' When the camera form slot is already empty, nothing is removed, but the device list
            ' is still flagged for a rebuild.
            If fvcx(configured(currentcamnr).fvcxnr) IsNot Nothing Then
                If configured(currentcamnr).configuring AndAlso videoform(configured(currentcamnr).fvcxnr) IsNot Nothing Then
                    Try
                        videoform(configured(currentcamnr).fvcxnr).close()
                        videoform(configured(currentcamnr).fvcxnr).Dispose()
                        videoform(configured(currentcamnr).fvcxnr) = Nothing
                    Catch ex As Exception

                    End Try
                End If
                fvcx(configured(currentcamnr).fvcxnr).halt()
                fvcx(configured(currentcamnr).fvcxnr).Close()
                fvcx(configured(currentcamnr).fvcxnr) = Nothing

                For camnr As Integer = currentcamnr To configured.GetUpperBound(0) - 1
                    configured(camnr) = configured(camnr + 1)
                Next camnr
                configured(configured.GetUpperBound(0)).device = ""
                configured(configured.GetUpperBound(0)).configuring = False
                ' fvcxnr -1 and currentcamnr -1 mark the freed slot and the selection as empty.
                configured(configured.GetUpperBound(0)).fvcxnr = -1
                currentcamnr = -1
                config.configchangedutc = Now.ToUniversalTime()
            End If
            rebuildListViewDevices = True
        Catch ex As Exception
            If debugactive Then logger.write("ButtonRemoveCam Error " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        ' When OnlineCamCounter reports no cameras left, unchecking Listed runs the CheckBoxListed
        ' handler, which stores the unlisted state.
        If config.Listed Then
            Dim unlist As Boolean = True
            unlist = OnlineCamCounter(-1, True) = 0
            If unlist Then
                WarningServerLog = "no more cams active, unlist"
                CheckBoxListed.Checked = False
            End If
        End If
        Me.Cursor = Cursors.Default
        ButtonRemoveCam.Enabled = True
    End Sub

    ''' <summary>
    ''' Only one add-device form exists at a time, held in the static foddform. The method blocks in
    ''' a 50 ms DoEvents loop until that form reports closed or the program aborts, then clears the
    ''' reference.
    ''' </summary>
    Private Sub ButtonAddCam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddCam.Click
        Static foddform As frmAddFvcx
        Try
            ButtonAddCam.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            If foddform Is Nothing Then
                UpdateServerLog = "Searching for devices..."
                ' The button is re-enabled early while free camera slots remain; a second click
                ' finds the form already open, brings it to the front and waits on it as well.
                If ListViewDevices.Items.Count < fvcx.Length - 1 Then
                    ButtonAddCam.Enabled = True
                End If
                foddform = New frmAddFvcx
                foddform.Show()
            End If
            Me.Cursor = Cursors.Default
            foddform.Activate()
            Do While Not foddform.isClosed And Not abort
                Application.DoEvents()
                Thread.Sleep(50)
            Loop
            ListViewDevices.Focus()
            foddform = Nothing

        Catch ex As Exception
            If debugactive Then logger.write("ButtonAddCam Error " & ex.Message & vbNewLine & ex.StackTrace)
            Me.Cursor = Cursors.Default
        End Try
        ButtonAddCam.Enabled = True
    End Sub

    ''' <summary>
    ''' Toggles the selected camera's active flag and sets Reconfigured on its camera form.
    ''' </summary>
    Private Sub LrenreNexrunning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LrenreNexrunning.Click
        Me.Cursor = Cursors.WaitCursor
        If configured(currentcamnr).device > "" Then
            Try
                Dim struc As frmvcx.camstruc = fvcx(configured(currentcamnr).fvcxnr).cam_property
                struc.active = Not struc.active
                fvcx(configured(currentcamnr).fvcxnr).cam_property = struc
                fvcx(configured(currentcamnr).fvcxnr).Reconfigured = True
            Catch ex As Exception
                If debugactive Then logger.write("LrenreNexrunning Error " & ex.Message)
            End Try
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Labelptzrunning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Labelptzrunning.Click
        Me.Cursor = Cursors.WaitCursor
        If currentcamnr >= 0 AndAlso configured(currentcamnr).device > "" Then
            Dim struc As frmvcx.ptzstruc = fvcx(configured(currentcamnr).fvcxnr).ptz_property
            struc.active = Not struc.active
            fvcx(configured(currentcamnr).fvcxnr).ptz_property = struc
            fvcx(configured(currentcamnr).fvcxnr).Reconfigured = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LabelVserverRunning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelVserverRunning.Click
        Me.Cursor = Cursors.WaitCursor
        If currentcamnr >= 0 AndAlso configured(currentcamnr).device > "" Then
            ' The notice is shown, but the video server flag is toggled after it either way.
            If fvcx(configured(currentcamnr).fvcxnr).videosave_property.active Then
                myMsgBox("You can't start the Video Server while Video Save is active", MsgBoxStyle.Information, "Video Server can't start")
            End If
            Dim struc As frmvcx.vserverstruc = fvcx(configured(currentcamnr).fvcxnr).vserver_property
            struc.active = Not struc.active
            fvcx(configured(currentcamnr).fvcxnr).vserver_property = struc
            fvcx(configured(currentcamnr).fvcxnr).Reconfigured = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Errors from opening the live view are caught and logged here; the double-click handler below
    ''' calls the same method without a catch.
    ''' </summary>
    Private Sub PictureBoxPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxPreview.Click
        Try
            liveview_popup()
        Catch ex As Exception
            If debugactive Then logger.write("Error in PictureBoxPreview_Click: " & ex.Message)
        End Try
    End Sub

    Private Sub ListViewDevices_Doubleclick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewDevices.DoubleClick
        liveview_popup()
    End Sub
End Class
