' Handles the main form's camera list, the web server settings tab, the custom command editor and
' a few option tabs. Text and check box handlers copy control values into the shared config value
' and raise settingschanged (some also groupboxRenreNex_modified), while the save buttons persist
' everything through write_config. Most TextChanged handlers return until initdone is set, so
' filling the controls at startup does not count as a change. The command editor keeps
' CurrentCommands and the CommandList items index-aligned, with CommandNumber holding the
' one-based position or the marker "new". Camera handlers map a list row to a configured slot and,
' through its fvcxnr, to the fvcx form that shows its video.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Net.Sockets
Imports System.Web
Imports Microsoft.Win32
Imports Utilities.Services
Imports System.Runtime.InteropServices
Imports System.ComponentModel.LicenseManager
Imports Capture
Imports ZensariaLib
Imports RenreNex.RenreNex

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Configure camera settings "
    ''' <summary>
    ''' Toggles the live view window of the selected camera. The selected row gives a device name,
    ''' and the first configured slot from 0 to 10 with that device is then used; that slot, not the
    ''' row index, drives all later steps.
    ''' </summary>
    Public Sub liveview_popup()
        Dim i As Integer

        Dim mysel As ListView.SelectedIndexCollection = Me.ListViewDevices.SelectedIndices
        Dim mycam As String
        Dim myitem As String
        ' The item's text is the window title.
        myitem = ListViewDevices.SelectedItems(0).Text
        i = mysel(0)
        mycam = configured(i).device
        ' Reset so that a device with no matching slot leaves i negative and the next check exits.
        i = -1
        For j As Integer = 0 To 10
            If configured(j).device = mycam Then
                i = j
                Exit For
            End If
        Next

        If i < 0 Then Exit Sub
        ' Val reads the leading number of the framerate text, so "0.5" gives 0.5 and is refused,
        ' and text with no leading number gives 0 and is refused as well.
        If Val(fvcx(configured(i).fvcxnr).cam_property.framerates) < 1 Then
            myMsgBox("Live View only available for framerates >= 1", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, fvcx(configured(i).fvcxnr).camName & " Live View")
            Exit Sub
        End If
        ' While the config form is open the refusal goes to WarningServerLog instead of a message
        ' box.
        If configured(i).configuring Then
            WarningServerLog = fvcx(configured(i).fvcxnr).camName & " Live View not available while Config Form is open"
            Exit Sub
        End If
        Try
            ' A second call hides the visible window, which makes this method a toggle; the hidden
            ' form is kept and is shown again on the next call.
            If fvcx(configured(i).fvcxnr).Visible Then
                fvcx(configured(i).fvcxnr).Visible = False
                Exit Sub
            End If
            ' Inactive cameras are passed over without a message.
            If fvcx(configured(i).fvcxnr).cam_property.active Then
                Dim workArea As Rectangle = Screen.PrimaryScreen.WorkingArea
                Dim suggestedLeft As Integer

                ' Places the window right of the main form. Example: Left 100, Width 600,
                ' VideoWidth 640, work area 1280 gives 700; 700 + 640 exceeds 1280, but Left 100
                ' is not above 640, so it stays at 700.
                suggestedLeft = Me.Left + Me.Width
                If suggestedLeft + fvcx(configured(i).fvcxnr).vcx.VideoWidth > workArea.Width Then
                    If Me.Left > fvcx(configured(i).fvcxnr).vcx.VideoWidth Then
                        suggestedLeft = Me.Left - fvcx(configured(i).fvcxnr).vcx.VideoWidth
                    End If
                End If
                fvcx(configured(i).fvcxnr).Top = Me.Top
                fvcx(configured(i).fvcxnr).Left = suggestedLeft
                fvcx(configured(i).fvcxnr).Width = fvcx(configured(i).fvcxnr).vcx.VideoWidth
                ' The extra 16 pixels of height leave room for the tool window caption above the
                ' video.
                fvcx(configured(i).fvcxnr).Height = fvcx(configured(i).fvcxnr).vcx.VideoHeight + 16
                fvcx(configured(i).fvcxnr).FormBorderStyle = FormBorderStyle.SizableToolWindow
                fvcx(configured(i).fvcxnr).vcx.Dock = DockStyle.Fill
                fvcx(configured(i).fvcxnr).ControlBox = True

                ' The video control is docked to fill, so it takes the whole client area of its
                ' form.
                fvcx(configured(i).fvcxnr).Controls.Add(fvcx(configured(i).fvcxnr).vcx)
                fvcx(configured(i).fvcxnr).Text = myitem
                fvcx(configured(i).fvcxnr).Show()
            End If
        Catch ex As Exception
            ' Errors are written only when debugactive is set.
            If debugactive Then logger.write("ListViewDevices_Doubleclick error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Records the selected camera's slot in currentcamnr, using the same device lookup as
    ''' liveview_popup, and enables the remove button and status group to match.
    ''' </summary>
    Private Sub ListViewDevices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewDevices.SelectedIndexChanged
        Dim mysel As ListView.SelectedIndexCollection = Me.ListViewDevices.SelectedIndices
        Dim i As Integer
        Dim mycam As String
        Try
            i = mysel.Item(0)
            mycam = configured(i).device
            ' Cleared first so that a device with no slot disables the status group and remove
            ' button.
            currentcamnr = -1
            For j As Integer = 0 To 10
                If configured(j).device = mycam Then
                    currentcamnr = j
                    Exit For
                End If
            Next
            If currentcamnr > -1 Then
                Me.ButtonRemoveCam.Enabled = True
                Me.GroupBoxFvcxStatus.Enabled = True
                manage_display()
            Else
                Me.GroupBoxFvcxStatus.Enabled = False
                Me.ButtonRemoveCam.Enabled = False
            End If
            ' A camera whose config form is open cannot be removed; Exit Try skips the Else
            ' branch.
            If configured(i).configuring Then
                Me.ButtonRemoveCam.Enabled = False
                Exit Try
            Else
                Me.ButtonRemoveCam.Enabled = True
            End If
        Catch ex As Exception
            If debugactive Then logger.write("Error in ListViewDevices_SelectedChanged: " & ex.Message)
        End Try

        ' Runs after the Try, so the status group is enabled whenever currentcamnr holds a slot,
        ' even if a step inside the Try threw.
        If currentcamnr > -1 Then
            Me.GroupBoxFvcxStatus.Enabled = True
        End If
    End Sub
#End Region

#Region " Web Page Tab Handlers "
    ''' <summary>
    ''' Accepts a web server port only when it is positive and not already open on this machine.
    ''' Setting the text back to "8080" raises this handler again, so the fallback goes through the
    ''' same checks. Example: "abc" gives Val 0, shows the message, and the reset to 8080 is then
    ''' checked and stored.
    ''' </summary>
    Private Sub textport_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textport.TextChanged
        If Not initdone Then Return
        If Val(textport.Text) > 0 Then
            If systeminfo.GetPortStatus(myCint(textport.Text, 8080)) Then
                myMsgBox("Port " & textport.Text & " is in use already", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Web Server Port")
                textport.Text = "8080"
            Else
                config.Port = myCint(textport.Text, 8080)
                groupboxRenreNex_modified = True
                settingschanged = True
            End If
        Else
            myMsgBox("Port for web server must be > 0", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Web Server Port")
            textport.Text = "8080"
        End If
    End Sub
    ''' <summary>
    ''' Only positivity is checked here; unlike the local port there is no in-use test. myCint falls
    ''' back to 8080.
    ''' </summary>
    Private Sub textportexternal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textportexternal.TextChanged
        If Not initdone Then Return
        If Val(textportexternal.Text) > 0 Then
            config.ExternalPort = myCint(textportexternal.Text, 8080)
            groupboxRenreNex_modified = True
            settingschanged = True
        Else
            myMsgBox("Port for web server must be > 0", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Web Server Port")
            textportexternal.Text = "8080"
        End If
    End Sub
    Private Sub TextBoxName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxName.TextChanged
        If Not initdone Then Return
        config.WebCamName = TextBoxName.Text
        settingschanged = True
    End Sub
    Private Sub TextBoxText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxText.TextChanged
        If Not initdone Then Return
        settingschanged = True
        config.WebCamText = TextBoxText.Text
    End Sub
    ''' <summary>
    ''' One handler serves all four save buttons.
    ''' </summary>
    Private Sub SaveConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveProxy.Click, ButtonSaveMain.Click, ButtonSaveCommandPage.Click, ButtonSaveServer.Click
        write_config()
    End Sub
    ''' <summary>
    ''' The dialog result is not checked; a cancelled dialog leaves FileName empty, so nothing is
    ''' written.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveMessages.Click
        Dim fd As New System.Windows.Forms.SaveFileDialog
        fd.Filter = "Text files|*.txt"
        fd.Title = "Save messages to file"
        fd.ShowDialog()
        If debugactive Then logger.write("save server messages: " & fd.FileName)
        If fd.FileName > "" Then ServerLog.SaveFile(fd.FileName, RichTextBoxStreamType.PlainText)
    End Sub
    Private Sub tbCURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCURL.TextChanged
        If Not initdone Then Return
        groupboxRenreNex_modified = True
        config.WebCamPage = tbCURL.Text
        settingschanged = True
    End Sub
    Private Sub tbPURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPURL.TextChanged
        If Not initdone Then Return
        groupboxRenreNex_modified = True
        config.WebCamPic = tbPURL.Text
        settingschanged = True
    End Sub
    Private Sub TextBoxDir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDir.TextChanged
        If Not initdone Then Return
        settingschanged = True
        config.DataDir = TextBoxDir.Text
    End Sub
    ''' <summary>
    ''' Keeps focus in the data directory box until it names an existing folder; e.Cancel stops the
    ''' focus change. The abort flag skips the check entirely.
    ''' </summary>
    Private Sub TextBoxDir_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxDir.Validating
        If abort Then Return
        Dim dir As String = TextBoxDir.Text
        Try
            Dim di As New DirectoryInfo(dir)
            If Not di.Exists Then
                myMsgBox("Directory " & dir & " does not exist", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Data Directory")
                e.Cancel = True
            End If
        Catch exn As ArgumentNullException
            e.Cancel = True
            myMsgBox("Please provide a directory", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Data Directory")
        Catch exn As DirectoryNotFoundException
            e.Cancel = True
            myMsgBox("Could not find directory " & TextBoxDir.Text, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Data Directory")
        Catch
            e.Cancel = True
            myMsgBox(TextBoxDir.Text & " is not a valid directory", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Data Directory")
        End Try
    End Sub
    Private Sub ButtonTestServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTestServer.Click
        Try
            ' Failures opening the URL are ignored.
            OpenUrlOrFolder(config.RenreNexURL)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub ButtonTestPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTestPicture.Click
        OpenUrlOrFolder(config.WebCamPic)
    End Sub
    Private Sub ButtonTestCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTestCam.Click
        OpenUrlOrFolder(config.WebCamPage)
    End Sub
    Private Sub TextBoxHost_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxHost.TextChanged
        If Not initdone Then Return
        config.HostName = TextBoxHost.Text
        settingschanged = True
    End Sub
    Private Sub ButtonDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDefaults.Click
        Dim x As String = "http://" & TextBoxHost.Text & ":" & textportexternal.Text
        config.WebCamPage = x & "/index.html"
        tbCURL.Text = config.WebCamPage
        config.WebCamPic = x & "/current.jpg"
        tbPURL.Text = config.WebCamPic
        config.RenreNexURL = x
        tbURL.Text = config.RenreNexURL
        settingschanged = True
    End Sub
    ''' <summary>
    ''' Replaces the current host text inside each of the three URLs with the address from
    ''' GetPage("ip"). A result of 5 characters or fewer is ignored without a message.
    ''' </summary>
    Private Sub ButtonAutohost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAutohost.Click
        Dim result As String = GetPage("ip")
        If result.Length > 5 Then
            Try
                ' The replacements use the old host text, so they must come before the host box is
                ' overwritten below. An empty host box makes Replace throw, which shows the
                ' failure message.
                If config.WebCamPage.IndexOf(TextBoxHost.Text) > -1 Then
                    config.WebCamPage = config.WebCamPage.Replace(TextBoxHost.Text, result)
                    tbCURL.Text = config.WebCamPage
                End If
                If config.WebCamPic.IndexOf(TextBoxHost.Text) > -1 Then
                    config.WebCamPic = config.WebCamPic.Replace(TextBoxHost.Text, result)
                    tbPURL.Text = config.WebCamPic
                End If
                If config.RenreNexURL.IndexOf(TextBoxHost.Text) > -1 Then
                    config.RenreNexURL = config.RenreNexURL.Replace(TextBoxHost.Text, result)
                    tbURL.Text = config.RenreNexURL
                End If
                ' Setting the host box raises TextBoxHost_TextChanged, which stores the new value
                ' in config.HostName.
                TextBoxHost.Text = result
                settingschanged = True
            Catch
                myMsgBox("Could not determine your public IP number", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Sphere Autohost")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' A cancelled or empty choice keeps the current text, but config.DataDir is written either
    ''' way.
    ''' </summary>
    Private Sub ButtonDataDirBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDataDirBrowse.Click
        Dim dir As String = GetPath(TextBoxDir.Text, "Select the root folder for the web server")
        If dir > "" Then
            TextBoxDir.Text = dir
        End If
        config.DataDir = TextBoxDir.Text
        settingschanged = True
    End Sub
#End Region

#Region " Commands Tab Handlers "
    Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
        GroupCommandEdit.Enabled = True
        ' "new" tells ButtonSaveCommand_Click to append rather than overwrite.
        CommandNumber.Text = "new"
    End Sub
    ''' <summary>
    ''' Saves the edited command either to its existing slot or to the next free one.
    ''' CurrentCommands and the CommandList items share indices, so the item count is the next free
    ''' slot.
    ''' </summary>
    Private Sub ButtonSaveCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveCommand.Click
        Dim i As Integer = 0
        Dim go As Boolean = True
        If TextBoxCommandName.Text = "" Or TextBoxCommandAddress.Text = "" Or TextBoxCommand.Text = "" Then
            myMsgBox("Enter Name, Address and Command before saving", MsgBoxStyle.Exclamation, "More information required")
            Return
        End If
        ' Rejects a name already used by a different slot. Str gives a leading space for positive
        ' numbers, so Trim(Str(1 + 1)) turns " 2" into "2" to compare with CommandNumber.
        For i = LBound(CurrentCommands) To UBound(CurrentCommands)
            If TextBoxCommandName.Text = CurrentCommands(i).name And Trim(Str(i + 1)) <> CommandNumber.Text Then
                myMsgBox("Command name  " & TextBoxCommandName.Text & " already defined", MsgBoxStyle.Exclamation, "Data Directory")
                ' Moving the loop variable to the upper bound ends the loop after this pass.
                i = UBound(CurrentCommands)
                go = False
            End If
        Next
        If go Then
            Try ' populate fields
                If CommandNumber.Text <> "new" Then
                    ' CommandNumber is one-based; "2" selects slot 1.
                    i = CInt(Val(CommandNumber.Text)) - 1
                Else
                    ' With three commands the new one goes to slot 3; an index past the array's
                    ' upper bound means the array is full.
                    i = CommandList.Items.Count
                    If i > UBound(CurrentCommands) Then
                        myMsgBox("No room for more commands", MsgBoxStyle.Exclamation, "Commands")
                        Return
                    End If
                    ' A placeholder item so that the RemoveAt and Insert below work the same for
                    ' new and existing commands.
                    CommandList.Items.Add("")
                End If
                CurrentCommands(i).name = TextBoxCommandName.Text
                CurrentCommands(i).address = TextBoxCommandAddress.Text
                CurrentCommands(i).command = TextBoxCommand.Text
                CurrentCommands(i).parameter = TextBoxParameter.Text
                ' If no option is checked, show keeps its previous value.
                If rbCommandReturn.Checked Then
                    CurrentCommands(i).show = "None"
                ElseIf rbCommandText.Checked Then
                    CurrentCommands(i).show = "Text"
                ElseIf rbCommandHtml.Checked Then
                    CurrentCommands(i).show = "Html"
                End If
                CommandList.Items.RemoveAt(i)
                CommandList.Items.Insert(i, CurrentCommands(i).name)
                ' Selecting the item raises CommandList_SelectedIndexChanged, which reloads the
                ' edit fields from the array.
                CommandList.SelectedIndex = i
            Catch
            End Try
        End If
        ' Set even when the name was rejected as a duplicate.
        settingschanged = True
    End Sub
    ''' <summary>
    ''' With the no-output option the command is launched through Shell without waiting, and
    ''' "passed" only means it started; otherwise command_results runs it and its output is shown.
    ''' </summary>
    Private Sub ButtonCommandTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCommandTest.Click
        Dim ok As Boolean = False
        Try
            If TextBoxCommand.Text = "" Then Exit Sub
            If Not rbCommandReturn.Checked Then
                Dim v As String
                v = command_results(TextBoxCommand.Text, TextBoxParameter.Text)
                myMsgBox(v, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Command Output")
            Else
                Try
                    ' The command and the parameter are joined with one space.
                    Shell(TextBoxCommand.Text & " " & TextBoxParameter.Text, AppWinStyle.NormalNoFocus)
                    ok = True
                Catch ex As Exception
                    myMsgBox("Test failed" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Command Test")
                End Try
                If ok Then myMsgBox("Test passed", MsgBoxStyle.Information, "Command Test")
            End If
        Catch ex As Exception
            myMsgBox("Test failed" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Command Test")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the selected command into the edit fields. When the selection is cleared SelectedIndex
    ''' is -1, indexing the array throws, and the catch disables the editor.
    ''' </summary>
    Private Sub CommandList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandList.SelectedIndexChanged
        ' populate fields
        Try
            Dim i As Integer = CommandList.SelectedIndex
            CommandNumber.Text = Trim(Str(i + 1))
            TextBoxCommandName.Text = CurrentCommands(i).name
            TextBoxCommandAddress.Text = CurrentCommands(i).address
            TextBoxCommand.Text = CurrentCommands(i).command
            TextBoxParameter.Text = CurrentCommands(i).parameter
            ' A show value other than the three known ones leaves the option buttons as they were.
            If CurrentCommands(i).show = "None" Then rbCommandReturn.Checked = True
            If CurrentCommands(i).show = "Text" Then rbCommandText.Checked = True
            If CurrentCommands(i).show = "Html" Then rbCommandHtml.Checked = True
            GroupCommandEdit.Enabled = True
        Catch
            GroupCommandEdit.Enabled = False
        End Try
    End Sub
    Private Sub ButtonCommandDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCommandDelete.Click
        ' A result of 1 is MsgBoxResult.Ok; anything else cancels.
        If myMsgBox("delete this command", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Commands") <> 1 Then
            Exit Sub
        End If
        Try
            Dim i, j As Integer
            j = CommandList.SelectedIndex
            ' Shifts every later command down one slot and blanks the slot it came from, so the
            ' last slot ends empty. Example: upper bound 9, deleting index 2 copies slots 3 to 9
            ' into 2 to 8 and clears slot 9.
            For i = j To UBound(CurrentCommands) - 1
                Try
                    CurrentCommands(i).name = CurrentCommands(i + 1).name
                    CurrentCommands(i).address = CurrentCommands(i + 1).address
                    CurrentCommands(i).command = CurrentCommands(i + 1).command
                    CurrentCommands(i).parameter = CurrentCommands(i + 1).parameter
                    CurrentCommands(i).show = CurrentCommands(i + 1).show
                Catch ex As Exception
                    If debugactive Then logger.write("delete command prepare exception " & ex.Message & " " & ex.StackTrace)
                End Try
                CurrentCommands(i + 1).name = ""
                CurrentCommands(i + 1).address = ""
                CurrentCommands(i + 1).command = ""
                CurrentCommands(i + 1).parameter = ""
                CurrentCommands(i + 1).show = ""
            Next
            ' Removing the list item keeps the list aligned with the shifted array.
            CommandList.Items.RemoveAt(CommandList.SelectedIndex)
            settingschanged = True
        Catch ex As Exception
            If debugactive Then logger.write("delete command exception " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub
#End Region

#Region " Other tab handlers "
    ''' <summary>
    ''' Guards CheckBoxServer_CheckedChanged against reentry, because it sets CheckBoxServer.Checked
    ''' itself, which raises the event again.
    ''' </summary>
    Private bz As Boolean
    Private Sub CheckBoxServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxServer.CheckedChanged
        ' The test buttons follow the check box even before initdone, so they match the loaded
        ' setting.
        ButtonTestServer.Enabled = CheckBoxServer.Checked
        ButtonTestCam.Enabled = CheckBoxServer.Checked
        ButtonTestPicture.Enabled = CheckBoxServer.Checked
        If Not initdone Then Return
        If bz Then Return
        bz = True
        Me.Cursor = Cursors.WaitCursor
        ' The setting is read into a local, changed and written back through config_property, so
        ' its setter receives the whole value; both check boxes are then refreshed from what the
        ' property returns.
        Dim cfg As configstruc = config_property
        cfg.UseServer = CheckBoxServer.Checked
        config_property = cfg
        If debugactive Then logger.write("checkboxserver changed" & CheckBoxServer.Checked.ToString)
        CheckBoxListed.Checked = config_property.Listed
        CheckBoxServer.Checked = config_property.UseServer
        settingschanged = True
        Me.Cursor = Cursors.Default
        bz = False
    End Sub
    Private Sub CheckBoxTray_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxTray.CheckedChanged
        ' Does nothing until started is set, and does not set settingschanged.
        If started Then
            NotifyIcon1.Visible = CheckBoxTray.Checked
            config.MinimizeToTray = CheckBoxTray.Checked
        End If
    End Sub
    Private Sub ButtonLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogFile.Click
        Dim start As String = TextBoxLogFile.Text
        ' Keeps the folder part of the current path. With no separator past index 0 it starts in
        ' the config folder.
        If start.LastIndexOf(IO.Path.DirectorySeparatorChar) > 0 Then
            start = start.Substring(0, start.LastIndexOf(IO.Path.DirectorySeparatorChar))
        Else
            start = configdir()
        End If
        ' A trailing separator gets access.log appended directly, otherwise "/access.log" is
        ' added: "C:\logs\" gives "C:\logs\access.log" and "C:\logs" gives "C:\logs/access.log".
        ' An empty result has LastIndexOf -1, equal to Length - 1, giving just "access.log".
        start = GetPath(start, "Select the folder for the web access log")
        If start.LastIndexOf(IO.Path.DirectorySeparatorChar) = start.Length - 1 Then
            start = start & "access.log"
        Else
            start = start & "/access.log"
        End If
        TextBoxLogFile.Text = start
        config.LogFile = start
    End Sub
    ''' <summary>
    ''' Shows the license window near the mouse, with its left edge 40 pixels left of the cursor and
    ''' its bottom edge 40 pixels below it. An open window is only brought to the front.
    ''' </summary>
    Private Sub ButtonLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLicense.Click
        Dim p As Point = Windows.Forms.Cursor.Position
        Try
            If bi.Visible Then
                bi.Activate()
                bi.BringToFront()
            Else
                bi.Show()
                bi.Left = p.X - 40
                bi.Top = p.Y - bi.Height + 40
            End If
        Catch ex1 As Exception
            ' When bi is Nothing or the existing window cannot be shown, a new license form is
            ' created and placed the same way.
            Try
                bi = New license
                bi.Show()
                bi.Left = p.X - 40
                bi.Top = p.Y - bi.Height + 40
                bi.BringToFront()
            Catch ex2 As Exception
                If debugactive Then logger.write("ButtonLicense_Click error " & ex2.Message)
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Has no initdone guard, so loading the check box at startup also sets settingschanged.
    ''' </summary>
    Private Sub CheckBoxOrigin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOrigin.CheckedChanged
        config.ShowOrigin = CheckBoxOrigin.Checked
        Me.CountryLookupControl1.Visible = config.ShowOrigin
        settingschanged = True
    End Sub
    ''' <summary>
    ''' Like CheckBoxOrigin_CheckedChanged, this runs without an initdone guard.
    ''' </summary>
    Private Sub CheckBoxAutohost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutohost.CheckedChanged
        config.AutoHost = CheckBoxAutohost.Checked
        settingschanged = True
    End Sub
#End Region

End Class
