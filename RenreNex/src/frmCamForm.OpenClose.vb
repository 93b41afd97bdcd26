' Opens and closes the camera settings window for one entry of globals.fvcx, chosen by fvcxnr. The
' constructor trims the tabs and groups to what the device name allows, fills ComboBoxSphere from
' globals.TPdevicesnames, and starts the frame and manage timers. Closing, either through close or
' the form's own close, clears the matching globals.configured entry. CamForm_Closing also stops
' both timers, offers to save changed settings, and hands the vcx capture control back to its fvcx
' form.
Imports Kennedy.ManagedHooks
Imports System.threading
Imports System.IO
Imports System.drawing
Imports System.Timers


Imports AxVIDEOCAPXLib
Imports VIDEOCAPXLib

Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every frmCamForm, so a True set by one constructor is still True for the next one,
    ''' and read_config below is then skipped.
    ''' </summary>
    Private Shared set_existing As Boolean = False

    Public Sub close()

        ' Calls from another thread are marshalled to the UI thread and re-enter this method
        ' there. Any exception from Invoke is swallowed.
        If Me.InvokeRequired Then
            Dim d As New CloseCallback(AddressOf close)
            Try
                Me.Invoke(d, New Object() {})
            Catch ex As Exception

            End Try

        Else
            Try
                For iForm = globals.configured.GetLowerBound(0) To globals.configured.GetUpperBound(0)

                    ' The matching entry is cleared before MyBase.Close raises Closing.
                    ' CamForm_Closing clears it again, which covers closes that do not come
                    ' through this method.
                    If globals.configured(iForm).fvcxnr = Me.fvcxnr Then
                        globals.configured(fvcxnr).configuring = False
                        globals.configured(fvcxnr).CamFormHandle = 0
                        Exit For
                    End If
                Next
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("Camform_Close Error " & ex.Message)
            End Try

            MyBase.Close()

        End If

    End Sub

    ' Mono validates every box before a form closes; Windows only the one with focus.
    Public Overrides Function ValidateChildren() As Boolean
        Return RenreNex.utils.ValidateFocusedBox(Me)
    End Function

    Private Sub CamForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Both timers are System.Timers.Timer and keep firing until stopped, so they are halted
        ' before the save prompt and the control hand-back.
        TimerCamFormFrame.Stop()
        TimerManage.Stop()

        If globals.fvcx(fvcxnr).settingschanged Then
            Dim Response As MsgBoxResult

            Response = MsgBox("Save settings?" _
            , MsgBoxStyle.YesNo _
            , globals.fvcx(fvcxnr).cam_property.camdevice)

            If Response = MsgBoxResult.Yes Then

                globals.fvcx(fvcxnr).write_config()

            End If
        End If

        Try
            ' Adding vcx to fvcx's Controls reparents it there, since a control has only one
            ' parent. This keeps it out of this form's control tree as the form is torn down, and
            ' Fill makes it cover that form again.
            globals.fvcx(fvcxnr).vcx.Dock = System.Windows.Forms.DockStyle.Fill ' handle weird effect by change form state
            globals.fvcx(fvcxnr).Controls.Add(globals.fvcx(fvcxnr).vcx)

            For iForm = globals.configured.GetLowerBound(0) To globals.configured.GetUpperBound(0)


                If globals.configured(iForm).fvcxnr = Me.fvcxnr Then
                    globals.configured(fvcxnr).configuring = False
                    globals.configured(fvcxnr).CamFormHandle = 0
                    Exit For
                End If
            Next
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("Camform_Closing Error " & ex.Message)
        End Try


    End Sub ' CamForm_Closing

    Public Sub New(ByVal devicestr As String, ByVal fvcxnrin As Integer)

        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
        Me.devicestring = devicestr

        Me.TimerCamFormFrame = New System.Timers.Timer
        Me.TimerManage = New System.Timers.Timer
        Me.MaximizeBox = False
        ' fvcxnr has to be set here, because every globals.fvcx(fvcxnr) lookup below depends on
        ' it.
        Me.fvcxnr = fvcxnrin

        If Me.devicestring.IndexOf("Web Video") > -1 Then
            'certain operations are not available and result in messages
            Me.GroupBoxDriverOptions.Visible = False
            Me.GroupBoxVserver.Visible = False
            Me.VideoSave.Visible = False
            Me.ButtonURL.Visible = True
            Me.CheckBoxPreviewAudio.Visible = False
            Me.CheckBoxEnableHighres.Visible = False
        ElseIf Me.devicestring.IndexOf("TPZOnly") > -1 Then
            'certain operations are not available and result in messages
            Me.GroupBoxLivePTZ.Visible = False
            ' For TPZOnly devices, the last three tab pages and the first one are removed. With
            ' five pages, only the original second page would remain.
            Me.TabControl.Controls.RemoveAt(Me.TabControl.Controls.Count - 1)
            Me.TabControl.Controls.RemoveAt(Me.TabControl.Controls.Count - 1)
            Me.TabControl.Controls.RemoveAt(Me.TabControl.Controls.Count - 1)
            Me.TabControl.Controls.RemoveAt(0)
        Else
            'all options available
            Me.GroupBoxDriverOptions.Visible = True
            Me.ButtonURL.Visible = False
            Me.GroupBoxVserver.Visible = True
            Me.VideoSave.Visible = True
            Me.CheckBoxSphere.Visible = True
            Me.ComboBoxSphere.Visible = True
            Me.CheckBoxInvertLeftRight.Visible = True
            Me.CheckBoxInvertUpDown.Visible = True
            Me.Text = globals.fvcx(fvcxnr).camName
        End If

        If globals.fvcx(fvcxnr).cam_property.camdevice.StartsWith("Creative") OrElse globals.fvcx(fvcxnr).cam_property.camdevice.StartsWith("Logitech") OrElse globals.fvcx(fvcxnr).cam_property.camdevice.StartsWith("TPZOnly") OrElse globals.fvcx(fvcxnr).cam_property.camdevice.IndexOf("Orbit") > -1 OrElse globals.haveTrackerPod Then
            'all clear
        Else

            Me.CheckBoxSphere.Visible = False
            Me.ComboBoxSphere.Visible = False
            Me.CheckBoxInvertLeftRight.Visible = False
            Me.CheckBoxInvertUpDown.Visible = False
            Me.TabControl.SelectedIndex = 0
            Me.DevicePage.Controls.Remove(Me.GroupBoxSphereTest)
            Me.GroupBoxPosition.Visible = False
            Me.GroupBoxSphereTest.Visible = False
            'and center zoom
            Me.GroupBoxZoom.Left = CInt((Me.GroupBoxptz.Width - Me.GroupBoxZoom.Width) / 2.0)
        End If


        If globals.fvcx(fvcxnr) Is Nothing Then
            If globals.debugactive Then
                globals.logger.write("Camform New - SetDevice - Should not have reached here...")
            End If
        Else
            set_existing = True
        End If

        If globals.debugactive Then
            globals.logger.write("new form for " & globals.fvcx(fvcxnr).cam_property.camdevice)
        End If

        If Me.ProgressBarZoom IsNot Nothing Then
            Me.ProgressBarZoom.Minimum = 0
            Me.ProgressBarZoom.Maximum = 100
            Me.ProgressBarZoom.Value = 0
            Me.ProgressBarZoom.Step = 1
        End If

        Me.arrangeOptionButtons()

        With Me.ComboBoxVoutputsize
            .Items.Add("320x240")
        End With
        Me.ToolTip1.SetToolTip(Me.ComboBoxSphere, "available devices - select the correct one ;-)")
        Me.GroupBoxDelivered.Controls.Add(PictureBoxDeliver)

        Me.GroupBoxLivePTZ.Controls.Add(PictureBoxDeliverPTZ)
        globals.fvcx(fvcxnr).Hide() 'to avoid certain effect with Flash control - first located in recording - but also in toforeground - whatever  
        globals.fvcx(fvcxnr).vcx.Visible = False
        globals.fvcx(fvcxnr).vcx.Preview = False

        globals.fvcx(fvcxnr).vcx.BringToFront()
        Me.ButtonSaveDevices.BringToFront()


        ' Configuration is read from file only when set_existing is False. Otherwise the values
        ' already held in fvcx are used.
        If Not set_existing Then

            globals.fvcx(fvcxnr).read_config()
            ' reads globals.fvcx(fvcxnr).cam_property and globals.fvcx(fvcxnr).ptz_property
            ' but do not set the device

            globals.fvcx(fvcxnr).set_read_values()
            'set the structures from the config file
        End If

        Try
            Dim tpstring = globals.fvcx(fvcxnr).ptz_property.devicename
            Me.ComboBoxSphere.Items.Clear()

            Dim shortname As String = "XX"

            If globals.fvcx(fvcxnr).ptz_property.devicename Is Nothing Then

                If globals.fvcx(fvcxnr).cam_property.camdevice.IndexOf("Orbit") > -1 Then
                    shortname = "Log"
                Else
                    ' The first three characters of the camera name become the prefix to match.
                    ' For example, "Logitech..." gives "Log", and Orbit cameras are forced to
                    ' "Log" as well. A name shorter than three characters throws, and the outer
                    ' Catch logs it.
                    shortname = globals.fvcx(fvcxnr).cam_property.camdevice.Substring(0, 3)
                End If

            Else

                shortname = globals.fvcx(fvcxnr).ptz_property.devicename.Substring(0, 3)

            End If

            Dim j As Integer = 0

            For iForm = globals.TPdeviceslist.GetLowerBound(0) To globals.TPdeviceslist.GetUpperBound(0)

                Try

                    If globals.TPdevicesnames(iForm) Is Nothing Then
                        ' A Nothing name acts as a terminator. Jumping iForm to the upper bound
                        ' and continuing ends the loop, so names after it are ignored.
                        iForm = globals.TPdeviceslist.GetUpperBound(0)
                        Continue For
                    End If
                    ' A device is listed when its name starts with the prefix or with "TrackerP".
                    ' For a TPZOnly camera, every device is listed.
                    If globals.TPdevicesnames(iForm).IndexOf(shortname) = 0 Or globals.fvcx(fvcxnr).cam_property.camdevice.StartsWith("TPZOnly") Or globals.TPdevicesnames(iForm).StartsWith("TrackerP") Then
                        'it is a Sphere device
                        j = j + 1

                        Dim s As String = globals.TPdevicesnames(iForm)
                        If globals.debugactive Then globals.logger.write("tp device #" & Trim(Str(j)) & " " & globals.TPdeviceslist(iForm))
                        Me.ComboBoxSphere.Items.Add(s)

                    End If
                Catch ee As Exception

                End Try

            Next


        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("GetSphereString error  " & vbCrLf & ex.Message & " " & ex.StackTrace)
        End Try


        set_read_values(True)


        If globals.fvcx(fvcxnr).cam_property.active Then
            Me.TimerCamFormFrame.Start() 'Start!
            ' When the camera is active, this blocks the constructing thread for 200 ms after the
            ' frame timer starts.
            Thread.Sleep(200)
        End If

        ' The struct value is copied out, changed and assigned back through the property. If
        ' vserverstruc is a structure, setting the field directly on the property result would not
        ' persist.
        Dim vserver As frmvcx.vserverstruc = globals.fvcx(fvcxnr).vserver_property
        vserver.videocheckconditions = True
        globals.fvcx(fvcxnr).vserver_property = vserver

        displaycamrunning()
        displayvserverrunning()
        displayptzrunning()

        ' TimerManage then fires every 500 ms until CamForm_Closing stops it.
        Me.TimerManage.Interval = 500
        Me.TimerManage.AutoReset = True
        Me.TimerManage.Start()

        Me.initdone = True

        ' Cleared after all setup, so only edits made after construction trigger the save prompt
        ' in CamForm_Closing.
        globals.fvcx(fvcxnr).settingschanged = False

        ' The handler is attached last, so CamOnOff events raised during construction are not
        ' handled by OnCamOnOff.
        AddHandler Me.CamOnOff, AddressOf OnCamOnOff

    End Sub

End Class
