Option Strict On

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Threading

Imports System.Web.Mail
Imports Microsoft.Win32
Imports RenreNex.RenreNex

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region " Configuration "

    Private Sub ButtonDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDevice.Click
        Dim runerror As Boolean = False
        ' ca blocks re-entry while the handler runs, for example when DoEvents is called from the
        ' camera form.
        If ca = False Then
            ca = True
            Try
                Cursor = Cursors.WaitCursor
                If fvcx(configured(currentcamnr).fvcxnr).Visible Then fvcx(configured(currentcamnr).fvcxnr).Visible = False
                configured(currentcamnr).configuring = True
                If Not videoform(configured(currentcamnr).fvcxnr) Is Nothing Then
                    Try
                        videoform(configured(currentcamnr).fvcxnr).Visible = True
                        videoform(configured(currentcamnr).fvcxnr).BringToFront()
                    Catch ex As Exception
                        runerror = True
                    End Try
                Else
                    runerror = True
                End If
                ' runerror means there is no usable camera form: it is Nothing, or showing the
                ' existing one threw. A new form is then built.
                If runerror Then
                    Try
                        videoform(configured(currentcamnr).fvcxnr) = New frmCamForm(configured(currentcamnr).device, configured(currentcamnr).fvcxnr)
                        ' fvcxnr of -1 means the device could not be attached.
                        If videoform(configured(currentcamnr).fvcxnr).fvcxnr > -1 Then
                            videoform(configured(currentcamnr).fvcxnr).Show()
                            Dim screenArea As Rectangle = Screen.PrimaryScreen.WorkingArea
                            ' The form is placed right of the main window when it fits, else left
                            ' of it when there is room, else where Show put it. Example: Left 100,
                            ' Width 400, camera form 640, screen 1280: 1140 < 1280, so it is
                            ' placed at x 500.
                            If Left + Width + videoform(configured(currentcamnr).fvcxnr).Width < screenArea.Width Then
                                videoform(configured(currentcamnr).fvcxnr).Top = Top
                                videoform(configured(currentcamnr).fvcxnr).Left = Left + Width
                            ElseIf Left > videoform(configured(currentcamnr).fvcxnr).Width Then
                                videoform(configured(currentcamnr).fvcxnr).Top = Top
                                videoform(configured(currentcamnr).fvcxnr).Left = Left - videoform(configured(currentcamnr).fvcxnr).Width
                            End If
                            videoform(configured(currentcamnr).fvcxnr).BringToFront()
                        Else
                            utils.myMsgBox("failed to attach video device", MsgBoxStyle.Critical, "Config Error")
                        End If
                    Catch ex As Exception
                        If debugactive Then logger.write("error in buttondevice_click: " & ex.Message & vbCrLf & ex.StackTrace)
                        ' configuring is reset only when building the form fails.
                        configured(currentcamnr).configuring = False
                    End Try
                End If
                Cursor = Cursors.Default

            Catch ex As Exception
                If debugactive Then logger.write("ButtonDevice_Click error " & ex.Message)
            End Try
            ca = False
        End If
    End Sub


    Private Sub CheckBoxAudio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAudio.CheckedChanged
        ' Setting Checked from code, as set_read_values does, also raises this event. The started
        ' check keeps that from being recorded as a user change.
        If started Then
            config.AudioFeedback = CheckBoxAudio.Checked
            settingschanged = True
        End If
    End Sub

    Private Sub CheckBoxStartMinimized_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxStartMinimized.CheckedChanged
        If started Then
            config.StartMinimized = CheckBoxStartMinimized.Checked
            settingschanged = True
        End If
    End Sub

    Public Sub CheckBoxChat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxChat.CheckedChanged
        settingschanged = True
        ' This handler has no started check. Loading a config with chat enabled creates a frmChat
        ' here, but it is shown only once initdone is set.
        If CheckBoxChat.Checked Then
            chat = New frmChat
            If initdone Then
                chat.Show()
                chat.BringToFront()
                chat.shift()
                config.ChatEnabled = True
            End If
        Else
            ' Close is skipped when the chat form has set abort.
            If Not chat Is Nothing AndAlso chat.abort = False Then
                chat.Close()
            End If
            config.ChatEnabled = False
            chat = Nothing
        End If
        PictureBoxChat.Visible = CheckBoxChat.Checked
    End Sub

    Private Sub ButtonSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSecurity.Click
        If cb = False Then
            cb = True
            ' A new security form is created on every click.
            securityform = New frmSecurity
            securityform.Show()
            securityform.BringToFront()
            cb = False
        End If
    End Sub
#End Region

    Private Sub Labellicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Labellicense.Click
        Dim vcxver As String = ""
        ' If the VideoCapX version cannot be read, the version line stays empty.
        Try
            vcxver = "VideoCapX " & vcxversion
        Catch ex As Exception
        End Try
        utils.myMsgBox(Projectinfo & vbCrLf & "Release: 2007-02-27" & vbCrLf & vcxver, MsgBoxStyle.Information, "Version Information")
    End Sub


    Private Sub CheckBoxPublicScreen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPublicScreen.CheckedChanged
        settingschanged = True
        config.PublicScreen = CheckBoxPublicScreen.Checked
    End Sub

    Private Sub TabControl_HelpEventHandler(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles TabControl.HelpRequested
        ' The help topic comes from the tab caption, e.g. "Proxies" gives "proxies.html".
        Dim hlpfile As String = TabControl.SelectedTab.Text.ToLower & ".html"
        HelpProvider1.SetHelpKeyword(TabControl, hlpfile)
        HelpProvider1.SetHelpNavigator(TabControl, System.Windows.Forms.HelpNavigator.Topic)
    End Sub

    Private Sub CheckBoxLogfile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLogfile.CheckedChanged
        If started Then
            settingschanged = True
            config.LogFileActive = CheckBoxLogfile.Checked
        End If
    End Sub

    Private Sub CheckBoxRunOnStartUp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRunOnStartUp.CheckedChanged
        utils.runonstartup(CheckBoxRunOnStartUp.Checked)
    End Sub

#Region " Proxies "
    Private Sub NumCheck_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textport.KeyPress, textportexternal.KeyPress
        ' Lets through control keys such as Backspace, digits and the dot character only.
        If Char.IsControl(e.KeyChar) = False And Char.IsDigit(e.KeyChar) = False And CStr(e.KeyChar) <> dot Then
            Beep()
            e.Handled = True
        End If
    End Sub

    Private Sub TextBoxProxyURL_validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxProxyURL.Validating
        Try
            ' Uri throws for relative or malformed text. Cancel keeps focus in the box until the
            ' URL parses.
            Dim surl As New Uri(TextBoxProxyURL.Text)
        Catch tException As Exception
            utils.myMsgBox(tException.Message, MsgBoxStyle.Critical, "Proxy URL")
            e.Cancel = True
        End Try
    End Sub

    Private Sub ListBoxProxies_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxProxies.SelectedIndexChanged
        Dim idx As Integer
        Try
            ' SelectedIndex is -1 when the selection is cleared. The array access then throws, and
            ' the catch disables editing.
            idx = ListBoxProxies.SelectedIndex
            ProxyNumber.Text = Trim(Str(idx + 1))
            TextBoxProxyName.Text = CurrentProxies(idx).name
            TextBoxProxyAddress.Text = CurrentProxies(idx).address
            TextBoxProxyURL.Text = CurrentProxies(idx).URL
            GroupBoxProxyEdit.Enabled = True
        Catch
            GroupBoxProxyEdit.Enabled = False
        End Try
    End Sub

    Private Sub ButtonProxyNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProxyNew.Click
        GroupBoxProxyEdit.Enabled = True
        ProxyNumber.Text = "new"
    End Sub

    Private Sub ButtonProxyDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProxyDelete.Click
        If utils.myMsgBox("delete this proxy", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Proxies") = MsgBoxResult.Ok Then
            Dim idx As Integer
            Dim i As Integer
            Try
                idx = ListBoxProxies.SelectedIndex
                ' Shifts every later entry down one slot and blanks the slot it came from, so the
                ' array keeps its size and the last slot ends empty. Example: deleting B from
                ' A,B,C leaves A,C,"".
                For i = idx To UBound(CurrentProxies) - 1
                    Try
                        CurrentProxies(i).name = CurrentProxies(i + 1).name
                        CurrentProxies(i).address = CurrentProxies(i + 1).address
                        CurrentProxies(i).URL = CurrentProxies(i + 1).URL
                    Catch ex As Exception
                        If debugactive Then logger.write("delete command prepare exception " & ex.Message & " " & ex.StackTrace)
                    End Try
                    CurrentProxies(i + 1).name = ""
                    CurrentProxies(i + 1).address = ""
                    CurrentProxies(i + 1).URL = ""
                Next
                ListBoxProxies.Items.RemoveAt(ListBoxProxies.SelectedIndex)
                settingschanged = True

            Catch ex As Exception
                If debugactive Then logger.write("delete proxy exception " & ex.Message & " " & ex.StackTrace)
            End Try
        End If
    End Sub

    Private Sub ButtonProxySave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProxySave.Click
        Dim idx As Integer = 0
        Dim ok As Boolean = True
        If TextBoxProxyName.Text = "" Or TextBoxProxyAddress.Text = "" Or TextBoxProxyURL.Text = "" Then
            utils.myMsgBox("Enter Name, Address and URL before saving", MsgBoxStyle.Exclamation, "More information required")
        Else
            For idx = LBound(CurrentProxies) To UBound(CurrentProxies)
                ' The entry at the number being edited is skipped, so saving a proxy under its own
                ' name is not a duplicate.
                If TextBoxProxyName.Text = CurrentProxies(idx).name And Trim(Str(idx + 1)) <> ProxyNumber.Text Then
                    utils.myMsgBox("Proxy name  " & TextBoxProxyName.Text & " already defined", MsgBoxStyle.Exclamation, "Data Directory")
                    ' Moving idx to the upper bound makes Next leave the loop after the first
                    ' duplicate, so only one message is shown.
                    idx = UBound(CurrentProxies)
                    ok = False
                End If
            Next
            If ok Then
                Try
                    If ProxyNumber.Text <> "new" Then
                        ' ProxyNumber holds the 1-based position shown in the list, or "new".
                        idx = CInt(Val(ProxyNumber.Text)) - 1
                    Else
                        ' A new proxy goes after the last listed one. A blank item is added so the
                        ' RemoveAt/Insert below works the same for new and existing entries.
                        idx = ListBoxProxies.Items.Count
                        ListBoxProxies.Items.Add("")
                    End If
                    CurrentProxies(idx).name = TextBoxProxyName.Text
                    CurrentProxies(idx).address = TextBoxProxyAddress.Text
                    CurrentProxies(idx).URL = TextBoxProxyURL.Text
                    ListBoxProxies.Items.RemoveAt(idx)
                    ListBoxProxies.Items.Insert(idx, CurrentProxies(idx).name)
                    ListBoxProxies.SelectedIndex = idx
                Catch ex As Exception
                End Try
            End If
            settingschanged = True
        End If
    End Sub

    Private Sub ButtonProxyTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProxyTest.Click
        OpenUrlOrFolder(TextBoxProxyURL.Text)
    End Sub
#End Region

    Public Sub write_config()
        ' Saving may be requested from another thread. The work is re-run on the UI thread, which
        ' owns the controls and the arrays.
        If InvokeRequired Then
            If debugactive Then logger.write("write_config: invoke required")
            Dim d As New write_configCallback(AddressOf write_config)
            Invoke(d, New Object() {})
        Else
            If debugactive Then logger.write("write_config")

            Dim idx As Integer
            Dim i As Integer = 0

            For idx = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                ' Comparing with "" counts only non-empty names; VB treats Nothing as "".
                If configured(idx).device > "" Then i = i + 1
            Next

            ' Array sized to the count from the pass above, e.g. 3 devices give ReDim(2), which is
            ' 3 slots. With no devices it still keeps one empty slot at index 0.
            ReDim config.WebCamDevices(Math.Max(0, i - 1))
            i = 0
            For idx = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                If configured(idx).device > "" Then
                    Try
                        config.WebCamDevices(i) = fvcx(idx).cam_property.camdevice
                        i = i + 1
                    Catch ex As Exception
                        If debugactive Then logger.write("Error on saving WebCamDevices " & ex.Message)
                    End Try
                End If
            Next

            i = 0
            For idx = LBound(CurrentCommands) To UBound(CurrentCommands)
                If CurrentCommands(idx).name > "" Then
                    i = i + 1
                End If
            Next

            ReDim config.Commands(Math.Max(0, i - 1))
            i = 0
            For idx = LBound(CurrentCommands) To UBound(CurrentCommands)
                Try
                    If CurrentCommands(idx).command > "" Then
                        ' Each entry is stored as single-quoted fields joined by commas, e.g.
                        ' 'name','address','command','parameter','show'.
                        config.Commands(i) = "'" & CurrentCommands(idx).name & "','" & CurrentCommands(idx).address & "','" & CurrentCommands(idx).command & "','" & CurrentCommands(idx).parameter & "','" & CurrentCommands(idx).show & "'"
                        i = i + 1
                    End If
                Catch ex As Exception
                    If debugactive Then logger.write("write_command error " & CurrentCommands(idx).command & " " & ex.Message)
                End Try
            Next

            i = 0
            For idx = LBound(CurrentProxies) To UBound(CurrentProxies)
                If CurrentProxies(idx).name > "" Then
                    i = i + 1
                End If
            Next

            ReDim config.Proxies(Math.Max(0, i - 1))
            i = 0
            For idx = LBound(CurrentProxies) To UBound(CurrentProxies)
                Try
                    If CurrentProxies(idx).URL > "" Then
                        ' Same quoted format with three fields: 'name','address','url'.
                        config.Proxies(i) = "'" & CurrentProxies(idx).name & "','" & CurrentProxies(idx).address & "','" & CurrentProxies(idx).URL & "'"
                        i = i + 1
                    End If
                Catch ex As Exception
                    If debugactive Then logger.write("write_proxy error " & CurrentProxies(idx).name & " " & ex.Message)
                End Try
            Next

            utils.SaveConfig(config, utils.configdir() & "/config.xml", True)
            ' Cleared only after SaveConfig returns, so a save that throws leaves the changes
            ' flagged.
            settingschanged = False
        End If
    End Sub

    Public Sub set_read_values()
        Dim idx As Integer
        Try
            ' Changing into DataDir and reading CurrentDirectory stores DataDir as a full path. A
            ' missing directory only sets a warning and keeps the old value.
            ChDir(config.DataDir)
            config.DataDir = System.Environment.CurrentDirectory()

        Catch ex As Exception
            utils.WarningServerLog = "Data Directory" & config.DataDir & " not found. Fix in " & utils.configdir() & "/config.xml or delete this file"
            Beep()
        End Try
        ' Restores the working directory whether or not DataDir existed.
        ChDir(startpath)

        textport.Text = Trim(Str(config.Port))
        textportexternal.Text = Trim(Str(config.ExternalPort))
        TextBoxHost.Text = config.HostName

        tbCURL.Text = config.WebCamPage
        tbPURL.Text = config.WebCamPic
        tbURL.Text = config.RenreNexURL

        TextBoxText.Text = config.WebCamText
        TextBoxDir.Text = config.DataDir
        TextBoxName.Text = config.WebCamName

        CheckBoxDebug.Checked = config.Debug
        If config.StartMinimized Then WindowState = FormWindowState.Minimized
        If config.ServerProtected Then PictureBoxKeys.Visible = True

        CommandList.Items.Clear()
        For idx = LBound(CurrentCommands) To UBound(CurrentCommands)
            If CurrentCommands(idx).name IsNot Nothing Then
                CommandList.Items.Add(CurrentCommands(idx).name)
            End If
        Next
        ListBoxProxies.Items.Clear()
        For idx = LBound(CurrentProxies) To UBound(CurrentProxies)
            If CurrentProxies(idx).name IsNot Nothing Then
                ListBoxProxies.Items.Add(CurrentProxies(idx).name)
            End If
        Next

        If config.ShowOrigin Then
            CheckBoxOrigin.Checked = True
            CountryLookupControl1.Visible = True
        Else
            CountryLookupControl1.Visible = False
            CheckBoxOrigin.Checked = False
        End If

        Try
            ' A port that does not convert to Int32 falls back to 8080.
            Dim port As Integer = Convert.ToInt32(config.Port)
            textport.Text = Trim(Str(config.Port))

        Catch ex As Exception
            textport.Text = "8080"
        End Try

        CheckBoxAudio.Checked = config.AudioFeedback
        CheckBoxChat.Checked = config.ChatEnabled
        CheckBoxPublicScreen.Checked = config.PublicScreen
        CheckBoxRunOnStartUp.Checked = utils.check_runonstartup()
        CheckBoxStartMinimized.Checked = config.StartMinimized
        CheckBoxTray.Checked = config.MinimizeToTray
        CheckBoxListed.Checked = config.Listed
        CheckBoxAutoUpdateListed.Checked = config.AutoUpdateListed
        TextBoxLogFile.Text = config.LogFile
        CheckBoxLogfile.Checked = config.LogFileActive
        If debugactive Then logger.write("set_read_values completed")
    End Sub

    Public Sub start_cams()
        Dim idx As Integer
        For idx = configured.GetLowerBound(0) To configured.GetUpperBound(0)
            If configured(idx).device > "" Then
                utils.Activity = "Configure " & configured(idx).device
                If debugactive Then logger.write("Configure " & configured(idx).device & " as " & Str(configured(idx).fvcxnr))
                fvcx(configured(idx).fvcxnr) = New frmvcx
                If Not fvcx(idx).setDevice(configured(idx).device, configured(idx).fvcxnr, idx) Then
                    If debugactive Then logger.write("Form Main start_cams Error setting device " & configured(idx).device)
                End If
                utils.CurrentCamConfiguring = fvcx(idx).camName()
                If fvcx(idx).cam_property.active Then
                    utils.Activity = "Starting"
                    Dim cnt As Integer = 200
                    ' Waits at most 200 × 50 ms = 10 s for the camera to report running. DoEvents
                    ' keeps the window painting and handling input meanwhile. On timeout the loop
                    ' moves on to the next device without an error.
                    While cnt > 0 And Not fvcx(idx).cam_property.camrunning
                        Application.DoEvents()
                        Thread.Sleep(50)
                        cnt = cnt - 1
                    End While
                End If
            End If
        Next
        utils.CurrentCamConfiguring = ""
    End Sub

End Class
