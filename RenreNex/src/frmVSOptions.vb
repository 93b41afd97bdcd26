' Edits the video-server settings of one camera entry in the global fvcx array; the entry is
' chosen by index at construction. init fills the controls from that entry's vserver_property and
' then sets initdone, which lets the change handlers start writing back. Each handler reads
' vserver_property, changes one field, sets videocheckconditions to True and assigns the structure
' back, so every user edit flags the server settings for a recheck; several handlers also set
' settingschanged. The device, channel and profile lists come from the entry's vcx object. If
' init_audioC is called from another thread, it re-runs itself on the form's thread.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Management

Public Class frmVSOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by the Cancel button; nothing in this form reads it.
    ''' </summary>
    Private cancel As Boolean
    ''' <summary>
    ''' Camera settings of the edited entry, read at construction and again on Save; its name is
    ''' appended to the window title.
    ''' </summary>
    Dim cam As frmvcx.camstruc
    ''' <summary>
    ''' Index of the edited entry in globals.fvcx; every handler reads and writes that slot.
    ''' </summary>
    Dim fvcxnr As Integer

    ''' <summary>
    ''' False while init is filling the controls. Setting SelectedIndex or Text there raises the
    ''' change handlers, and they return early instead of writing half-loaded values back.
    ''' </summary>
    Dim initdone As Boolean = False
    ''' <summary>
    ''' Set when Save or Cancel hides the form; the form is only made invisible, not closed.
    ''' </summary>
    Public isClosed As Boolean = False

    Public Sub New(ByVal fvcxnrin As Integer)
        MyBase.New()

        InitializeComponent()

        fvcxnr = fvcxnrin
        cam = RenreNex.globals.fvcx(fvcxnr).cam_property
        Me.Text = Me.Text & " " & cam.name
        init()
    End Sub

    ''' <summary>
    ''' Order matters: WMTVersion is pushed to vcx before the profile list is read, so the list
    ''' matches the stored version, and the audio lists exist before the stored device and channel
    ''' are selected.
    ''' </summary>
    Public Sub init()
        Dim i, WMTProfile As Integer
        Dim vserver As frmvcx.vserverstruc

        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property

        TextBoxVserverPort.Text = vserver.vport
        TextBoxMaxClients.Text = vserver.vclients

        ComboBoxVprofile.Items.Clear()
        WMTProfile = vserver.vwmtversion

        ' Must precede the profile loop below, because GetProfileCount and GetProfileName answer
        ' for the version currently set on vcx.
        RenreNex.globals.fvcx(fvcxnr).vcx.WMTVersion = WMTProfile

        ' Str puts a leading space before positive numbers, so Trim is needed for FindString to
        ' match. For example, 9 becomes " 9" and then "9".
        ComboBoxWMT.SelectedIndex = ComboBoxWMT.FindString(Trim(Str(vserver.vwmtversion)))

        'init wmt profiles
        Try
            For i = 0 To RenreNex.globals.fvcx(fvcxnr).vcx.GetProfileCount - 1
                ComboBoxVprofile.Items.Add(RenreNex.globals.fvcx(fvcxnr).vcx.GetProfileName(i))
            Next
        Catch
            If RenreNex.globals.debugactive Then
                RenreNex.globals.logger.write("wmvcore.dll not found - install Media Player")
            End If
        End Try

        'Check audio devices and channels
        init_audio()

        ' A string comparison that is true for any non-empty stored profile name.
        If vserver.vprofile > "" Then

            Try
                ' FindString returns the first item that starts with the stored name, or -1 when
                ' none does; -1 leaves the combo with no selection.
                vserver.currentvsprofile = ComboBoxVprofile.FindString(vserver.vprofile)
                ComboBoxVprofile.SelectedIndex = vserver.currentvsprofile

                ' trigger video server check
                vserver.videocheckconditions = True
                ' Only this branch writes vserver back during init, so the author default applied
                ' further down is not stored here.
                RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver

            Catch ex As Exception
                If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("Problems activating selected video profile " & ex.Message)
            End Try
            Try
                ' The offset of one skips the "(no audio)" entry at index 0. For example, device
                ' -1 selects index 0 and device 2 selects index 3. An index outside the list
                ' throws and is logged below.
                ComboBoxAudio.SelectedIndex = vserver.vaudiodevice + 1
                ComboBoxAudioC.SelectedIndex = vserver.vaudiochannel

            Catch ex As Exception
                If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("Problems activating selected audio device" & ex.Message)
            End Try
        End If
        ' Broadcast wins over on-demand if both flags are set. Indices 2, 1 and 0 must match the
        ' item texts tested in ComboBoxVSMode_SelectedIndexChanged.
        If vserver.vsbroadcast Then
            ComboBoxVSMode.SelectedIndex = 2
        ElseIf vserver.vsondemand Then
            ComboBoxVSMode.SelectedIndex = 1
        Else
            ComboBoxVSMode.SelectedIndex = 0
        End If
        ' The configured user name only fills the text box; because initdone is still False,
        ' TextBoxAuthor_TextChanged does not store it.
        If vserver.author = "" Then
            vserver.author = RenreNex.globals.config.UserName
        End If
        Me.TextBoxAuthor.Text = vserver.author

        initdone = True

    End Sub

    ''' <summary>
    ''' Rebuilds the device list with "(no audio)" at index 0, so each device's combo index is its
    ''' vcx index plus one, and then loads the channels of the current device.
    ''' </summary>
    Public Sub init_audio()

        ComboBoxAudio.Items.Clear()

        RenreNex.utils.Activity = "check for audio devices"
        ComboBoxAudio.Items.Add("(no audio)")
        ' With audio disabled globally, the list keeps only "(no audio)" and no selection or
        ' channel load happens.
        If RenreNex.globals.noaudio Then
            Exit Sub
        End If

        Dim i As Integer = 0
        For i = 0 To RenreNex.globals.fvcx(fvcxnr).vcx.GetAudioDeviceCount - 1
            ComboBoxAudio.Items.Add(RenreNex.globals.fvcx(fvcxnr).vcx.GetAudioDeviceName(i))

        Next
        ComboBoxAudio.SelectedIndex = 0
        init_audioC(True)

    End Sub

    ''' <summary>
    ''' Lets init_audioC marshal itself onto the form's thread through Invoke.
    ''' </summary>
    Delegate Sub init_audioCCallback(ByVal [init] As Boolean)
    ''' <summary>
    ''' The init flag forces the chosen channel to be stored in vserver_property even if it came
    ''' from the saved value; the method also sets it itself when it falls back to a default
    ''' channel.
    ''' </summary>
    Sub init_audioC(ByVal init As Boolean)
        If RenreNex.globals.noaudio Then
            Exit Sub
        End If

        'init audio device channel
        If ComboBoxAudioC.InvokeRequired Then

            ' Invoke blocks until the UI thread has run the same method with the same argument;
            ' this thread then does nothing more.
            Dim d As New init_audioCCallback(AddressOf init_audioC)
            Me.Invoke(d, New Object() {init})

        Else

            Try
                ComboBoxAudioC.Items.Clear()
                Dim i As Integer

                ' Channels are listed only when vcx is connected and has a device selected;
                ' otherwise the channel list stays empty.
                If RenreNex.globals.fvcx(fvcxnr).vcx.Connected Then
                    If RenreNex.globals.fvcx(fvcxnr).vcx.AudioDeviceIndex > -1 Then
                        If RenreNex.globals.debugactive Then
                            RenreNex.globals.logger.write("Audio Device is  " & RenreNex.globals.fvcx(fvcxnr).vcx.GetAudioDeviceName(RenreNex.globals.fvcx(fvcxnr).vcx.AudioDeviceIndex))

                            ' Logs, in debug mode only, when vcx and the combo disagree on the
                            ' device after allowing for the "(no audio)" offset.
                            If (RenreNex.globals.fvcx(fvcxnr).vcx.AudioDeviceIndex <> ComboBoxAudio.SelectedIndex - 1) Then
                                ' shouldn't be
                                RenreNex.globals.logger.write("?? AudioDeviceIndex = " & Str(RenreNex.globals.fvcx(fvcxnr).vcx.AudioDeviceIndex) & ", ComboBoxAudio = " & Str(ComboBoxAudio.SelectedIndex - 1) & "??")
                                RenreNex.globals.logger.write("?? fvcx(fvcxnr).vserver_property.vaudiodevice = " & Str(RenreNex.globals.fvcx(fvcxnr).vserver_property.vaudiodevice) & " ??")
                            End If


                        End If
                        For i = 0 To RenreNex.globals.fvcx(fvcxnr).vcx.GetAudioInputCount - 1
                            ComboBoxAudioC.Items.Add(RenreNex.globals.fvcx(fvcxnr).vcx.GetAudioInputName(i))
                            If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("found Audio Channel " & RenreNex.globals.fvcx(fvcxnr).vcx.GetAudioInputName(i))
                        Next


                        ' don't execute the next if we don't have a proper vserver structure

                        If RenreNex.globals.fvcx(fvcxnr).vserver.vaudiochannel > -1 Then
                            ' A stored channel beyond the new device's list makes SelectedIndex
                            ' throw; the catch then picks the first channel starting with "Mi" (or
                            ' -1 if none) and marks it for storing.
                            Try
                                ComboBoxAudioC.SelectedIndex = RenreNex.globals.fvcx(fvcxnr).vserver.vaudiochannel
                            Catch ex As Exception
                                ComboBoxAudioC.SelectedIndex = ComboBoxAudioC.FindString("Mi")
                                init = True
                            End Try
                        Else

                            ComboBoxAudioC.SelectedIndex = ComboBoxAudioC.FindString("Mi")
                            init = True
                        End If

                    End If
                End If
                ' Stores the selected channel index, which can be -1 when nothing matched.
                If init Then
                    Dim vserver As frmvcx.vserverstruc
                    vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
                    vserver.vaudiochannel = ComboBoxAudioC.SelectedIndex

                    ' trigger videoserver check
                    vserver.videocheckconditions = True

                    RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
                End If
            Catch ex As Exception
                If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("init_audioC Error: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Switching the WMT version invalidates the chosen profile, so the selection is reset to -1
    ''' and the list is reloaded for the new version.
    ''' </summary>
    Private Sub ComboBoxWMT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxWMT.SelectedIndexChanged
        Dim i As Integer
        Dim vserver As frmvcx.vserverstruc
        If Not initdone Then Exit Sub
        ' CInt of the combo text assumes every item is a number.
        If CInt(ComboBoxWMT.Text) <> RenreNex.globals.fvcx(fvcxnr).vserver_property.vwmtversion Then
            vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property

            vserver.vwmtversion = CInt(ComboBoxWMT.Text)

            ' Set before the profile reload below so that vcx reports the new version's profiles.
            RenreNex.globals.fvcx(fvcxnr).vcx.WMTVersion = vserver.vwmtversion

            'clear WMT profile selection
            ComboBoxVprofile.Items.Clear()
            ComboBoxVprofile.Text = "select profile"
            vserver.currentvsprofile = -1

            ' trigger video server check
            vserver.videocheckconditions = True

            RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver

            'init wmt profiles
            Try
                For i = 0 To RenreNex.globals.fvcx(fvcxnr).vcx.GetProfileCount - 1
                    ComboBoxVprofile.Items.Add(RenreNex.globals.fvcx(fvcxnr).vcx.GetProfileName(i))
                Next

            Catch
                If RenreNex.globals.debugactive Then
                    RenreNex.globals.logger.write("wmvcore.dll not found - install Media Player")
                End If
            End Try
            ' Moves focus to the profile combo so a profile can be picked from the new list.
            ComboBoxVprofile.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Pushes the new channel to vcx at once, besides storing it; nothing happens when the index is
    ''' unchanged.
    ''' </summary>
    Private Sub ComboBoxAudioC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxAudioC.SelectedIndexChanged
        ' set audio channel
        Dim vserver As frmvcx.vserverstruc
        If Not initdone Then Exit Sub
        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
        If vserver.vaudiochannel <> ComboBoxAudioC.SelectedIndex Then
            vserver.vaudiochannel = ComboBoxAudioC.SelectedIndex
            RenreNex.globals.fvcx(fvcxnr).settingschanged = True
            RenreNex.globals.fvcx(fvcxnr).vcx.AudioInputIndex = vserver.vaudiochannel

            ' trigger video server check
            vserver.videocheckconditions = True

            RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
        End If
    End Sub

    ''' <summary>
    ''' Stores the device index minus one, then reloads channels for that device with init False, so
    ''' the saved channel is kept when it fits.
    ''' </summary>
    Private Sub ComboboxAudio_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxAudio.SelectedIndexChanged
        If Not initdone Then Exit Sub
        Dim vserver As frmvcx.vserverstruc

        Me.Cursor = Cursors.WaitCursor
        ComboBoxAudio.Refresh()

        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property

        If vserver.vaudiodevice <> ComboBoxAudio.SelectedIndex - 1 Then

            vserver.vaudiodevice = ComboBoxAudio.SelectedIndex - 1

            ' trigger video server check
            vserver.videocheckconditions = True

            RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
            init_audioC(False)
        End If
        ' Channels are selectable only for a real device; index 0 is "(no audio)".
        If (ComboBoxAudio.SelectedIndex > 0) Then
            ComboBoxAudioC.Enabled = True

        Else
            ComboBoxAudioC.Enabled = False
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Stores both the item text and its index. The text is what init later searches for, and the
    ''' index is what becomes currentvsprofile.
    ''' </summary>
    Private Sub ComboBoxVprofile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxVprofile.SelectedIndexChanged
        Dim vserver As frmvcx.vserverstruc
        If Not initdone Then Exit Sub
        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property

        vserver.vprofile = CType(ComboBoxVprofile.SelectedItem, String)
        vserver.currentvsprofile = ComboBoxVprofile.SelectedIndex

        ' trigger video server check
        vserver.videocheckconditions = True

        RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
    End Sub

    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until the port is accepted, and only an accepted
    ''' port is stored.
    ''' </summary>
    Private Sub TextBoxVserverPort_validate(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TextBoxVserverPort.Validating
        Dim i As Integer
        Dim vserver As frmvcx.vserverstruc

        If Not initdone Then Exit Sub
        ' The fallback -1 passed to myCint marks text it cannot convert; Val catches values above
        ' the upper limit.
        If RenreNex.utils.myCint(TextBoxVserverPort.Text, -1) < 0 Or Val(TextBoxVserverPort.Text) > 65537 Then
            RenreNex.utils.myMsgBox("please enter a number between 0 and 65536", MsgBoxStyle.Exclamation, "Video Server Port")

            e.Cancel = True
        Else
            ' The video server may not share the web server's port from the configuration.
            If CInt(TextBoxVserverPort.Text) = RenreNex.globals.config.Port Then
                RenreNex.utils.myMsgBox("Port " & TextBoxVserverPort.Text & " is used for the web server already", MsgBoxStyle.Exclamation, "Illegal Port Number")
                e.Cancel = True
            Else
                'check that port no is not used for other cams
                For i = RenreNex.globals.fvcx.GetLowerBound(0) To RenreNex.globals.fvcx.GetUpperBound(0)
                    If Not RenreNex.globals.fvcx(i) Is Nothing Then
                        ' Option Strict Off lets the stored port compare with the text. The entry
                        ' being edited is skipped, and empty array slots are skipped above. The
                        ' first clash ends validation with the port unsaved.
                        If RenreNex.globals.fvcx(i).vserver_property.vport = TextBoxVserverPort.Text And Not i = fvcxnr Then
                            RenreNex.utils.myMsgBox("Port " & TextBoxVserverPort.Text & " is used for cam " & RenreNex.globals.fvcx(i).camName & " " & RenreNex.globals.fvcx(i).cam_property.name & " already", MsgBoxStyle.Exclamation, "Illegal Port Number")
                            e.Cancel = True

                            Exit Sub
                        End If
                    End If
                Next i

                ' trigger video server check
                vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
                vserver.vport = TextBoxVserverPort.Text
                RenreNex.globals.fvcx(fvcxnr).settingschanged = True

                ' trigger video server check
                vserver.videocheckconditions = True

                RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the box. An empty box changes nothing, and any other text is stored
    ''' as typed.
    ''' </summary>
    Private Sub TextBoxMaxClients_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMaxClients.Leave
        Dim ddd As Integer
        If Not initdone Then Exit Sub
        If TextBoxMaxClients.Text.Length > 0 Then

            Dim vserver As frmvcx.vserverstruc
            vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
            ddd = RenreNex.utils.myCint(TextBoxMaxClients.Text, 2)
            vserver.vclients = TextBoxMaxClients.Text

            RenreNex.globals.fvcx(fvcxnr).settingschanged = True

            ' trigger video server check
            vserver.videocheckconditions = True

            RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver

        End If
    End Sub

    ''' <summary>
    ''' Rereads cam and only hides the form; the settings were already written back by each handler
    ''' as they changed.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cam = RenreNex.globals.fvcx(fvcxnr).cam_property
        Me.Visible = False
        isClosed = True
    End Sub

    ' Mono validates every box before a form closes; Windows only the one with focus.
    Public Overrides Function ValidateChildren() As Boolean
        Return RenreNex.utils.ValidateFocusedBox(Me)
    End Function

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        cancel = True
        Me.Visible = False
        isClosed = True
    End Sub

    ''' <summary>
    ''' Runs during init as well, so the enabled state of the broadcast group and the port and
    ''' client boxes always follows the mode. Broadcast push disables the port and client boxes. The
    ''' settings are only written back once initdone is set.
    ''' </summary>
    Private Sub ComboBoxVSMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxVSMode.SelectedIndexChanged
        Dim vserver As frmvcx.vserverstruc
        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
        If RenreNex.globals.debugactive Then
            RenreNex.globals.logger.write("Combobox Video Server Mode: " & ComboBoxVSMode.SelectedText)
        End If

        ' Matches on item text, so renaming an item makes that mode change neither the flags nor
        ' the enabled controls.
        Select Case ComboBoxVSMode.SelectedItem
            Case "Always On"
                vserver.vsbroadcast = False
                vserver.vsondemand = False
                GroupBoxBroadCast.Enabled = False
                TextBoxVserverPort.Enabled = True
                TextBoxMaxClients.Enabled = True

            Case "On Demand"
                vserver.vsbroadcast = False
                vserver.vsondemand = True
                GroupBoxBroadCast.Enabled = False
                TextBoxVserverPort.Enabled = True
                TextBoxMaxClients.Enabled = True

            Case "BroadCast Push"

                vserver.vsbroadcast = True
                vserver.vsondemand = False
                GroupBoxBroadCast.Enabled = True
                TextBoxVserverPort.Enabled = False
                TextBoxMaxClients.Enabled = False

        End Select
        GroupBoxBroadCast.Refresh()
        If initdone Then
            ' trigger video server check
            vserver.videocheckconditions = True

            RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
            RenreNex.globals.fvcx(fvcxnr).settingschanged = True
        End If
    End Sub

    Private Sub TextBoxBroadCastUrl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxBroadCastUrl.Validating
        If sender Is TextBoxBroadCastUrl Then

            If Not TextBoxBroadCastUrl.Text.ToLower.StartsWith("http://") Then
                RenreNex.utils.myMsgBox("BroadCast URL has to start with" & vbCrLf & "http://", MsgBoxStyle.Critical, "BroadCast URL")
                e.Cancel = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the URL on every keystroke, before the Validating check runs. The username, password
    ''' and author handlers below follow the same pattern.
    ''' </summary>
    Private Sub TextBoxBroadCastUrl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxBroadCastUrl.TextChanged
        If Not initdone Then Exit Sub
        Dim vserver As frmvcx.vserverstruc
        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
        vserver.vsbroadcasturl = TextBoxBroadCastUrl.Text

        ' trigger video server check
        vserver.videocheckconditions = True

        RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver

    End Sub

    Private Sub TextBoxUserName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUserName.TextChanged
        If Not initdone Then Exit Sub
        Dim vserver As frmvcx.vserverstruc
        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
        vserver.vsusername = TextBoxUserName.Text

        ' trigger video server check
        vserver.videocheckconditions = True

        RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
    End Sub

    Private Sub TextBoxPassWord_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPassWord.TextChanged
        If Not initdone Then Exit Sub
        Dim vserver As frmvcx.vserverstruc
        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
        vserver.vspassword = TextBoxPassWord.Text

        ' trigger video server check
        vserver.videocheckconditions = True

        RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
    End Sub

    Private Sub TextBoxAuthor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxAuthor.TextChanged
        If Not initdone Then Exit Sub
        Dim vserver As frmvcx.vserverstruc
        vserver = RenreNex.globals.fvcx(fvcxnr).vserver_property
        vserver.author = TextBoxAuthor.Text

        ' trigger video server check
        vserver.videocheckconditions = True

        RenreNex.globals.fvcx(fvcxnr).vserver_property = vserver
    End Sub

    ''' <summary>
    ''' Has no initdone guard, so it also runs when init sets the port text. A port already open on
    ''' the machine, which can be this camera's own running server, triggers the warning without
    ''' blocking the value.
    ''' </summary>
    Private Sub TextBoxVserverPort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVserverPort.TextChanged
        Dim portstatus As Integer
        Dim port As Integer
        If Not Integer.TryParse(TextBoxVserverPort.Text, port) Then Exit Sub
        ' Any nonzero status from GetPortStatus is treated as the port being in use.
        portstatus = systeminfo.GetPortStatus(port)
        If portstatus <> 0 Then
            RenreNex.utils.myMsgBox("Port " & TextBoxVserverPort.Text & " is in use already", MsgBoxStyle.Exclamation, "Vserver Server Port")
        End If
    End Sub
End Class
