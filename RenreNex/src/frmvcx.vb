' Runs one camera: a timer grabs frames from the vcx capture control, zooms and captions them and
' stores them in PictureMemory, and the form also drives a pan/tilt head, a video server, video
' recording, FTP upload and local saving. Each feature has a settings structure, loaded from and
' saved to XML files in a folder named after the device, and a property setter that compares old
' with new values to start or stop its part. setDevice must run first; its DevInit thread builds
' zoomer, mover and Overlay, then set_read_values reapplies saved state. Wrappers such as
' vcxGrabFrame and vcxConnected move vcx calls from other threads onto the form's thread through
' Invoke.
Imports RenreNex.RenreNex

Partial Public Class frmvcx

    Public Event ListedUpdate()
    Public Event LogEntry(ByVal line As String)
    ''' <summary>
    ''' True while local save or FTP is active with motioncheck set, as computed by
    ''' setDoMotionCheck. TimerGrabFrame_doit runs motion checks only while it is set, and
    ''' manage_vserver clears it for the length of a server start or stop and then restores it.
    ''' </summary>
    Public domotioncheck As Boolean = False
    Public donomotioncheck As Boolean = False
    Public ftplastsave As DateTime
    Public ftplastloc As String = ""
    Public localsavelastsave As DateTime
    Public localsavelastloc As String = ""
    Private detectedmotions As Integer = 0
    ''' <summary>
    ''' Both flags are reset at the start of every TimerGrabFrame_doit pass. didCheckForMotion lets
    ''' the local save and FTP checks share one DetectMotion reading per pass; didCaptureForMotion
    ''' tells the rest of the pass that a motion frame was already grabbed into picmotion and can be
    ''' reused instead of grabbing again.
    ''' </summary>
    Private didCaptureForMotion As Boolean = False
    Private didCheckForMotion As Boolean = False
    Public videosaver As VideoSaver
    ''' <summary>
    ''' Last value read from vcx.DetectMotion; DetectMotion hands it back unchanged when called
    ''' again within 500 ms.
    ''' </summary>
    Private motionlevel As Integer = 0
    ''' <summary>
    ''' Tuner channel range; read_tuner_channels first swaps the start values to 250 and 0 so the
    ''' first channel read replaces both, then keeps the smallest and largest number found in
    ''' tuner.txt.
    ''' </summary>
    Public minchannel As Integer = 0
    Public maxchannel As Integer = 250
    Public channels() As Integer
    Public havechannels As Boolean = False
    ''' <summary>
    ''' Same pattern for the input numbers read from videoinput.txt by readwrite_video_inputs.
    ''' </summary>
    Public minvideoinput As Integer = 0
    Public maxvideoinput As Integer = 20
    ''' <summary>
    ''' TickCount taken when setDoMotionCheck last found motion checking on; DoMotionCheckSub
    ''' ignores all motion for MotionIgnoreFirst seconds after this moment.
    ''' </summary>
    Private motionstartdetection As Integer = 0
    Public Reconfigured As Boolean = False
    Public statechanged As Boolean = False
    ''' <summary>
    ''' Last picture kept by a motion hit for FTP and for local save. DoMotionCheckSub fills image,
    ''' time and level, and only replaces it with a hit whose level is at least the stored one.
    ''' </summary>
    Public motionpicftp As motionpicturestruc
    Public motionpiclocalsave As motionpicturestruc
    ''' <summary>
    ''' Milliseconds, 60000 being one minute. TimerGrabFrame_doit skips grabbing while
    ''' PictureMemory.read is False and PictureMemory.tick is less than this long ago.
    ''' </summary>
    Private lzdelay As Integer = 60000
    Private nomotioncheckinterval As Integer = 0
#Region "privates"
    Private initdone As Boolean = False
    ''' <summary>
    ''' Set by setDevice. camnr indexes globals.fvcx and is handed to the savers, zoomer, mover and
    ''' PictureMemory; both stay -1 until then.
    ''' </summary>
    Private camnr As Integer = -1
    Private dispcamnr As Integer = -1
    Private detecttimeelapsed As Double = 0

    Private WavePlayer As System.Threading.Thread
    ''' <summary>
    ''' Latest zoomed frame without caption, written by TimerGrabFrame_doit and read by FollowMotion
    ''' on its own thread and by getCurrentImage.
    ''' </summary>
    Private picnocaption As Image

    Private mover As mover
    ''' <summary>
    ''' Open stream connections, raised and lowered by the connection events and zeroed by
    ''' vserver_stop; the on-demand logic stops the server when it is zero.
    ''' </summary>
    Private streamingclients As Integer = 0
    ''' <summary>
    ''' Color format names; a name's index is the number given to vcx.ColorFormat. Filled once by
    ''' setcolorformats in the constructor.
    ''' </summary>
    Private colorformats(30) As String
    ''' <summary>
    ''' Remembers that this camera asked for the global keyboard hook, so halt can release it.
    ''' </summary>
    Private kbhooked As Boolean = False
    Private ftpsaver As ftpSaver
    Private localsaver As LocalSaver
#End Region
    Public settingschanged As Boolean = False
    ''' <summary>
    ''' Position of the device in globals.devicelist, -2 for the URL video and pan/tilt-only
    ''' entries, -1 when setDevice matched nothing.
    ''' </summary>
    Public deviceidx As Integer = -1
    Public videorecordvisible As Boolean
    Public vserverstarting As Boolean = False
    Public recordrunning As Boolean
    Public cam As camstruc = New camstruc
    Public ptz As ptzstruc = New ptzstruc
    Public vserver As vserverstruc = New vserverstruc
    Public ftp As ftpstruc = New ftpstruc
    Public localsave As localsavestruc = New localsavestruc
    Public videosave As videosavestruc = New videosavestruc
    Public CaptionInfo As CaptionStruc = New CaptionStruc
    Public serverpasswordmotion As String
    Public serverpasswordtilt As String
    Public serverpasswordcamera As String
    ''' <summary>
    ''' Counts grabbed frames, only while cam.showframerate is set.
    ''' </summary>
    Public framescaptured As Integer = 0
    ''' <summary>
    ''' Filled by refreshvideosizes. A camvideosizes entry is width x height x a third capability
    ''' value, a comma and the color format name; camoutputsizes holds only width x height at the
    ''' same index.
    ''' </summary>
    Public camvideosizes() As String
    Public camoutputsizes() As String
    ''' <summary>
    ''' Video server profile names in vcx's order; the position of vserver.vprofile in this array
    ''' becomes vserver.currentvsprofile.
    ''' </summary>
    Public vprofiles() As String
    Public videoinputs() As Integer
    Public VideoInputsText() As String
    Public motiondetected As Integer = 0
    ''' <summary>
    ''' Holds the newest captioned picture for all readers. Writers and readers lock on it, and each
    ''' first waits up to ten times 100 ms for ready.
    ''' </summary>
    Public PictureMemory As New clsPicture(-1)
    Public zoomer As ImageZoomer
    Public Overlay As Overlay
    Public player As playwav
    Private DevInitThread As Threading.Thread
    Public InputVideoSize As Integer = 0
    ''' <summary>
    ''' Two rows of eleven bytes for the automatic motion trigger. Row 0 keeps its write position in
    ''' column 0 and the last ten raw samples in columns 1 to 10; row 1 keeps its own position and
    ''' up to ten block values, one for each full row 0.
    ''' </summary>
    Private AutoMotionLevel(1, 10) As Byte
    ''' <summary>
    ''' Threshold used when AutoTrigger is on. It starts at 101, so no reading below 101 counts as
    ''' motion until calc_AutoMotionLevel has run once, after ten samples.
    ''' </summary>
    Private currentAutoMotionLevel As Byte = 101
    ''' <summary>
    ''' Downscaled 40 × 30 grids kept by FollowMotion: slot 0 is the newest and slot 1 the one
    ''' before. fm_x and fm_y hold the last motion centre in picture pixels.
    ''' </summary>
    Private fm_im(3) As Image
    Private fm_x As Integer
    Private fm_y As Integer

    ''' <summary>
    ''' Builds the form, turns preview on, fills colorformats and wires the capture control's
    ''' connection, device-lost and capture events, plus this form's ListedUpdate and LogEntry
    ''' events, before setting every setting to its default. No device is bound yet; setDevice does
    ''' that.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If globals.debugactive Then globals.logger.write("frmvcx new generic")
        vcx.Preview = True
        player = New playwav
        setcolorformats()
        AddHandler vcx.ConnectionRequest, AddressOf OnConnectionRequest
        AddHandler vcx.ConnectionClosed, AddressOf OnConnectionClosed
        AddHandler vcx.DeviceLost, AddressOf OnDeviceLost
        AddHandler vcx.CaptureEnd, AddressOf OnCaptureEnd
        AddHandler vcx.CaptureStart, AddressOf OnCaptureStart
        ' Events are raised on whatever thread raises them, so frmMain's handlers run on timer or
        ' worker threads when this form raises them there.
        AddHandler ListedUpdate, AddressOf frmMain.OnListedUpdate
        AddHandler LogEntry, AddressOf frmMain.OnLogEntry
        init_variables()
    End Sub

#Region "main"
    ''' <summary>
    ''' FTP upload settings, saved as ftp.xml. ftp_property refuses activation with saveinterval 0,
    ''' and motion holds the motion detection and email rules used for uploads.
    ''' </summary>
    Public Structure ftpstruc
        Dim active As Boolean
        Public saveinterval As Integer
        Public FTPTimeFile As Boolean
        Public ftphost As String
        Public ftpport As Integer
        Public ftpdir As String
        Public ftpfile As String
        Public ftpuser As String
        Public ftppassword As String
        Public saveonwebaccess As Boolean
        Public SaveCaption As Boolean
        Public motion As motionstruc
    End Structure
    ''' <summary>
    ''' Local save settings, saved as localsave.xml; the same saveinterval and motion rules apply as
    ''' for FTP.
    ''' </summary>
    Public Structure localsavestruc
        Dim active As Boolean
        Public saveinterval As Integer
        Public localsavefile As String
        Public saveonwebaccess As Boolean
        Public LocalSaveDir As String
        Public LocalSaveTimeFile As Boolean
        Public SaveCaption As Boolean
        Public motion As motionstruc
    End Structure

    ''' <summary>
    ''' The getter returns a copy, since camstruc is a structure; changing a field of the returned
    ''' value leaves cam untouched, so callers assign a whole structure back through the setter.
    ''' </summary>
    Public Property cam_property() As camstruc
        Get
            Return cam
        End Get
        Set(ByVal Value As camstruc)
            ' The old active flag, frame rate, input size, driver zoom and zoom factor are kept
            ' first, because cam is overwritten below and each difference decides what has to be
            ' restarted.
            Dim wasactive As Boolean = cam.active
            Dim wasdriverzoom As Boolean
            Dim wasframerate As Double
            Dim wasinputvideosize As String = cam.inputvideosize
            Dim startframegrabber As Boolean = False
            Dim restartvserver As Boolean = False
            wasframerate = cam.framerates
            wasdriverzoom = cam.driverzoom
            Dim wasZoom As Double = zoomer.zoom
            If Value.hasVideoInputs <> cam.hasVideoInputs Then
            End If
            cam = Value
            cam.configchangedutc = Now.ToUniversalTime
            cam.webcamtext = globals.config.Projectinfo
            ' For an http URL with a password, user and password are put into the URL as
            ' user:password@host:port followed by the path from Uri (the query string is not
            ' carried over). Index -2 makes vcx use the URL instead of a local device, and audio
            ' is turned off for it.
            If cam.camurl.StartsWith("http://") Then
                If cam.campw > "" Then
                    Dim myUri As New Uri(cam.camurl)
                    vcx.VideoSourceURL = "http://" & cam.camuser & ":" & cam.campw & "@" & myUri.Host & ":" & myUri.Port & myUri.AbsolutePath
                Else
                    vcx.VideoSourceURL = cam.camurl
                End If
                vcx.VideoDeviceIndex = -2
                vcx.AudioDeviceIndex = -1
            End If
            If globals.noaudio Then vcx.AudioDeviceIndex = -1
            ' A new positive frame rate sets the timer to 1000 / rate milliseconds, e.g. 2 frames
            ' per second gives 500 ms; the timer is disabled while its interval changes. A rate of
            ' 0 keeps the old interval here.
            If wasframerate <> cam.framerates AndAlso cam.framerates > 0 Then
                TimerGrabFrame.Enabled = False
                TimerGrabFrame.Interval = CInt(1000 / Val(cam.framerates))
                TimerGrabFrame.Enabled = True
                vcx.CaptureRate = cam.framerates
            End If
            ' A new input size only needs a restart when the camera was active and stays active;
            ' the restart itself happens below, in the branch where the active flag did not
            ' change.
            If wasinputvideosize <> cam.inputvideosize Then
                If wasactive AndAlso cam.active Then
                    startframegrabber = True
                End If
            End If
            ' Switching the camera on or off resets the timer interval, and a running video server
            ' is switched off through vserver_property before cam_open_or_close runs.
            If wasactive <> cam.active Then
                TimerGrabFrame.Enabled = False
                TimerGrabFrame.Interval = CInt(1000 / Val(cam.framerates))
                TimerGrabFrame.Enabled = True
                vcx.CaptureRate = cam.framerates
                If vserver.active And Not cam.active Then
                    vserver.active = False
                    vserver_property = vserver
                End If
                cam_open_or_close(cam.active)
            Else
                If wasframerate <> cam.framerates AndAlso cam.framerates > 0 Then
                    TimerGrabFrame.Enabled = False
                    TimerGrabFrame.Interval = CInt(1000 / Val(cam.framerates))
                    TimerGrabFrame.Enabled = True
                    vcx.CaptureRate = cam.framerates
                End If
                ' Restart for a changed input size: a running video server is stopped before the
                ' camera closes, started again only if it was running, and videocheckconditions
                ' asks for a re-check.
                If startframegrabber Then
                    utils.UpdateServerLog = "Restart Cam " & camName()
                    If vserver.active Then
                        utils.UpdateServerLog = "Restart Video Server" & camName()
                        restartvserver = True
                        manage_vserver(False)
                    End If
                    cam_open_or_close(False)
                    cam_open_or_close(True)
                    If restartvserver Then
                        manage_vserver(True)
                    End If
                    vserver.videocheckconditions = True
                End If
            End If
            ' When the driver zoom choice changed, a head zoom is reset with zoom_internal 0 if
            ' driver zoom had been on, then the old zoom factor is applied again through Zoom,
            ' which now sends it either to the head or to zoomer.
            If cam.active Then
                If cam.driverzoom <> wasdriverzoom Then
                    If wasdriverzoom Then
                        If Not mover Is Nothing Then
                            ptzEnqueue("zoom_internal", 0)
                        End If
                    End If
                    Zoom(wasZoom)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Camera settings, saved as cam.xml. inputvideosize is WxH optionally followed by more size
    ''' data and a comma with a color format; framerates is frames per second and sets the grab
    ''' timer; minzoom and maxzoom bound Zoom.
    ''' </summary>
    Public Structure camstruc
        Dim active As Boolean
        Dim camrunning As Boolean
        Dim name As String
        Dim isTuner As Boolean
        Dim hasVideoInputs As Boolean
        Dim selectedVideoInput As Integer
        Dim inputvideosize As String
        Dim outputsize As String
        Dim videoquality As Integer

        Dim camdevice As String
        Dim camurl As String
        Dim camuser As String
        Dim campw As String
        Dim previewaudio As Boolean
        Dim enablehighres As Boolean
        Dim nolimit As Boolean
        Dim maxmjpeg As Integer
        Dim framerates As Double
        Dim webcamtext As String
        Dim driverzoom As Boolean
        Dim minzoom As Double
        Dim maxzoom As Double
        Dim showframerate As Boolean
        Dim configchangedutc As DateTime
    End Structure

    ''' <summary>
    ''' The setter opens or closes the head only when active changes. The invert flags are copied to
    ''' mover on every assignment, and an exception there, as when mover is still Nothing before
    ''' DevInit, is ignored.
    ''' </summary>
    Public Property ptz_property() As ptzstruc
        Get
            Return ptz
        End Get
        Set(ByVal Value As ptzstruc)
            Dim wasactive As Boolean = ptz.active
            ptz = Value
            ptz.configchangedutc = Now.ToUniversalTime
            If ptz.webcampossave Then
            End If
            If wasactive <> ptz.active Then
                sphere_open_or_close(ptz.active)
            End If
            Try
                mover.invertupdown = ptz.invertupdown
                mover.invertleftright = ptz.invertleftright
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The setter compares with the previous settings: a new profile name is looked up in vprofiles
    ''' and an unknown one switches the server off; a new audio device reconnects vcx; a change of
    ''' active starts or stops the server, and a profile change on a running server restarts it.
    ''' Video save and video server exclude each other, so an active video save forces active off
    ''' here.
    ''' </summary>
    Public Property vserver_property() As vserverstruc
        Get
            Return vserver
        End Get
        Set(ByVal Value As vserverstruc)
            Dim oldvserver As vserverstruc = vserver
            Dim restart As Boolean = False
            vserver = Value
            vserver.configchangedutc = Now.ToUniversalTime
            If oldvserver.vwmtversion <> vserver.vwmtversion Then
                SetVprofiles()
            End If
            Dim i As Integer
            ' Example: vprofiles holds A, B and C and vprofile becomes B, so currentvsprofile is
            ' 1; for a name not in the list it stays -1 and active is cleared.
            If oldvserver.vprofile <> vserver.vprofile Then
                If oldvserver.active And vserver.active Then
                    restart = True
                End If
                vserver.currentvsprofile = -1
                vserver.videocheckconditions = True
                If vprofiles Is Nothing Then
                    SetVprofiles()
                End If
                For i = 0 To vprofiles.Length - 1
                    If vserver.vprofile = vprofiles(i) Then
                        vserver.currentvsprofile = i
                        Exit For
                    End If
                Next
                If vserver.currentvsprofile = -1 Then
                    vserver.active = False
                End If
            End If
            If oldvserver.vaudiodevice <> vserver.vaudiodevice Then
                reconnect(True)
            End If
            If videosave.active Then
                vserver.active = False
                If globals.debugactive Then
                    globals.logger.write("VideoSave active, attempt to start Video Server??")
                End If
            Else
                If oldvserver.active <> vserver.active Then
                    manage_vserver(vserver.active)
                    vserver.videocheckconditions = True
                ElseIf restart Then
                    utils.UpdateServerLog = "Restarting Video Server " & camName()
                    vserver_stop()
                    manage_vserver(vserver.active)
                End If
                vserver.videocheckconditions = True
                If globals.debugactive Then
                    globals.logger.write("vserver set " & vserver.ToString)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter checks the motion email server, refuses activation with a save interval of 0 or
    ''' with manual motion checking at trigger 0, recomputes domotioncheck, then keeps the
    ''' LocalSaver in step: a new one when switching on, the final settings handed to the old one
    ''' before it is dropped when switching off, otherwise the new settings passed on.
    ''' </summary>
    Public Property localsave_property() As localsavestruc
        Get
            Return localsave
        End Get
        Set(ByVal Value As localsavestruc)
            Dim wasactive As Boolean = localsave.active
            ' Value.motion is a field of the local copy, so the ByRef call changes Value itself
            ' and the checked version is what gets stored.
            verify_motion(Value.motion, "Local Save")
            localsave = Value
            If localsave.active AndAlso localsave.saveinterval = 0 Then
                localsave.active = False
                utils.UpdateServerLog = "Local Save " & camName() & " deactivated, Save Interval was 0"
            End If
            If localsave.motion.motioncheck AndAlso localsave.motion.MotionTrigger = 0 AndAlso Not localsave.motion.AutoTrigger Then
                utils.UpdateServerLog = "Local Save Motion Detection " & camName() & " deactivated, Motion Trigger was 0"
                localsave.active = False
            End If
            setDoMotionCheck()
            If wasactive <> localsave.active Then
                If localsave.active Then
                    localsaver = New LocalSaver(camnr)
                    localsaver.localsave_property = localsave
                Else
                    If Not localsaver Is Nothing Then
                        localsaver.localsave_property = localsave
                    End If
                    localsaver = Nothing
                End If
            ElseIf Not localsaver Is Nothing Then
                localsaver.localsave_property = localsave
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same steps as localsave_property, with an ftpSaver in place of the LocalSaver.
    ''' </summary>
    Public Property ftp_property() As ftpstruc
        Get
            Return ftp
        End Get
        Set(ByVal Value As ftpstruc)
            Dim wasactive As Boolean = ftp.active
            verify_motion(Value.motion, "FTP")
            ftp = Value
            If ftp.active AndAlso ftp.saveinterval = 0 Then
                ftp.active = False
                utils.UpdateServerLog = "FTP Upload " & camName() & " deactivated, Save Interval was 0"
            End If
            If ftp.motion.motioncheck AndAlso ftp.motion.MotionTrigger = 0 AndAlso Not ftp.motion.AutoTrigger Then
                utils.UpdateServerLog = "FTP UPload Motion Detection " & camName() & " deactivated, Motion Trigger was 0"
                ftp.active = False
            End If
            setDoMotionCheck()
            If wasactive <> ftp.active Then
                If ftp.active Then
                    ftpsaver = New ftpSaver(camnr)
                    ftpsaver.ftp_property = ftp
                Else
                    If Not ftpsaver Is Nothing Then
                        ftpsaver.ftp_property = ftp
                    End If
                    ftpsaver = Nothing
                End If
            ElseIf Not ftpsaver Is Nothing Then
                ftpsaver.ftp_property = ftp
            End If
        End Set
    End Property

    Public Property CaptionInfo_property() As CaptionStruc
        Get
            Return CaptionInfo
        End Get
        Set(ByVal Value As CaptionStruc)
            CaptionInfo = Value
        End Set
    End Property

    Public Property motionpiclocalsave_property() As motionpicturestruc
        Get
            Return motionpiclocalsave
        End Get
        Set(ByVal Value As motionpicturestruc)
            motionpiclocalsave = Value
        End Set
    End Property

    Public Property motionpicftp_property() As motionpicturestruc
        Get
            Return motionpicftp
        End Get
        Set(ByVal Value As motionpicturestruc)
            motionpicftp = Value
        End Set
    End Property

    ''' <summary>
    ''' Closing is cancelled and the form only hidden, so closing the window never tears down the
    ''' camera; halt and shutdown do that.
    ''' </summary>
    Private Sub frmvcx_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Visible = False
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Uploads the current frame once through vcx. With test set, the outcome is shown in a message
    ''' box and a failure is also logged; without test the result is dropped.
    ''' </summary>
    Sub UploadOneFrame(ByVal ftphost As String, ByVal ftpuser As String, ByVal ftppassword As String, ByVal ftpdir As String, ByVal ftpfile As String, ByVal ftpport As Integer, ByVal picturequality As Integer, ByVal test As Boolean)
        Dim Result As Boolean
        Result = vcx.UploadFrame(ftphost, ftpuser, ftppassword, ftpdir, ftpfile, ftpport, picturequality)
        If test And Not Result Then
            RaiseEvent LogEntry("FTP Upload failed")
            utils.myMsgBox("Upload to " & ftphost & " as " & ftpuser & " failed ", MsgBoxStyle.Critical, "FTP Upload")
        ElseIf test Then
            utils.myMsgBox("Upload to " & ftphost & " as " & ftpuser & " succeeded ", MsgBoxStyle.Information, "FTP Upload")
        End If
    End Sub
    ''' <summary>
    ''' Binds this form to a device name. Names containing "Web Video" or "TPZOnly" get index -2;
    ''' other names must equal an entry of globals.devicelist, the last match winning. Only when a
    ''' device was found are the saved settings read and DevInit started on an above-normal thread,
    ''' and True then comes back while setup is still running; initdone tells when it has finished.
    ''' </summary>
    Public Function setDevice(ByVal thisdevice As String, ByVal fcamnr As Integer, ByVal fdispcamnr As Integer) As Boolean
        Dim result As Boolean = False
        deviceidx = -1
        camnr = fcamnr
        dispcamnr = fdispcamnr
        If thisdevice.IndexOf("Web Video") > -1 Or thisdevice.IndexOf("TPZOnly") > -1 Then
            deviceidx = -2
            cam.camdevice = thisdevice
        Else
            For found As Integer = 0 To globals.devicelist.Length - 1
                If globals.devicelist(found) = thisdevice Then
                    cam.camdevice = thisdevice
                    deviceidx = found
                End If
            Next
        End If
        ' The offline picture shows until frames arrive.
        PictureBoxImage.Image = New Bitmap(FormGlobals.startpath & "img/offline.jpg")
        If deviceidx <> -1 Then
            read_config()
            ' A config without camurl leaves it Nothing, and set_read_values and cam_property call
            ' StartsWith on it.
            If cam.camurl Is Nothing Then cam.camurl = ""
            DevInitThread = New System.Threading.Thread(AddressOf DevInit)
            DevInitThread.Name = "Device Init " & thisdevice
            DevInitThread.Priority = Threading.ThreadPriority.AboveNormal
            vcx.VideoDeviceIndex = deviceidx
            DevInitThread.Start()
            result = True
        End If
        Return result
    End Function
    ''' <summary>
    ''' Runs on its own thread. The order matters: the video sizes must be known and zoomer and
    ''' mover must exist before set_read_values, which reopens camera and head with the saved
    ''' settings. Priority returns to normal and initdone turns True only at the end.
    ''' </summary>
    Private Sub DevInit()
        If globals.debugactive Then globals.logger.write(camName() & " DevInit")
        PictureMemory.setCamNr(camnr)
        refreshvideosizes(True)
        Overlay = New Overlay
        If globals.debugactive Then globals.logger.write(camName() & " DevInit zoomer")
        zoomer = New ImageZoomer(camnr)
        If globals.debugactive Then globals.logger.write(camName() & " DevInit mover")
        mover = New mover(camnr, globals.debugactive)
        mover.invertleftright = ptz.invertleftright
        mover.invertupdown = ptz.invertupdown
        If globals.debugactive Then globals.logger.write(camName() & " DevInit set configured values")
        set_read_values()
        If globals.debugactive Then globals.logger.write(camName() & " DevInit done")
        DevInitThread.Priority = Threading.ThreadPriority.Normal
        utils.Activity = " Init done"
        initdone = True
    End Sub

    Public Function getCamNr() As Integer
        Return camnr
    End Function
    ''' <summary>
    ''' Video server settings, saved as vserver.xml. vport and vclients are strings turned into
    ''' numbers with Val; currentvsprofile is the index of vprofile in vprofiles, -1 when unknown;
    ''' vaudiodevice and vaudiochannel of -1 mean unset and make vserver_ok fail; vserverrunning is
    ''' runtime state cleared on load.
    ''' </summary>
    Public Structure vserverstruc
        Dim active As Boolean
        Dim vport As String
        Dim vserverrunning As Boolean
        Dim vsondemand As Boolean
        Dim vsbroadcast As Boolean
        Dim vsbroadcasturl As String
        Dim vsusername As String
        Dim vspassword As String
        Dim currentvsprofile As Integer
        Dim vwmtversion As Integer
        Dim vclients As String
        Dim audiofeedback As Boolean
        Dim vprofile As String
        Dim vaudiodevice As Integer
        Dim vaudiochannel As Integer
        Dim videocheckconditions As Boolean
        Dim configchangedutc As DateTime
        Dim author As String
    End Structure
    ''' <summary>
    ''' Returns an empty string when a resolution change is allowed, otherwise the reason; changes
    ''' are refused while the video server or the video save is active.
    ''' </summary>
    Public Function MaySwitchRes() As String
        Dim Result As String = ""
        With vserver_property
            If .active Then
                Result = "This function is not available if the video server is active"
                RaiseEvent LogEntry(camName() & " No Size Switching with Video Server active")
            ElseIf videosave_property.active Then
                Result = "This function is not available if the video save is active"
                RaiseEvent LogEntry(camName() & " No Size Switching with Video Save active")
            End If
        End With
        Return Result
    End Function
    ''' <summary>
    ''' Changes the capture resolution from a string containing resolution=WxH. The color suffix of
    ''' inputvideosize, from its first comma on, is kept: with "320x240xN, YUY2" and
    ''' resolution=640x480 the new inputvideosize is "640x480, YUY2", set only if some camvideosizes
    ''' entry contains "640x480". vcx and zoomer get the new size in any case and the previous zoom
    ''' factor is applied again. Returns "" on success, an HTML error without a resolution, or the
    ''' MaySwitchRes reason.
    ''' </summary>
    Public Function switch(ByVal params As String) As String
        Dim result As String
        result = MaySwitchRes()
        If result > "" Then
        Else
            Dim resmatcher As System.Text.RegularExpressions.Regex
            Dim resmatch As System.Text.RegularExpressions.Match
            Dim saveconfig As camstruc = cam
            Dim sres As String = ""
            Dim sinp As String = cam.inputvideosize
            Dim sout As String = ""
            Dim newZoom As Double = zoomer.zoom
            Dim i As Integer
            Dim w As Integer
            Dim h As Integer
            w = 0
            h = 0
            If sinp.IndexOf(",") > -1 Then
                sout = sinp.Substring(sinp.IndexOf(","))
            End If
            resmatcher = New System.Text.RegularExpressions.Regex("resolution=(\d+)x(\d+)")
            resmatch = resmatcher.Match(params)
            If resmatch.Success Then
                ' Regex groups are strings; assigning them to Integer converts them, e.g. "640" to
                ' 640.
                w = resmatch.Groups.Item(1).Value
                h = resmatch.Groups.Item(2).Value
                sres = resmatch.Groups.Item(1).Value & "x" & resmatch.Groups.Item(2).Value
                For i = 0 To camvideosizes.Length - 1
                    If camvideosizes(i).IndexOf(sres) > -1 Then
                        cam.inputvideosize = sres & sout
                        cam.outputsize = sres
                        Exit For
                    End If
                Next
                Dim imgsize As New Size(w, h)
                vcx.SetVideoFormat(imgsize.Width, imgsize.Height)
                zoomer.inputSize(imgsize)
                zoomer.OutputSize(sres)
                Zoom(newZoom)
                result = ""
                If globals.debugactive Then
                    RaiseEvent LogEntry("Switched to " & sres & ", zoom is " & Str(zoomer.zoom) & " now")
                End If
            Else
                result = "<font color=""red""><b>Error:</b> Resolution not defined</font>"
            End If
        End If
        Return result
    End Function
    ''' <summary>
    ''' With height 0 it switches to the largest size in camvideosizes by width × height, after
    ''' writing the current size into width and height so the caller can switch back; of 160x120 and
    ''' 640x480, areas 19200 and 307200, it picks 640x480. A nonzero height switches to the given
    ''' size. Returns True only when switch reports success; a current size without a WxH pattern
    ''' returns False without switching.
    ''' </summary>
    Public Function switchmax(ByRef width As Integer, ByRef height As Integer) As Boolean
        Dim result As String
        Dim imgsize As System.Drawing.Size
        result = MaySwitchRes()
        If result > "" Then
            switchmax = False
        Else
            switchmax = False
            Dim newZoom As Double = zoomer.zoom
            If height = 0 Then
                ' no parameters, set to max
                Dim oldsize As Integer = -1
                Dim resmatcher As System.Text.RegularExpressions.Regex
                Dim resmatch As System.Text.RegularExpressions.Match
                resmatcher = New System.Text.RegularExpressions.Regex("(\d+)x(\d+)")
                resmatch = resmatcher.Match(cam.inputvideosize)
                If resmatch.Success Then
                    Dim i As Integer
                    Dim size As Integer
                    Dim w As Integer
                    Dim h As Integer
                    width = resmatch.Groups.Item(1).Value
                    height = resmatch.Groups.Item(2).Value
                    w = 0
                    h = 0
                    size = 0
                    For i = 0 To camvideosizes.Length - 1
                        resmatch = resmatcher.Match(camvideosizes(i))
                        If resmatch.Success Then
                            If CInt(resmatch.Groups.Item(1).Value) * CInt(resmatch.Groups.Item(2).Value) > size Then
                                w = resmatch.Groups.Item(1).Value
                                h = resmatch.Groups.Item(2).Value
                                size = w * h
                                oldsize = i
                            End If
                        End If
                    Next
                    If oldsize > -1 Then
                        imgsize = New System.Drawing.Size(w, h)
                    End If
                Else
                    Exit Function
                End If
            Else
                imgsize = New System.Drawing.Size(width, height)
            End If
            switchmax = switch("resolution=" & Trim(Str(imgsize.Width)) & "x" & Trim(Str(imgsize.Height))) = ""
        End If
    End Function
    ''' <summary>
    ''' Returns one picture at the largest supported size as bytes, or Nothing when switching is
    ''' refused or fails. The first switchmax call gets two zero variables and fills them with the
    ''' current size; the second call passes them back in the same positions, so the camera returns
    ''' to its previous resolution.
    ''' </summary>
    Public Function maximgbytes() As Byte()
        Dim w As Integer
        Dim result() As Byte = Nothing
        w = 0
        Dim height As Integer = 0
        If switchmax(height, w) Then
            Try
                Dim img As Image
                Dim i As Integer = 0
                ' Each pass waits 350 ms so the new format can deliver frames. The loop ends when a
                ' grab returns an image of nonzero width or after pass 16; an exception inside a
                ' pass just leads to another pass.
                Do
                    Try
                        i += 1
                        System.Threading.Thread.Sleep(350)
                        img = vcxGrabFrame()
                        If Not cam.driverzoom Then img = zoomer.getimage(img)
                        If globals.debugactive Then globals.logger.write("get highres picture try # " & i & " " & img.Width & "x" & img.Height)
                        ' Pass 16, the last, grabs twice.
                        If img.Width > 0 Or i > 15 Then
                            img = vcxGrabFrame()
                            If img.Width > 0 Then Exit Do
                        End If
                    Catch ex As Exception
                    End Try
                Loop While i <= 15
                If CaptionInfo.Active Then
                    img = Overlay.DoOverlay(img, CaptionInfo, True)
                End If
                result = utils.img2bytes(img)
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("Error in MaxImgBytes: " & ex.Message)
            End Try
            switchmax(height, w)
        End If
        Return result
    End Function
#End Region
    ''' <summary>
    ''' Caption settings in memory. CaptionSaveStruc is the form written to caption.xml, with the
    ''' font name and an HTML color string in place of the Font and Color objects. With Preview set,
    ''' TimerGrabFrame_doit stores pictures without the caption.
    ''' </summary>
    Public Structure CaptionStruc
        Public Active As Boolean
        Public Font As Drawing.Font
        Public Color As Drawing.Color
        Public Position As String
        Public DateShow As Boolean
        Public TimeShow As Boolean
        Public DateFront As Boolean
        Public TimeFront As Boolean
        Public Size As Integer
        Public Text As String
        Public Shadow As Boolean
        Public Transparent As Boolean
        Public Preview As Boolean
        Public FromFile As Boolean
    End Structure
    Public Structure CaptionSaveStruc
        Public Active As Boolean
        Public FontName As String
        Public Color As String
        Public Position As String
        Public DateShow As Boolean
        Public TimeShow As Boolean
        Public DateFront As Boolean
        Public TimeFront As Boolean
        Public Size As Integer
        Public Text As String
        Public Shadow As Boolean
        Public Transparent As Boolean
        Public Preview As Boolean
        Public FromFile As Boolean
    End Structure
    ''' <summary>
    ''' Opens or closes the camera on the form's thread, invoking itself there when needed. Opening
    ''' checks licences against globals.maxcams and that the device is listed, reconnects vcx with
    ''' frame rate and audio, detects a tuner and video inputs, applies the input size, resets zoom
    ''' to 1 and starts the grab timer. Closing stops the grab timer, video server and saver timers
    ''' and shows the offline or pan/tilt picture. Unless the licence check fails, both paths end by
    ''' recounting active cameras and raising ListedUpdate.
    ''' </summary>
    Private Function cam_open_or_close(ByVal dostart As Boolean) As Boolean
        cam_open_or_close = True
        If Me.vcx.InvokeRequired Then
            If globals.debugactive Then globals.logger.write("cam_open_or_close Invoke")
            Dim d As New cam_open_or_closeCallback(AddressOf cam_open_or_close)
            cam_open_or_close = Me.Invoke(d, New Object() {dostart})
        Else
            If dostart Then
                Dim foundit As Boolean = False
                ' OnlineCamCounter is asked with this camnr; when it already reaches maxcams the
                ' camera is left off and no notification follows.
                If utils.OnlineCamCounter(camnr, False) >= globals.maxcams Then
                    RaiseEvent LogEntry("Cam " & camName() & " no more cam licenses available")
                    cam.active = False
                    cam.camrunning = False
                    Exit Function
                Else
                    If Not foundit Then
                        For found As Integer = 0 To globals.devicelist.Length - 1
                            If globals.devicelist(found) = cam.camdevice And cam.camdevice > "" Then
                                foundit = True
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' Only an unlisted local device fails here; names starting with "Web Video" or
                ' "TPZOnly" pass without a list entry.
                If Not foundit And (Not cam.camdevice.StartsWith("Web Video") And Not cam.camdevice.StartsWith("TPZOnly")) Then
                    RaiseEvent LogEntry("Device " & cam.camdevice & " is not available")
                    cam.active = False
                    cam.camrunning = False
                Else
                    If globals.debugactive Then globals.logger.write(cam.camdevice & " start")
                    ' A connected control is disconnected first, so the rate and audio indexes
                    ' below are set before the connection is made again.
                    If vcx.Connected Then
                        vcxConnected(False)
                    End If
                    vcx.CaptureRate = cam.framerates
                    vcx.AudioDeviceIndex = vserver.vaudiodevice
                    vcx.AudioInputIndex = vserver.vaudiochannel
                    If vcxConnected(True) Then
                        Dim Opened As Boolean
                        Dim newtunerchannel As Integer
                        Dim vii As Integer
                        Opened = OpenPreviewWindow()
                        motiondetected = 0
                        If Opened Then
                            ' The value returned by SetTunerChannel(-1) decides: above 0 marks the
                            ' device as a tuner and loads tuner.txt.
                            newtunerchannel = vcx.SetTunerChannel(-1)
                            If newtunerchannel > 0 Then
                                cam.isTuner = True
                                read_tuner_channels()
                            Else
                                cam.isTuner = False
                            End If
                            cam.hasVideoInputs = vcx.GetVideoInputCount > 0
                            If cam.hasVideoInputs Then
                                readwrite_video_inputs()
                                vcx.VideoInputIndex = cam.selectedVideoInput
                                utils.UpdateServerLog = camName() & " switched Video Input to " & vcx.GetVideoInputName(vcx.VideoInputIndex)
                                If globals.debugactive Then globals.logger.write("Has Video Inputs " & cam.hasVideoInputs.ToString)
                            End If
                            If globals.debugactive Then globals.logger.write("cam_open: Start Frame Grabber")
                            SetInputVideoSize(cam.inputvideosize)
                            ' InputVideoSize becomes the position of an exact match of
                            ' inputvideosize in camvideosizes, searched from index 1; without a
                            ' match it keeps its previous value.
                            For vii = 1 To camvideosizes.Length - 1
                                If camvideosizes(vii) = cam.inputvideosize Then
                                    InputVideoSize = vii
                                    Exit For
                                End If
                            Next
                            'set bounds
                            Zoom(1)
                            start_TimerGrabFrame()
                            cam.active = True
                        End If
                    Else
                        cam_open_or_close = False
                        If globals.debugactive Then globals.logger.write("Failed to open cam " & camName() & " " & cam.camdevice)
                        utils.WarningServerLog = "Failed to open cam " & camName() & " " & cam.camdevice
                        cam.active = False
                    End If
                End If
            Else
                stop_TimerGrabFrame()

                If vserver.active Then
                    vserver_stop()
                End If
                ' A saver timer is stopped without checking that the saver exists; when it is
                ' Nothing the exception is absorbed by the empty Catch.
                Try
                    If ftp.active Then ftpsaver.TimerGrabFrame.Stop()
                Catch ex As Exception
                End Try
                Try
                    If localsave.active Then localsaver.TimerGrabFrame.Stop()
                Catch ex As Exception
                End Try
                If globals.debugactive Then globals.logger.write("cam ClosePreviewWindow")
                ClosePreviewWindow()
                cam.active = False
                cam.camrunning = False
                Dim res As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmvcx))
                If ptz.active Then
                    If System.IO.File.Exists(FormGlobals.startpath & "img/ptz.jpg") Then
                        PictureBoxImage.Image = New Bitmap(FormGlobals.startpath & "img/ptz.jpg")
                    End If
                Else
                    If System.IO.File.Exists(FormGlobals.startpath & "img/offline.jpg") Then
                        PictureBoxImage.Image = New Bitmap(FormGlobals.startpath & "img/offline.jpg")
                    End If
                End If
                cam.active = False
            End If
            statechanged = True
            Try
                ' OnlineCamCounter(-1, False) counts over all cameras; the log line and
                ' ListedUpdate tell the main form the new state. A failure here is only logged, so
                ' the open or close result stands.
                globals.onlinecams = utils.OnlineCamCounter(-1, False)
                If globals.onlinecams <= 0 Then
                    utils.WarningServerLog = "No Device active"
                ElseIf globals.onlinecams = 1 Then
                    utils.UpdateServerLog = "One Device active"
                Else
                    utils.UpdateServerLog = globals.onlinecams.ToString & " Devices active"
                End If
                RaiseEvent ListedUpdate()
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("Cam_open_or_close error on notification: " & ex.Message)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Pan/tilt settings, saved as ptz.xml. devicename selects the device type in
    ''' sphere_open_or_close, tpdevice is handed to mover, webcamposx, webcamposy and webcamposz are
    ''' the position restored after homing when webcamposrestore is set, and followMotion lets
    ''' TimerGrabFrame_doit steer toward motion.
    ''' </summary>
    Public Structure ptzstruc
        Dim active As Boolean
        Dim ptzrunning As Boolean
        Dim devicename As String
        Dim tpdevice As String
        Dim invertleftright As Boolean
        Dim invertupdown As Boolean
        Dim webcamposx As Integer
        Dim webcamposy As Integer
        Dim webcamposz As Double
        Dim webcampossave As Boolean
        Dim webcamposrestore As Boolean
        Dim stepdelay As Integer
        Dim AlternativeHoming As Boolean
        Public followMotion As Boolean
        Dim configchangedutc As DateTime
    End Structure
    ''' <summary>
    ''' Opens or closes the head through mover. Opening needs a devicename; its text picks a
    ''' one-letter type for OpenTiltPanDevice, then the mover starts and a home move is queued. With
    ''' webcamposrestore it waits up to 10 × 300 ms for homing to end, one more second for type T,
    ''' then queues the saved position and zoom. At the end ptz.active and ptzrunning mirror
    ''' mover.active, whatever the branch set before.
    ''' </summary>
    Private Sub sphere_open_or_close(ByVal activate As Boolean)
        If activate Then
            If globals.debugactive Then globals.logger.write("open PTZ")
            If ptz.devicename Is Nothing Or ptz.devicename = "" Then
                If globals.debugactive Then globals.logger.write("No TPZ device selected")
                utils.WarningServerLog = "No TPZ device selected, can't start"
                ptz.active = False
                mover.active = False
                statechanged = True
                ptz.ptzrunning = False
                Exit Sub
            End If
            Dim devicetype As String = ""
            ' A name matching none of the four patterns leaves the type empty.
            If ptz.devicename.IndexOf("Logitech PTZ") > -1 Then
                devicetype = "L"
            ElseIf ptz.devicename.IndexOf("QuickCam Orbit/Sphere MP") > -1 Then
                devicetype = "L"
            ElseIf ptz.devicename.IndexOf("Creative Live! Motion") > -1 Then
                devicetype = "C"
            ElseIf ptz.devicename.IndexOf("TrackerPod") > -1 Then
                devicetype = "T"
            End If
            Try
                mover.OpenTiltPanDevice(ptz.tpdevice, devicetype)
                mover.setAlternativeHoming(ptz.AlternativeHoming)
                mover.start_mover()
                ptzEnqueue("home")
                If ptz.webcamposrestore Then
                    Dim wt As Integer = 10
                    Do While mover.moving() And wt > 0
                        wt -= 1
                        System.Threading.Thread.Sleep(300)
                    Loop
                    If devicetype = "T" Then
                        If globals.debugactive Then globals.logger.write("TrackerPod restore position: give it an extra second...")
                        System.Threading.Thread.Sleep(1000)
                    End If
                    ' The position goes through the Integer overload with value 5; the zoom goes
                    ' through the Double overload, so a webcamposz of 1.2 is queued as 20.
                    ptzEnqueue("pos-" & Trim(Str(ptz.webcamposx)) & "," & Trim(Str(ptz.webcamposy)), 5)
                    ptzEnqueue("zoom", ptz.webcamposz)
                    If globals.debugactive Then globals.logger.write("restore saved position: x" & Str(ptz.webcamposx) & " y" & Str(ptz.webcamposy) & " z" & Str(ptz.webcamposz))
                End If
                ptz.active = mover.active
                ptz.ptzrunning = ptz.active
                If Not cam.active Then
                    If System.IO.File.Exists(FormGlobals.startpath & "img/ptz.jpg") Then
                        PictureBoxImage.Image = New Bitmap(FormGlobals.startpath & "img/ptz.jpg")
                    End If
                End If
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("main open sphere error " & ex.Message & " " & ex.StackTrace)
                ptz.active = False
                mover.CloseDevice()
            End Try
        Else
            If globals.debugactive Then globals.logger.write("close PTZ")
            Try
                mover.stop_mover()
                mover.CloseDevice()
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("main close sphere error " & ex.Message)
            End Try
            ptz.active = False
            ptz.ptzrunning = False
            If Not cam.active Then
                If System.IO.File.Exists(FormGlobals.startpath & "img/offline.jpg") Then
                    PictureBoxImage.Image = New Bitmap(FormGlobals.startpath & "img/offline.jpg")
                End If
            End If
        End If
        ptz.active = mover.active
        statechanged = True
        ptz.ptzrunning = ptz.active
        RaiseEvent ListedUpdate()
    End Sub

    ''' <summary>
    ''' Fills the shared globals.audiodevices and globals.audiochannels tables, and does nothing
    ''' with noaudio set, a negative device index, or an already filled first entry. For each audio
    ''' device it reconnects vcx with that device and records its name and up to eleven input names,
    ''' indexes 0 to 10. Errors are caught per stage, and step_ tells in the debug log which stage
    ''' failed.
    ''' </summary>
    Public Sub SetAudioDevices()
        If globals.debugactive Then globals.logger.write("Set Audio Devices")
        Dim camtestvideodeviceindex As Integer
        Dim camtestconnected As Boolean
        Dim step_ As String = ""
        camtestconnected = vcx.Connected
        camtestvideodeviceindex = vcx.VideoDeviceIndex
        Dim cnt As Integer
        Dim camtestaudiodevicecount As Integer
        Dim camtesttunerchannel As Integer
        Try
            step_ = "have video devices"
            If vcx.VideoDeviceIndex >= 0 Then
                step_ = "connect"
                If Not globals.noaudio Then
                    camtestaudiodevicecount = vcx.GetAudioDeviceCount()
                    If globals.audiodevices(0) = "" Then
                        ReDim globals.audiodevices(camtestaudiodevicecount)
                        ReDim globals.audiochannels(camtestaudiodevicecount, 10)
                    Else
                        Exit Sub
                    End If
                    Try
                        If vcxConnected(True) Then
                            camtesttunerchannel = vcx.SetTunerChannel(-1)
                            If camtesttunerchannel >= 0 Then
                                cam.isTuner = True
                            End If
                            step_ = "connected"
                        Else
                            utils.WarningServerLog = "Failed to connect to " & camName()
                        End If
                    Catch ex As Exception
                        If globals.debugactive Then globals.logger.write("SetAudioDevices Error " & ex.Message)
                    End Try
                    ' Each device is selected by disconnecting, setting the index and connecting
                    ' again before its input names are read.
                    Try
                        For cnt = 0 To vcx.GetAudioDeviceCount - 1
                            step_ = "read " & vcx.GetAudioDeviceName(cnt)
                            vcxConnected(False)
                            vcx.AudioDeviceIndex = cnt
                            If vcxConnected(True) Then
                                globals.audiodevices(cnt) = vcx.GetAudioDeviceName(cnt)
                                If globals.debugactive Then globals.logger.write("Set Audio Channels for " & globals.audiodevices(cnt))
                                cnt = vcx.AudioDeviceIndex
                                For i As Integer = 0 To System.Math.Min(vcx.GetAudioInputCount - 1, 10)
                                    globals.audiochannels(cnt, i) = vcx.GetAudioInputName(i)
                                    If globals.debugactive Then globals.logger.write(globals.audiochannels(cnt, i))
                                Next i
                            Else
                                If globals.debugactive Then globals.logger.write("Failed to connect while analyzing audio devices")
                            End If
                        Next
                    Catch ex As Exception
                        If globals.debugactive Then globals.logger.write("SetAudioDevice " & step_ & " error " & ex.Message)
                    End Try
                End If
            End If
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("SetAudioDevices " & step_ & " Error: " & ex.Message)
        End Try
    End Sub
#Region " server "

    ''' <summary>
    ''' Starts or stops the video server on the form's thread. Motion checking is paused for the
    ''' duration and restored afterwards, and the wait cursor shows meanwhile; cursor errors are
    ''' ignored. A start happens only when the server is not running and vcx is connected, a stop
    ''' only when it is running; ListedUpdate is raised in every case.
    ''' </summary>
    Public Sub manage_vserver(ByVal dostart As Boolean)
        Static cv As Integer = 0
        Dim restartmotioncheck As Boolean
        restartmotioncheck = domotioncheck
        domotioncheck = False
        Try
            Me.Cursor = Cursors.WaitCursor
        Catch
        End Try
        If dostart Then
            If Not vserver.vserverrunning Then
                If vcx.Connected Then
                    utils.Activity = "Start Video Server"
                    If vcx.InvokeRequired Then
                        If globals.debugactive Then globals.logger.write("VserverStart invoked")
                        Dim d As New VserverStartCallback(AddressOf vserver_start)
                        Me.Invoke(d, New Object() {})
                    Else
                        vserver_start()
                    End If
                    statechanged = True
                    cv = 0
                End If
            End If
        Else
            If vserver.vserverrunning Then
                If vcx.InvokeRequired Then
                    If globals.debugactive Then globals.logger.write("VserverStop invoked")
                    Dim d As New VserverStopCallback(AddressOf vserver_stop)
                    Me.Invoke(d, New Object() {})
                Else
                    vserver_stop()
                End If
                statechanged = True
                If vserver.vsondemand And vserver.vserverrunning And streamingclients = 0 AndAlso Not vserver.vsbroadcast Then
                    cv += 1
                    If cv > 30 Then
                        vserver_stopit()
                        cv = 0
                    End If
                End If
                If streamingclients > 0 Then
                    cv = 0
                End If
            End If
        End If
        RaiseEvent ListedUpdate()
        domotioncheck = restartmotioncheck
        Try
            Me.Cursor = Cursors.Default
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Called from TimerGrabFrame_Elapsed about every ten seconds. Each call with the server
    ''' running and no clients raises cw, and the 31st counted call stops the server, roughly five
    ''' minutes of idling; any client resets the count.
    ''' </summary>
    Public Sub manage_vsondemand()
        Static cw As Integer = 0
        If vserver.vserverrunning And streamingclients = 0 Then
            cw += 1
            If cw > 30 Then
                vserver_stopit()
                cw = 0
            End If
        End If
        If streamingclients > 0 Then
            cw = 0
        End If
    End Sub
    ''' <summary>
    ''' Does nothing with noaudio set or while another call is inside. After vserver_ok passes it
    ''' sets WMT version and profile, reconnects vcx if audio device or input differ, and starts a
    ''' push broadcast to vsbroadcasturl or a pull server on vport for vclients clients. A return
    ''' code of 0 sets vserverrunning; active is set after either call regardless of the code, while
    ''' an exception clears both flags.
    ''' </summary>
    Public Sub vserver_start()
        Static vstartinited As Boolean
        If globals.noaudio Then Exit Sub
        If Not vstartinited Then
            Dim vport As Double
            Dim camtestconnected As Boolean
            Try
                vstartinited = True
                If vserver_ok() Then
                    camtestconnected = vcx.Connected
                    vport = Val(vserver.vport)
                    utils.UpdateServerLog = "Start Video Server " & camName() & " on port " & Str(vport)
                    vcx.WMTVersion = vserver.vwmtversion
                    vcx.ProfileIndex = vserver.currentvsprofile
                    If vcx.AudioDeviceIndex <> vserver.vaudiodevice Or vcx.AudioInputIndex <> vserver.vaudiochannel Then
                        vcxConnected(False)
                    End If
                    vcx.AudioDeviceIndex = vserver.vaudiodevice
                    vcx.AudioInputIndex = vserver.vaudiochannel
                    ' vcxConnected(camtestconnected) restores the connection state found on entry.
                    If Not vcxConnected(camtestconnected) Then
                        If globals.debugactive Then globals.logger.write("Failed to connect to cam in vserver_start")
                        utils.WarningServerLog = "Failed to (re)connect to cam device in Video Server Start"
                        Exit Try
                    End If
                    vcx.WMAttributes = cam.name & "|" & vserver.author & "|" & globals.Projectinfo & " www.mibera.ch|rating is 5|" & cam.name
                    If globals.debugactive Then
                        If vserver.vsbroadcast Then
                            globals.logger.write("Video Server Broadcast: URL " & vserver.vsbroadcasturl & " WMTVersion " & vserver.vwmtversion.ToString & " Profile " & vserver.vprofile & " #" & vserver.currentvsprofile.ToString & " Author: " & vserver.author)
                        Else
                            globals.logger.write("Video Server Properties: port " & Str(vport) & " WMTVersion " & vserver.vwmtversion.ToString & " Profile " & vserver.vprofile & " #" & vserver.currentvsprofile.ToString & " Author: " & vserver.author)
                        End If
                    End If
                    Dim ret As Integer
                    If vserver.vsbroadcast Then
                        ret = vcx.StartBroadcastPush(vserver.vsbroadcasturl, vserver.vsusername, vserver.vspassword)
                        If ret = 0 Then
                            vserver.vserverrunning = True
                            If globals.debugactive Then globals.logger.write("video server startbroadcast: " & Str(ret))
                        Else
                            If globals.debugactive Then globals.logger.write("video server startbroadcast failed: " & Str(ret))
                        End If
                    Else
                        ret = vcx.StartBroadcast(vport, Val(vserver.vclients))
                        If ret = 0 Then
                            vserver.vserverrunning = True
                            If globals.debugactive Then globals.logger.write("video server startbroadcast: " & Str(ret))
                        Else
                            If globals.debugactive Then globals.logger.write("video server startbroadcast failed: " & Str(ret))
                        End If
                    End If
                    If vserver.vsondemand Then
                        utils.UpdateServerLog = "Video Server " & camName() & " configured for " & vserver.vclients & " clients"
                    Else
                        utils.UpdateServerLog = "Video Server " & camName() & " ready for " & vserver.vclients & " clients"
                    End If
                    vcx.PreviewAudio = True
                    vcx.PreviewAudio = cam.previewaudio
                    vserver.active = True
                Else
                    vserver.active = False
                End If
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("vserver start failed " & ex.Message & vbNewLine & ex.StackTrace)
                utils.UpdateServerLog = "Video Server " & camName() & " start failed " & ex.Message
                vserver.vserverrunning = False
                vserver.active = False
            End Try
            vstartinited = False
        Else
            If globals.debugactive Then globals.logger.write("vserver start called already")
        End If
    End Sub
    ''' <summary>
    ''' Starts an on-demand pull server when it is on-demand, not running and not a push broadcast.
    ''' vserverrunning is set before StartBroadcast and cleared again on a nonzero return;
    ''' vserverstarting is cleared either way.
    ''' </summary>
    Public Sub mmsstart()
        Dim vport As Double
        If vserver.vsondemand And vserver.vserverrunning = False Then
            If Not vserver.vsbroadcast Then
                vserver.vserverrunning = True
                vport = Val(vserver.vport)
                utils.UpdateServerLog = "Video Server Cam " & globals.fvcx(camnr).camName & " starting on demand port " & vserver.vport
                Dim ret As Integer
                ret = vcx.StartBroadcast(vport, Val(vserver.vclients))
                If ret <> 0 Then vserver.vserverrunning = False
                vserverstarting = False
                If globals.debugactive Then globals.logger.write("video server startbroadcast: " & Str(ret))
            End If
        End If
    End Sub

    ''' <summary>
    ''' vstopinited keeps a second call from entering. The StopBroadcast itself runs on a separate
    ''' thread via vserver_stopit, so this returns before the server has stopped: active and
    ''' streamingclients are reset at once, vserverrunning only by that thread.
    ''' </summary>
    Public Sub vserver_stop()
        Static vstopinited As Boolean
        If Not vstopinited Then
            vstopinited = True
            Try
                If vserver.vserverrunning Then
                    If globals.debugactive Then globals.logger.write("vserver stop")
                    vserver_stopit()
                End If
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("stop vserver error " & ex.Message)
            End Try
            vserver.active = False
            utils.UpdateServerLog = "Video Server " & camName() & " inactive."
            streamingclients = 0
            vstopinited = False
        End If
    End Sub
    ''' <summary>
    ''' Thread body of vserver_stopit. An on-demand server keeps active set after stopping; any
    ''' other is marked inactive.
    ''' </summary>
    Public Sub vserver_stoping()
        utils.UpdateServerLog = "Stop Video Server " & camName() & " ..."
        Try
            vcx.StopBroadcast()
            vserver.vserverrunning = False
            If Not vserver.vsondemand Then vserver.active = False
            utils.UpdateServerLog = "Stopped videoserver " & camName() & " on port " & vserver.vport
        Catch ex As Exception
        End Try
    End Sub
    Public Sub vserver_stopit()
        Dim vserver_stop_thread As Threading.Thread = New Threading.Thread(AddressOf vserver_stoping)
        vserver_stop_thread.Name = "vserver_stopit " & camName()
        vserver_stop_thread.Start()
    End Sub
    Public Function vserver_ok() As Boolean
        vserver_ok = True
        If Not vserver.vsbroadcast Then
            For i As Integer = 0 To 10
                If i <> camnr Then
                    If globals.fvcx(i) IsNot Nothing Then
                        With globals.fvcx(i).vserver_property
                            If .vport = vserver.vport Then
                                If globals.fvcx(i).vserver_property.active Then
                                    utils.WarningServerLog = "Video Server Ports collision Cam " & camName() & " and Cam " & globals.fvcx(i).camName
                                    vserver_ok = False
                                    Exit Function
                                End If
                            End If
                        End With
                    End If
                End If
            Next
        End If
        If vserver.vaudiochannel = -1 Then
            utils.WarningServerLog = "Video Server Cam " & camName() & " AudioChannel not set"
            vserver_ok = False
        End If
        If vserver.vaudiodevice = -1 Then
            utils.WarningServerLog = "Video Server Cam " & camName() & " AudioDevice not set"
            vserver_ok = False
        End If
        If vserver.vprofile = "" Then
            utils.WarningServerLog = "Video Server Cam " & camName() & " Video Profile not set"
            vserver_ok = False
        End If
        If vserver.vsbroadcast Then
            Try
                If Not vserver.vsbroadcasturl.ToLower.StartsWith("http://") Or vserver.vsbroadcasturl.Length < 8 Then
                    utils.WarningServerLog = "Broadcast URL for Video Server Push Broadcast not set"
                    vserver_ok = False
                End If
                If vserver.vsusername = "" Then
                    utils.WarningServerLog = "User Name for Video Server Push Broadcast not set"
                    vserver_ok = False
                End If
                If vserver.vspassword = "" Then
                    utils.WarningServerLog = "Password for Video Server Push Broadcast not set"
                    vserver_ok = False
                End If
            Catch ex As Exception
                utils.WarningServerLog = "Configuration for Video Server Push Broadcast not complete"
                vserver_ok = False
            End Try
        End If
    End Function
#End Region
#Region " videosave "
    ''' <summary>
    ''' The getter refreshes videosave from the running VideoSaver, so state the saver changed shows
    ''' through, and reports inactive when no saver exists.
    ''' </summary>
    Public Property videosave_property() As videosavestruc
        Get
            If Not videosaver Is Nothing Then
                videosave.svkeeprecordinguntil = 0
                videosave = videosaver.videosave_property
                If videosave.active Then
                End If
            End If
            If videosave.active And videosaver Is Nothing Then
                videosave.active = False
                videosave.svactive = False
            End If
            Return videosave
        End Get
        Set(ByVal Value As videosavestruc)
            ' A SingleFrameMotion recording with manual trigger 0 is refused. Switching on is
            ' refused while the video server is active; otherwise a new VideoSaver gets the
            ' settings and its copy is read back. Switching off hands the final settings to the
            ' saver, reads them back with keep-recording reset, and drops it. When active does not
            ' change, the settings are stored here but not passed to a running saver.
            Dim oldvideosave As videosavestruc = videosave
            videosave = Value
            If globals.debugactive Then
                If videosave.svfilenametimebased <> oldvideosave.svfilenametimebased Then
                    globals.logger.write("Save Video Time Based now " & videosave.svfilenametimebased.ToString)
                End If
            End If
            If videosave.svrecordtype = "SingleFrameMotion" Then
                If videosave.svmotiontrigger = 0 AndAlso Not videosave.svautotrigger Then
                    utils.UpdateServerLog = "Video Save Motion Detection " & camName() & " deactivated, Motion Trigger was 0"
                    videosave.active = False
                End If
            End If
            If oldvideosave.active <> videosave.active Then
                If videosave.active Then
                    If vserver.active Then
                        If globals.debugactive Then globals.logger.write("VideoServer active, attempt to start Video Save??")
                        videosave.active = False
                        Exit Property
                    Else
                        videosaver = New VideoSaver(camnr)
                        videosaver.videosave_property = videosave
                        videosave = videosaver.videosave_property
                    End If
                Else
                    If Not videosaver Is Nothing Then
                        videosaver.videosave_property = videosave
                        videosave = videosaver.videosave_property
                        videosave.svkeeprecordinguntil = 0
                        videosaver = Nothing
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Video save settings, saved as videosave.xml. svrecordtype values tested in this form are
    ''' SingleFrameMotion, fed each grab pass by TimerGrabFrame_doit, and SingleFrameWeb, fed on
    ''' each web picture request; the default is RealTime. svactive is runtime state cleared on
    ''' load.
    ''' </summary>
    Public Structure videosavestruc
        Dim active As Boolean
        Dim svactive As Boolean
        Dim lastsvactive As Boolean
        Dim svcaptured As Integer
        Dim svkeeprecordinguntil As Integer
        Dim svdirectory As String
        Dim svfilename As String
        Dim svfilenametimebased As Boolean

        Dim svtimelimitactive As Boolean
        Dim svsizelimitactive As Boolean
        Dim svtimelimit As Integer
        Dim svsizelimit As Integer
        Dim svrecordtype As String
        Dim svmotiontrigger As Integer
        Dim svautotrigger As Boolean
        Dim svframerate As Integer
        Dim svfiletype As String
        Dim svaudiocodec As String
        Dim svvideocodec As String
        Dim svrecordaudio As Boolean
        Dim svcodecquality As Integer
        Dim svkeeprecording As Integer
        Dim svstorecaption As Boolean
    End Structure
#End Region
#Region " actions "

    ''' <summary>
    ''' Recomputes domotioncheck: on when local save or FTP is active with motioncheck, off while
    ''' the camera is inactive, and a change is logged. While on, the keyboard hook is requested if
    ''' either section wants idle-user detection, otherwise released, and the start time for
    ''' MotionIgnoreFirst is reset on every call that finds it on. Returns the new flag; with the
    ''' camera inactive it returns False.
    ''' </summary>
    Public Function setDoMotionCheck() As Boolean
        Dim odmc As Boolean
        Dim odnmc As Boolean
        If Not cam.active Then
            domotioncheck = False
            donomotioncheck = False
        Else
            odmc = domotioncheck
            odnmc = donomotioncheck
            domotioncheck = False
            donomotioncheck = False
            If localsave.motion.motioncheck AndAlso localsave.active Then
                domotioncheck = True
            End If
            If ftp.motion.motioncheck AndAlso ftp.active Then
                domotioncheck = True
            End If
            If odmc <> domotioncheck Then
                If domotioncheck Then
                    utils.UpdateServerLog = camName() & " activated motion detection"
                    If globals.debugactive Then globals.logger.write(camName() & " activated motion detection")
                Else
                    utils.UpdateServerLog = camName() & " deactivated motion detection"
                    If globals.debugactive Then globals.logger.write(camName() & " deactivated motion detection")
                End If
            End If
            If domotioncheck Then
                If ftp.motion.motiondetectidleuser Or localsave.motion.motiondetectidleuser Then
                    globals.doHookKeyboard = True
                    kbhooked = True
                ElseIf globals.Hooks.ishooked Then
                    globals.doHookKeyboard = False
                    kbhooked = False
                End If
            ElseIf globals.Hooks.ishooked Then
                globals.doHookKeyboard = False
                kbhooked = False
            End If
            If domotioncheck Then
                motionstartdetection = System.Environment.TickCount
            End If
            setDoMotionCheck = domotioncheck
        End If
    End Function
    Public Sub disableDoMotionCheck()
        domotioncheck = False
        donomotioncheck = False
    End Sub
    ''' <summary>
    ''' Tick count of the last stored picture; assignments are ignored.
    ''' </summary>
    Public Property lastgrabbed() As Integer
        Get
            Return PictureMemory.tick
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Windows sends WM_QUERYENDSESSION on logoff or shutdown. It sets
        ' globals.abort, and that flag also decides the reply below.
        If m.Msg = globals.WM_QUERYENDSESSION Then
            If globals.debugactive Then globals.logger.write("frmvcx queryendsession: this is a logoff, shutdown, or reboot")
            globals.abort = True
        End If
        MyBase.WndProc(m)
        If m.Msg = globals.WM_QUERYENDSESSION AndAlso globals.abort Then
            m.Result = New System.IntPtr(1)
        End If
    End Sub

#End Region
#Region " setup "
    ''' <summary>
    ''' Loads each settings file from the folder cam plus device name under the config directory;
    ''' cam.camdevice must already be set. A missing file keeps the init_variables defaults. Runtime
    ''' flags are cleared after loading, and a configchangedutc before 2000 counts as unset and gets
    ''' the current time. A motion section with replay frame rate and trigger both 0 gets
    ''' init_motion defaults, otherwise its email server is checked. The caption is rebuilt from
    ''' font name at size 10 and HTML color.
    ''' </summary>
    Public Sub read_config()
        Dim mydir As String = utils.configdir() & "/cam" & cam.camdevice & "/"
        Dim errwrite As String
        If globals.debugactive Then globals.logger.write("Reading Config " & utils.configdir() & "/cam" & cam.camdevice & "/")
        errwrite = ""
        If Not System.IO.Directory.Exists(mydir) Then
            If globals.debugactive Then globals.logger.write("Config not found")
            Exit Sub
        End If

        utils.Activity = "Start " & cam.camdevice
        utils.UpdateServerLog = utils.Activity
        If System.IO.File.Exists(mydir & "cam.xml") Then
            cam = utils.ReadConfig(cam, mydir & "cam.xml", errwrite)
            If cam.configchangedutc.Year < 2000 Then
                cam.configchangedutc = Now.ToUniversalTime
            End If
            cam.camrunning = False
        End If
        If System.IO.File.Exists(mydir & "ptz.xml") Then
            ptz = utils.ReadConfig(ptz, mydir & "ptz.xml", errwrite)
            If ptz.configchangedutc.Year < 2000 Then
                ptz.configchangedutc = Now.ToUniversalTime
            End If
            ptz.ptzrunning = False
        End If

        If System.IO.File.Exists(mydir & "vserver.xml") Then
            vserver = utils.ReadConfig(vserver, mydir & "vserver.xml", errwrite)
            If vserver.configchangedutc.Year < 2000 Then
                vserver.configchangedutc = Now.ToUniversalTime
            End If
            vserver.vserverrunning = False
        End If

        If System.IO.File.Exists(mydir & "ftp.xml") Then
            ftp = utils.ReadConfig(ftp, mydir & "ftp.xml", errwrite)
        End If
        If ftp.motion.motionreplayframerate = 0 AndAlso ftp.motion.MotionTrigger = 0 Then
            ftp.motion = init_motion()
        Else
            verify_motion(ftp.motion, "FTP")
        End If

        If System.IO.File.Exists(mydir & "localsave.xml") Then
            localsave = utils.ReadConfig(localsave, mydir & "localsave.xml", errwrite)
        End If
        If localsave.motion.motionreplayframerate = 0 AndAlso localsave.motion.MotionTrigger = 0 Then
            localsave.motion = init_motion()
        Else
            verify_motion(localsave.motion, "Local Save")
        End If

        If System.IO.File.Exists(mydir & "videosave.xml") Then
            videosave = utils.ReadConfig(videosave, mydir & "videosave.xml", errwrite)
            videosave.svactive = False
        End If

        If System.IO.File.Exists(mydir & "caption.xml") Then
            Dim captionsave As CaptionSaveStruc
            captionsave = utils.ReadConfig(captionsave, mydir & "caption.xml", errwrite)
            CaptionInfo.Active = captionsave.Active
            CaptionInfo.Color = Drawing.ColorTranslator.FromHtml(captionsave.Color)
            CaptionInfo.DateFront = captionsave.DateFront
            CaptionInfo.DateShow = captionsave.DateShow
            CaptionInfo.Font = New Drawing.Font(captionsave.FontName, 10)
            CaptionInfo.Position = captionsave.Position
            CaptionInfo.Preview = captionsave.Preview
            CaptionInfo.Shadow = captionsave.Shadow
            CaptionInfo.Size = captionsave.Size
            CaptionInfo.Text = captionsave.Text
            CaptionInfo.TimeFront = captionsave.TimeFront
            CaptionInfo.TimeShow = captionsave.TimeShow
            CaptionInfo.Transparent = captionsave.Transparent
            CaptionInfo.FromFile = captionsave.FromFile
        End If

        If globals.debugactive Then globals.logger.write("read_config done")
    End Sub
    ''' <summary>
    ''' Writes all settings into the device folder, creating it when needed. Parentheses around an
    ''' argument make VB pass a copy, so SaveConfig cannot change the fields here. ptz.xml is
    ''' written only when it already exists or a pan/tilt device is named. The caption is converted
    ''' to CaptionSaveStruc, which read_config turns back. settingschanged is cleared at the end.
    ''' </summary>
    Public Sub write_config()
        If globals.debugactive Then
            globals.logger.write("write_config_camnr " & cam.camdevice)
        End If
        Dim captionsave As CaptionSaveStruc
        Dim myini As String = utils.configdir() & "/cam" & cam.camdevice & "/"
        If Not System.IO.Directory.Exists(myini) Then
            If globals.debugactive Then globals.logger.write("Creating config folder " & myini)
            System.IO.Directory.CreateDirectory(myini)
        End If
        If globals.debugactive Then globals.logger.write("Save cam.xml")
        utils.SaveConfig((cam), myini & "cam.xml", True)

        If System.IO.File.Exists(myini & "ptz.xml") Or ptz.devicename > "" Then
            If globals.debugactive Then globals.logger.write("Save ptz.xml")
            utils.SaveConfig((ptz), myini & "ptz.xml", True)
        End If

        If globals.debugactive Then globals.logger.write("Save vserver.xml")
        utils.SaveConfig((vserver), myini & "vserver.xml", True)

        If globals.debugactive Then globals.logger.write("Save ftp.xml")
        utils.SaveConfig((ftp), myini & "ftp.xml", True)

        If globals.debugactive Then globals.logger.write("Save localsave.xml")
        utils.SaveConfig((localsave), myini & "localsave.xml", True)

        If globals.debugactive Then globals.logger.write("Save videosave.xml")
        utils.SaveConfig((videosave), myini & "videosave.xml", True)

        captionsave.Active = CaptionInfo.Active
        captionsave.Color = Drawing.ColorTranslator.ToHtml(CaptionInfo.Color)
        captionsave.DateFront = CaptionInfo.DateFront
        captionsave.DateShow = CaptionInfo.DateShow
        captionsave.FontName = CaptionInfo.Font.Name
        captionsave.Position = CaptionInfo.Position
        captionsave.Preview = CaptionInfo.Preview
        captionsave.Shadow = CaptionInfo.Shadow
        captionsave.Size = CaptionInfo.Size
        captionsave.Text = CaptionInfo.Text
        captionsave.TimeFront = CaptionInfo.TimeFront
        captionsave.TimeShow = CaptionInfo.TimeShow
        captionsave.Transparent = CaptionInfo.Transparent
        captionsave.FromFile = CaptionInfo.FromFile
        If globals.debugactive Then globals.logger.write("Save caption.xml")
        utils.SaveConfig((captionsave), myini & "caption.xml", True)
        settingschanged = False
    End Sub
    ''' <summary>
    ''' Defaults for a new camera, overwritten by read_config where files exist; it also stops the
    ''' grab timer. They include 320x240 input and output, 1 frame per second, zoom 1 to 2, video
    ''' server port 8090 for 2 clients with audio and profile unset, and FTP and local save with
    ''' interval 180 and motion rules from init_motion.
    ''' </summary>
    Public Sub init_variables()
        TimerGrabFrame.Enabled = False
        detectedmotions = 0
        motionlevel = 0
        detecttimeelapsed = 0
        settingschanged = False
        deviceidx = -1
        cam.camrunning = False
        cam.active = False
        cam.isTuner = False
        cam.inputvideosize = "320x240"
        cam.videoquality = 40
        cam.camdevice = ""
        cam.camurl = ""
        cam.camuser = ""
        cam.campw = ""
        cam.previewaudio = False
        cam.nolimit = True
        cam.maxmjpeg = 500
        cam.framerates = 1
        cam.webcamtext = globals.config.Projectinfo
        cam.driverzoom = False 'not supported in libvcx right now
        cam.minzoom = 1
        cam.maxzoom = 2
        cam.outputsize = "320x240"
        cam.enablehighres = False
        CaptionInfo.Font = New Drawing.Font("Arial", 12, Drawing.FontStyle.Bold)
        CaptionInfo.Color = Drawing.Color.Yellow
        CaptionInfo.Text = globals.config.Projectinfo
        CaptionInfo.FromFile = False
        CaptionInfo.Position = "BottomCenter"
        CaptionInfo.Shadow = True
        CaptionInfo.Size = 5

        vserver.active = False
        vserver.vport = Trim(Str(8090))
        vserver.vserverrunning = False
        vserver.vsondemand = False
        vserver.vsbroadcast = False
        vserver.vsbroadcasturl = "http://"
        vserver.vsusername = ""
        vserver.vspassword = ""
        vserver.currentvsprofile = -1
        vserver.vwmtversion = 8
        vserver.vclients = "2"
        vserver.audiofeedback = False
        vserver.vprofile = ""
        vserver.vaudiodevice = -1
        vserver.vaudiochannel = -1
        vserver.videocheckconditions = False
        vserver.author = globals.config.UserName

        videosave.svactive = False
        videosave.lastsvactive = False
        videosave.svcaptured = 0
        videosave.svkeeprecordinguntil = 0
        videosave.svdirectory = "C:\"
        videosave.svfilename = "default.avi"
        videosave.svfilenametimebased = True

        videosave.svtimelimitactive = True
        videosave.svsizelimitactive = True
        videosave.svtimelimit = 60
        videosave.svsizelimit = 20
        videosave.svrecordtype = "RealTime"
        videosave.svframerate = 1
        videosave.svfiletype = "WMV"
        videosave.svaudiocodec = ""
        videosave.svvideocodec = ""
        videosave.svrecordaudio = True
        videosave.svcodecquality = 50
        videosave.svkeeprecording = 30
        videosave.svstorecaption = False

        serverpasswordmotion = ""
        serverpasswordtilt = ""
        serverpasswordcamera = ""
        ptz.invertleftright = False
        ptz.invertupdown = False
        ptz.webcamposx = 0
        ptz.webcamposy = 0
        ptz.webcamposz = 0
        ptz.webcampossave = False
        ptz.webcamposrestore = False
        ptz.stepdelay = 200
        ptz.active = False
        ptz.tpdevice = ""

        ftp.ftphost = ""
        ftp.ftpport = 21
        ftp.ftpdir = ""
        ftp.ftpfile = ""
        ftp.ftpuser = ""
        ftp.ftppassword = ""
        ftp.FTPTimeFile = True
        ftp.saveinterval = 180
        ftp.active = False
        ftp.saveonwebaccess = False
        ftp.motion = init_motion()

        localsave.saveinterval = 180
        localsave.active = False
        localsave.saveonwebaccess = False
        localsave.localsavefile = ""
        localsave.LocalSaveDir = ""
        localsave.LocalSaveTimeFile = True
        localsave.motion = init_motion()
    End Sub
    ''' <summary>
    ''' Applies loaded settings to the live objects once DevInit created them. To make a setter act,
    ''' an active part is marked inactive and the saved structure assigned back, so the setter sees
    ''' off to on: the camera here, the head through sphere_open_or_close when mover finds its
    ''' device, and the savers in set_detectors. Codecs are chosen by name, and the video server
    ''' starts when saved as active with a profile index above 0.
    ''' </summary>
    Public Sub set_read_values()
        zoomer.OutputSize(cam.outputsize)
        Zoom(1)
        If cam.camdevice > "" Then
            If cam.camurl.StartsWith("http://") Then
                If cam.campw > "" Then
                    Dim myUri As New Uri(cam.camurl)
                    vcx.VideoSourceURL = "http://" & cam.camuser & ":" & cam.campw & "@" & myUri.Host & ":" & myUri.Port & myUri.AbsolutePath
                Else
                    vcx.VideoSourceURL = cam.camurl
                End If
                vcx.VideoDeviceIndex = -2
            End If
            Try
                If cam.active Then
                    ' test keeps active True; clearing cam.active makes cam_property see a change
                    ' from off to on and open the camera.
                    Dim test As camstruc = cam
                    cam.active = False
                    cam_property = test
                End If
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("Problem with selected cam " & ex.Message)
            End Try
        End If

        If ptz.tpdevice > "" Then
            Try
                Dim test As Boolean
                Dim selected As Integer
                test = False
                If globals.debugactive Then globals.logger.write("search for tpdevice " & ptz.tpdevice)
                ' getSelected reports whether the named pan/tilt device was found and its position
                ' in selected; a head saved as active without its device is deactivated here.
                test = mover.getSelected(ptz.tpdevice, selected)
                If ptz.active And Not test Then
                    utils.WarningServerLog = "Could not find PTZ device for " & camName() & ", deactivated"
                    ptz.active = False
                    ptz.ptzrunning = False
                End If
                utils.Activity = "set tilt/pan device"
                If test And globals.debugactive Then globals.logger.write("    found  tpdevice " & ptz.tpdevice & " as " & Str(selected))
                mover.setAlternativeHoming(ptz.AlternativeHoming)
                If test Then
                    If ptz.active Then
                        sphere_open_or_close(ptz.active)
                    End If
                End If
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("Problem with selected device " & ex.Message)
            End Try
        End If

        utils.Activity = "configure codecs"
        Dim i As Integer
        ' The codec whose name in vcx's list equals the saved one is selected; an unknown name
        ' leaves the current codec.
        If videosave.svaudiocodec > "" Then
            For i = 0 To globals.fvcx(camnr).vcx.GetAudioCodecCount - 1
                If vcx.GetAudioCodecName(i) = videosave.svaudiocodec Then
                    vcx.AudioCodecIndex = i
                    Exit For
                End If
            Next
        End If
        If videosave.svvideocodec > "" Then
            For i = 0 To globals.fvcx(camnr).vcx.GetVideoCodecCount - 1
                If vcx.GetVideoCodecName(i) = videosave.svvideocodec Then
                    vcx.VideoCodecIndex = i
                    Exit For
                End If
            Next
        End If

        utils.Activity = "configure video server"
        vcx.WMTVersion = vserver.vwmtversion
        If vserver.vprofile > "" Then
            If vserver.currentvsprofile > 0 Then
                If vserver.active Then
                    manage_vserver(True)
                End If
            End If
        End If

        set_detectors()
    End Sub
    ''' <summary>
    ''' Restarts local save, FTP and video save from their stored settings: active, and motioncheck
    ''' where present, are cleared in the field and the copy is assigned back through the property,
    ''' so each setter creates its saver as on a fresh activation.
    ''' </summary>
    Public Sub set_detectors()
        If localsave.active = True Then
            utils.Activity = "configure local save"
            Dim localsaveb As localsavestruc = localsave
            localsave.active = False
            localsave.motion.motioncheck = False
            localsave_property = localsaveb
        End If
        If ftp.active = True Then
            utils.Activity = "configure ftp"
            Dim ftpb As ftpstruc = ftp
            ftp.active = False
            ftp.motion.motioncheck = False
            ftp_property = ftpb
        End If
        If videosave.active Then
            utils.Activity = "configure video save"
            Dim videosaveb As videosavestruc = videosave
            videosave.active = False
            videosave_property = videosaveb
        End If
    End Sub
#End Region
#Region " picture operations "
    ''' <summary>
    ''' Returns the stored picture scaled to w × h by PictureMemory, waiting up to ten times 100 ms
    ''' for it; if it never gets ready the result is the one-byte array {1}. For caller "web", local
    ''' save on web access starts on a below-normal thread when allowed and active, and a
    ''' SingleFrameWeb recording gets a frame.
    ''' </summary>
    Public Function getpicturestring(ByVal caller As String, ByVal w As Integer, ByVal h As Integer, ByVal maylocalsave As Boolean) As Byte()
        Dim x As Integer
        getpicturestring = New Byte() {1}
        x = 10
        Do While PictureMemory.ready = False And x > 0
            x -= 1
            If globals.debugactive Then globals.logger.write("getpicturestring Waiting for PictureMemory to get ready")
            System.Threading.Thread.Sleep(100)
        Loop
        ' The lock is the same one TimerGrabFrame_doit takes when storing, so a read never
        ' overlaps a store.
        If PictureMemory.ready Then
            SyncLock PictureMemory
                getpicturestring = PictureMemory.getbytes(w, h)
            End SyncLock
        End If
        If Not maylocalsave OrElse Not localsave.active Then
            x = 0
        Else
            x = 1
        End If
        If x And caller = "web" And localsave.saveonwebaccess Then
            Dim lsthread As Threading.Thread
            lsthread = New Threading.Thread(AddressOf localsaverwork)
            lsthread.Priority = Threading.ThreadPriority.BelowNormal
            lsthread.Name = "localsaverwork 1"
            lsthread.Start()
        End If
        ' "Record Single Frame on Web Access" adds this picture to the video.
        If caller = "web" AndAlso Not videosaver Is Nothing AndAlso videosave.svrecordtype = "SingleFrameWeb" Then videosaver.dovideosave(0, 0)
    End Function
    ''' <summary>
    ''' Same as the sized overload but returns the picture at its stored size, and an empty array
    ''' when PictureMemory is not ready; the web-triggered local save is then skipped.
    ''' </summary>
    Public Function getpicturestring(ByVal caller As String, ByVal maylocalsave As Boolean) As Byte()
        Dim x As Integer
        getpicturestring = New Byte() {}
        x = 10
        Do While PictureMemory.ready = False And x > 0
            x -= 1
            If globals.debugactive Then globals.logger.write("getpicturestring 2 Waiting for PictureMemory to get ready")
            System.Threading.Thread.Sleep(100)
        Loop
        If PictureMemory.ready Then
            SyncLock PictureMemory
                ReDim Preserve getpicturestring(PictureMemory.getbytes.Length - 1)
                getpicturestring = PictureMemory.getbytes
            End SyncLock
        End If
        If Not maylocalsave OrElse Not localsave.active Then
            x = 0
        Else
            x = 1
        End If
        If x And caller = "web" And localsave.saveonwebaccess AndAlso getpicturestring.Length > 0 Then
            Dim lsthread As Threading.Thread
            lsthread = New Threading.Thread(AddressOf localsaverwork)
            lsthread.Priority = Threading.ThreadPriority.BelowNormal
            lsthread.Name = "localsaverwork 2"
            lsthread.Start()
        End If
        ' "Record Single Frame on Web Access" adds this picture to the video.
        If caller = "web" AndAlso Not videosaver Is Nothing AndAlso videosave.svrecordtype = "SingleFrameWeb" Then videosaver.dovideosave(0, 0)
    End Function

    ''' <summary>
    ''' Thread body for local save on web access; an exception, including one from localsaver being
    ''' Nothing by then, is only logged.
    ''' </summary>
    Public Sub localsaverwork()
        Try
            localsaver.doLocalSave()
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("localsaverwork error " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clamps the factor to cam.minzoom and cam.maxzoom, so 3 becomes 2 with the defaults 1 and 2.
    ''' With driver zoom and an active head the factor goes to the head as (factor − 1) × 100
    ''' through the Integer overload, 1.5 giving 50; otherwise zoomer zooms the picture in software.
    ''' </summary>
    Public Sub Zoom(ByVal Zoomv As Double)
        If (Zoomv > cam.maxzoom) Then
            Zoomv = cam.maxzoom
        End If
        If (Zoomv < cam.minzoom) Then
            Zoomv = cam.minzoom
        End If
        If cam.driverzoom AndAlso ptz.active Then
            Dim zv As Integer
            zv = (Zoomv - 1) * 100
            ptzEnqueue("zoom", zv)
        Else
            zoomer.zoom = Zoomv
        End If
        statechanged = True
    End Sub
    ''' <summary>
    ''' Lists the capture devices, each name followed by -1 or by the next free number when an
    ''' earlier entry took that name, so two devices named A and one named B become A-1, A-2 and
    ''' B-1. TPZOnly and Web Video follow, one more empty slot remains at the end, and the return
    ''' value counts the filled entries, device count plus 2.
    ''' </summary>
    Public Function getDeviceList(ByRef devicelist() As String) As Integer
        Dim cnt As Integer = 0
        Dim result As Integer
        Dim d As Integer
        Dim device As String
        Dim devicename As String
        Dim foundit As Boolean
        Dim count As Integer
        Dim i As Integer
        ReDim devicelist(vcx.GetVideoDeviceCount + 1 + 1)
        If globals.debugactive Then globals.logger.write("getDeviceList")
        For d = 0 To vcx.GetVideoDeviceCount - 1
            device = vcx.GetVideoDeviceName(d)
            foundit = False
            i = 1
            devicename = device & "-" & Trim(Str(i))
            If d > 0 Then
                While Not foundit
                    devicename = device & "-" & Trim(Str(i))
                    foundit = True
                    For count = 0 To d - 1
                        If devicelist(count) = devicename Then
                            count = d
                            i += 1
                            foundit = False
                            Exit For
                        End If
                    Next
                End While
            End If
            devicelist(d) = devicename
            cnt += 1
            If globals.debugactive Then globals.logger.write("devicelist: found device " & devicename)
        Next d
        devicelist(cnt) = "TPZOnly"
        cnt += 1
        devicelist(cnt) = "Web Video"
        cnt += 1
        result = cnt
        If globals.debugactive Then
            globals.logger.write("getDeviceList summary:")
            Dim p As Integer
            With devicelist
                For p = .GetLowerBound(0) To .GetUpperBound(0)
                    globals.logger.write(p.ToString & " " & devicelist(p))
                Next
            End With
        End If
        Return result
    End Function
#End Region
#Region " timer "

    ''' <summary>
    ''' Grabs one frame at once, then lets the timer take over.
    ''' </summary>
    Public Sub start_TimerGrabFrame()
        If globals.debugactive Then globals.logger.write("start cam timer")
        TimerGrabFrame_doit("start ct")
        TimerGrabFrame.Enabled = True
    End Sub

    Public Sub stop_TimerGrabFrame()
        If globals.debugactive Then globals.logger.write("stop cam timer")
        Try
            If Not (TimerGrabFrame Is Nothing) Then
                TimerGrabFrame.Stop()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Timer handler. tmverunning drops a tick that arrives while the previous one is still busy,
    ''' and nothing runs before globals.myinitdone. Each tick checks the recording size limit and
    ''' grabs a frame when the camera is active; every cam.framerates × 10 ticks, about ten seconds
    ''' at any rate, it refreshes the picture box and runs the on-demand idle check. At 2 frames per
    ''' second the interval is 500 ms and the refresh comes every 20 ticks.
    ''' </summary>
    Private Sub TimerGrabFrame_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerGrabFrame.Elapsed
        Static tmverunning As Boolean
        Static PictureBoxHiRes_tmr As Integer
        If tmverunning Then
            If globals.debugactive Then globals.logger.write("Timer frmvcx " & camName() & " TimerGrabFrame still running?")
            Exit Sub
        End If
        tmverunning = True
        Try
            Dim x As Integer
            If Not globals.myinitdone Then
                tmverunning = False
                Exit Sub
            End If
            ' The size limit is checked every tick while recording.
            If Not (videosaver Is Nothing) Then
                If videosave.svactive Then
                    If videosave.svsizelimitactive Then
                        recordvideo_checksize()
                    End If
                End If
            End If
            If cam.active Then
                TimerGrabFrame_doit("elapsed")
            End If
            If cam.camrunning Then
                If PictureBoxHiRes_tmr < 1 Then
                    PictureBoxHiRes_tmr = cam.framerates * 10
                    x = 10
                    Do While PictureMemory.ready = False And x > 0
                        x -= 1
                        If globals.debugactive Then globals.logger.write("TimeGrabFrame_Elapsed Waiting for PictureMemory to get ready")
                        System.Threading.Thread.Sleep(100)
                    Loop
                    If PictureMemory.ready Then
                        PictureBoxImage.Image = PictureMemory.getimage
                    End If
                    If vserver.vsondemand AndAlso vserver.active AndAlso Not vserver.vsbroadcast Then
                        manage_vsondemand()
                    End If
                End If
            End If
            PictureBoxHiRes_tmr -= 1
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("Error TimerGrabFrame " & camName() & " " & ex.Message)
        End Try
        tmverunning = False
    End Sub
    ''' <summary>
    ''' Compares GetCapFileSize / 1024 with svsizelimit × 1024; with the default svsizelimit of 20,
    ''' recording ends once GetCapFileSize / 1024 exceeds 20480.
    ''' </summary>
    Public Sub recordvideo_checksize()
        If vcx.GetCapFileSize() / 1024 > videosave.svsizelimit * 1024 Then
            ' Ended as the camera form's Stop ends it, so the saver is let go.
            Dim vs As videosavestruc = videosave_property
            vs.active = False
            videosave_property = vs
        End If
    End Sub

    Public Structure motionpicturestruc
        Public image As Image
        Public imagetime As String
        Public motionlevel As Integer
    End Structure
    ''' <summary>
    ''' Motion rules shared by FTP and local save. MotionTrigger is the fixed threshold used when
    ''' AutoTrigger is off; MotionIgnoreFirst is seconds ignored after checking starts;
    ''' motionemailhours is the least gap between emails and motionemaillastsent a TickCount;
    ''' motiondetectidleuser limits detection to times the user has been idle for
    ''' motionidleuserminutes.
    ''' </summary>
    Public Structure motionstruc
        Dim motionbeep As Boolean
        Dim motioncheck As Boolean
        Dim motionnomove As Boolean
        Dim MotionTrigger As Integer
        Dim AutoTrigger As Boolean
        Dim motionreplaycount As Integer
        Dim musicfile As String
        Dim motionreplayframerate As Integer
        Dim motionemail As String
        Dim emailserver As String
        Dim emailuser As String
        Dim emailpassword As String
        Dim MotionIgnoreFirst As Integer
        Dim motionemailpicture As Boolean
        Dim motionemailonmotion As Boolean
        Dim motionemailonnomotion As Boolean
        Dim motionemailhours As Double
        Dim motionemaillastsent As Integer
        Dim motiondetectidleuser As Boolean
        Dim motionidleuserminutes As Integer
    End Structure
#End Region
#Region " audio "
    ''' <summary>
    ''' Walks the audio devices, setting each as vcx's audio device in turn, and only logs their
    ''' names; for URL and pan/tilt-only entries the video server audio device is reset to -1.
    ''' Skipped with noaudio.
    ''' </summary>
    Public Sub init_audio()
        If globals.noaudio Then
            If globals.debugactive Then globals.logger.write("no audio flag set")
            Exit Sub
        End If
        If globals.debugactive Then globals.logger.write("search for audio devices ")
        Dim i As Integer
        Dim audiodevicename As String
        Try
            utils.Activity = "check for audio devices"
            If globals.debugactive Then globals.logger.write("add audio devices ")
            For i = 0 To vcx.GetAudioDeviceCount - 1
                vcx.AudioDeviceIndex = i
                audiodevicename = vcx.GetAudioDeviceName(i)
                If globals.debugactive Then globals.logger.write("audio device " & audiodevicename & " added")
            Next
            If cam.camdevice.IndexOf("Web Video") > -1 Or cam.camdevice.IndexOf("TPZOnly") > -1 Then
                vserver.vaudiodevice = -1
            End If
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("init_audio " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Delegate types used by the Invoke wrappers to call the same method again on the form's
    ''' thread.
    ''' </summary>
    Public Delegate Function reconnectCallback(ByVal doreconnect As Boolean) As Boolean
    Public Delegate Function vcxConnectedCallback(ByVal connected As Boolean) As Boolean
    Public Delegate Function vcxGrabFrameCallback() As Image
    Public Delegate Sub vcxSetPropertiesCallback(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Dock As System.Windows.Forms.DockStyle, ByVal Visible As Boolean)
#End Region

#Region " vcx wrappers "

    ''' <summary>
    ''' Disconnects vcx and connects it again with the current device, audio device and channel
    ''' (audio capture off for a negative device) and frame rate. Unless nofullreconnect is True,
    ''' video sizes are re-read and size and color format from inputvideosize applied again. The
    ''' control is left disconnected when the camera is inactive. Returns whether the connect
    ''' succeeded.
    ''' </summary>
    Public Function reconnect(ByVal nofullreconnect As Boolean) As Boolean
        If Me.vcx.InvokeRequired Then
            If globals.debugactive Then globals.logger.write("vcx reconnect invoked")
            Dim d As New reconnectCallback(AddressOf reconnect)
            reconnect = Me.Invoke(d, New Object() {nofullreconnect})
        Else
            Dim pos As Integer
            Dim vs As String
            Dim w As Integer
            Try
                vcxConnected(False)
                vcx.VideoDeviceIndex = deviceidx
                If Not globals.noaudio Then
                    vcx.AudioDeviceIndex = vserver.vaudiodevice
                    If globals.debugactive Then
                        If vcx.AudioDeviceIndex <> vserver.vaudiodevice Then
                            globals.logger.write("#1 FAILED TO SET AudioDeviceIndex")
                        Else
                            globals.logger.write("Set AudioDeviceIndex to " & Str(vserver.vaudiodevice))
                        End If
                    End If
                    If vserver.vaudiodevice < 0 Then
                        vcx.CaptureAudio = False
                    Else
                        vcx.CaptureAudio = True
                        vcx.AudioInputIndex = vserver.vaudiochannel
                        vcx.PreviewAudio = cam.previewaudio
                    End If
                End If
                vcx.CaptureRate = cam.framerates
                reconnect = vcxConnected(True)
                If reconnect Then
                    vcx.Preview = True
                    If Not nofullreconnect Then
                        refreshvideosizes(True)
                        If Len(cam.inputvideosize) > 0 Then
                            ' Val reads leading digits, so for "640x480xN, YUY2" the width is 640,
                            ' and Val of the text after the first x gives 480.
                            vcx.SetVideoFormat(Val(cam.inputvideosize), Val(Mid(cam.inputvideosize, InStr(cam.inputvideosize, "x") + 1)))
                            pos = cam.inputvideosize.IndexOf(",")
                            If pos > -1 Then
                                vs = cam.inputvideosize.Substring(pos + 1)
                                For w = 0 To colorformats.GetUpperBound(0)
                                    If colorformats(w) = vs Then
                                        vcx.ColorFormat = w
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                    If globals.debugactive Then globals.logger.write("video device reconnected")
                End If
                If Not cam.active Then
                    vcxConnected(False)
                End If
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("Reconnect error: " & ex.Message)
                reconnect = False
            End Try
            If globals.debugactive Then
                If vcx.AudioDeviceIndex <> vserver.vaudiodevice Then
                    globals.logger.write("#2 FAILED TO SET AudioDeviceIndex")
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Connects and turns on the preview with scaling and the camera's audio preview; returns the
    ''' connect result, or False on an exception.
    ''' </summary>
    Private Function OpenPreviewWindow() As Boolean
        Try
            OpenPreviewWindow = vcxConnected(True)
            vcx.Preview = True
            vcx.UseVideoFilter = 2
            vcx.UseVMR9 = True
            vcx.PreviewScale = True
            vcx.PreviewAudio = cam.previewaudio
        Catch ex As Exception
            OpenPreviewWindow = False
            If globals.debugactive Then globals.logger.write("OpenPreviewWindow error " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Disconnects, stops the preview and hides the form; errors are only logged.
    ''' </summary>
    Public Sub ClosePreviewWindow()
        Try
            vcxConnected(False)
            vcx.Preview = False
            Me.Visible = False
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("ClosePreviewWindow Error " & ex.Message)
        End Try
    End Sub

    Public Sub OnCaptureEnd(ByVal sender As System.Object, ByVal e As System.EventArgs)
        utils.UpdateServerLog = camName() & " Capture End Event detected"
    End Sub

    Public Sub OnCaptureStart(ByVal sender As System.Object, ByVal e As System.EventArgs)
        utils.UpdateServerLog = camName() & " Capture Start Event detected"
    End Sub

    ''' <summary>
    ''' Counts a new stream client, plays wmvstart.wav when audio feedback is on, and logs the count
    ''' in singular or plural.
    ''' </summary>
    Public Sub OnConnectionRequest(ByVal sender As System.Object, ByVal e As AxVIDEOCAPXLib._DVideoCapXEvents_ConnectionRequestEvent)
        Dim clients As String
        If globals.config.AudioFeedback Then
            player.setfile("wmvstart.wav")
            player.PlayWav()
        End If
        streamingclients += 1
        If streamingclients > 1 Then
            clients = Trim(Str(streamingclients)) & " clients"
        Else
            clients = Trim(Str(streamingclients)) & " client"
        End If
        utils.UpdateServerLog = "Client " & e.fromAddress & " requested videostream " & camName() & ": " & clients & " active"
    End Sub
    ''' <summary>
    ''' Counts a client leaving; when none remain, an on-demand server is stopped on its own thread.
    ''' </summary>
    Public Sub OnConnectionClosed(ByVal sender As System.Object, ByVal e As AxVIDEOCAPXLib._DVideoCapXEvents_ConnectionClosedEvent)
        Dim s As String
        If globals.config.AudioFeedback Then
            player.setfile("wmvstop.wav")
            player.PlayWav()
        End If
        streamingclients -= 1
        If streamingclients > 1 Then
            s = Trim(Str(streamingclients)) & " clients active"
        ElseIf streamingclients = 1 Then
            s = "one person enjoying your stream"
        Else
            s = "video server idle"
        End If
        utils.UpdateServerLog = "Client " & e.remoteAddress & " ended videostream " & camName() & ": " & s
        If streamingclients = 0 And vserver.vsondemand Then
            vserver_stopit()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the camera was running and active: closes it, logs, beeps and, for each of
    ''' FTP and local save that asked for no-motion emails, sends a device-lost email with that
    ''' section's server and recipient.
    ''' </summary>
    Public Sub OnDeviceLost(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim v As String
        If cam.camrunning And cam.active Then
            cam_open_or_close(False)
            utils.WarningServerLog = camName() & " Device lost"
            Beep()
            If ftp.motion.motionemailonnomotion Then
                v = globals.config.UserName & " <" & globals.config.Email & ">"
                globals.send_email(v, ftp.motion.motionemail, ftp.motion.emailserver, ftp.motion.emailuser, ftp.motion.emailpassword, camName() & " device lost", "At " & DateString & " " & TimeString & " " & globals.Projectinfo & " detected that the device is disconnected.", "<h1>" & camName() & " Device lost</h1>At " & DateString & " " & TimeString & " " & globals.Projectinfo & " detected that the device is disconnected.", "")
            End If
            If localsave.motion.motionemailonnomotion Then
                v = globals.config.UserName & " <" & globals.config.Email & ">"
                globals.send_email(v, localsave.motion.motionemail, localsave.motion.emailserver, localsave.motion.emailuser, localsave.motion.emailpassword, camName() & " device lost", "At " & DateString & " " & TimeString & " " & globals.Projectinfo & " detected that the device is disconnected.", "<h1>" & camName() & " Device lost</h1>At " & DateString & " " & TimeString & " " & globals.Projectinfo & " detected that the device is disconnected.", "")
            End If
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Reads the capture capabilities, connecting first when connect is True and restoring the
    ''' earlier connection and preview state afterwards; preview is off during the query. Each row
    ''' holds width, height, a third value and a color format number whose name is taken from
    ''' colorformats at number + 1. Without capabilities the lists fall back to 160x120, 320x240 and
    ''' 640x480.
    ''' </summary>
    Private Sub refreshvideosizes(ByVal connect As Boolean)
        Dim i As Object
        Dim z As Integer
        Dim del As String

        Dim Cconn As Boolean
        Dim epc As Boolean

        Try
            Cconn = vcx.Connected
            epc = vcx.Preview
            vcx.Preview = False
            vcx.PreviewAudio = False
            If connect Then
                vcxConnected(True)
            End If
            i = vcx.GetVideoCaps()
            If connect Then
                vcxConnected(Cconn)
            End If
            vcx.Preview = epc
            If Not (i Is Nothing) Then
                ReDim camvideosizes(UBound(i))
                ReDim camoutputsizes(UBound(i))
                For z = LBound(i) To UBound(i)
                    Try
                        del = colorformats(i(z, 3) + 1)
                        camvideosizes(z) = (i(z, 0)) & "x" & (i(z, 1)) & "x" & (i(z, 2)) & ", " & del
                        camoutputsizes(z) = (i(z, 0)) & "x" & (i(z, 1))
                    Catch ex As Exception
                        If globals.debugactive Then globals.logger.write("list video format error " & ex.Message & " " & ex.StackTrace)
                    End Try
                Next z
            Else
                ReDim camvideosizes(2)
                ReDim camoutputsizes(2)
                camvideosizes(0) = "160x120"
                camvideosizes(1) = "320x240"
                camvideosizes(2) = "640x480"
                camoutputsizes = camvideosizes
            End If
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("refresh video sizes error " & ex.Message & " " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a size string such as "320x240xN, YUY2": Val gives 320 from the start and 240 from
    ''' the text after the first x. The size goes to zoomer and vcx, and the trimmed text after the
    ''' comma picks the ColorFormat index; without a comma the whole string is compared and normally
    ''' matches nothing. Only a string differing from cam.inputvideosize reconnects an active camera
    ''' and sets settingschanged; cam.inputvideosize itself is not changed here.
    ''' </summary>
    Public Sub SetInputVideoSize(ByVal sizestr As String)
        Dim setnew As Boolean = False
        If sizestr <> cam.inputvideosize Then
            setnew = True
        End If
        Dim camtestsize As System.Drawing.Size
        Try
            camtestsize.Width = Val(sizestr)
            camtestsize.Height = Val(Mid(sizestr, InStr(sizestr, "x") + 1))
            If camtestsize.Width > 0 And camtestsize.Width > 0 Then
                zoomer.inputSize(camtestsize)
                vcx.SetVideoFormat(camtestsize.Width, camtestsize.Height)
                Dim x As String = sizestr.Substring(sizestr.IndexOf(",") + 1).Trim()
                For w As Integer = 0 To colorformats.GetUpperBound(0)
                    If colorformats(w) = x Then
                        vcx.ColorFormat = w
                        Exit For
                    End If
                Next
            End If
            If setnew Then
                If cam.active Then
                    reconnect(True)
                End If
                settingschanged = True
            End If
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write(cam.camdevice & " Input Video Size Error " & ex.Message & ex.StackTrace)
        End Try
    End Sub

    Public Sub motionsound(ByVal f As String)
        player.setfile(f)
        motionsound()
    End Sub

    Public Sub motionsound()
        player.PlayWav()
    End Sub

    ''' <summary>
    ''' Moves the pan/tilt head toward the place of the change between the last frames. The newest
    ''' frame and the one before it are compared on a 40 × 30 grid; fm_x, fm_y is the centre of
    ''' the points whose brightness changed by more than a tenth, in picture pixels. That point is
    ''' mapped like a click to aim, and one step (minstep) is queued toward it on each axis more
    ''' than 5 off the centre, only while the queue is idle. A frame from before the last move is
    ''' not compared, since the whole picture changed with the move.
    ''' </summary>
    Private Sub FollowMotion()
        Static fm_tick As Integer
        Try
            Dim im As Image = picnocaption
            If im Is Nothing Then Exit Sub
            Dim w As Integer = im.Width
            Dim h As Integer = im.Height
            Dim cur As New Bitmap(im, 40, 30)
            Dim prev As Bitmap = fm_im(0)
            Dim prevtick As Integer = fm_tick
            fm_im(1) = fm_im(0)
            fm_im(0) = cur
            fm_tick = Environment.TickCount
            ' Nothing is compared on the first call or when the head moved after the previous grid
            ' was taken; the current grid is still stored for the next call.
            If prev Is Nothing OrElse mover.lastmoving > prevtick Then Exit Sub
            Dim n, sx, sy As Integer
            For x As Integer = 0 To 39
                For y As Integer = 0 To 29
                    If Math.Abs(cur.GetPixel(x, y).GetBrightness - prev.GetPixel(x, y).GetBrightness) > 0.1 Then
                        n += 1
                        sx += x
                        sy += y
                    End If
                Next
            Next
            If n = 0 Then Exit Sub
            ' Grid centre to pixels: an average column of 30 on a picture 640 wide gives (30 +
            ' 0.5) × 640 / 40 = 488.
            fm_x = CInt((sx / n + 0.5) * w / 40)
            fm_y = CInt((sy / n + 0.5) * h / 30)
            Dim px, py As Integer
            ptzCalculatePos(px, py, fm_x, fm_y, w, h)
            If globals.debugactive Then globals.logger.write(camName() & " follow motion at " & fm_x & "," & fm_y & " -> " & px & "," & py)
            If mover.status() <> "idle" Then Exit Sub
            If px < -5 Then
                ptzEnqueue("left")
            ElseIf px > 5 Then
                ptzEnqueue("right")
            End If
            ' Positive py means the point lies above centre, as ptzCalculatePos flips the vertical
            ' axis.
            If py > 5 Then
                ptzEnqueue("up")
            ElseIf py < -5 Then
                ptzEnqueue("down")
            End If
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write(camName() & " FollowMotion error " & ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Index order matters: the position is the number vcx.ColorFormat takes and the list that
    ''' refreshvideosizes and SetInputVideoSize search.
    ''' </summary>
    Private Sub setcolorformats()
        colorformats(0) = "I420"
        colorformats(1) = "RGB24"
        colorformats(2) = "CLPL"
        colorformats(3) = "YUYV"
        colorformats(4) = "IYUV"
        colorformats(5) = "YVU9"
        colorformats(6) = "Y411"
        colorformats(7) = "Y41P"
        colorformats(8) = "YUY2"
        colorformats(9) = "YVYU"
        colorformats(10) = "UYVY"
        colorformats(11) = "Y211"
        colorformats(12) = "YV12"
        colorformats(13) = "CLJR"
        colorformats(14) = "IF09"
        colorformats(15) = "CPLA"
        colorformats(16) = "MJPG"
        colorformats(17) = "TVMJ"
        colorformats(18) = "WAKE"
        colorformats(19) = "CFCC"
        colorformats(20) = "IJPG"
        colorformats(21) = "Plum"
        colorformats(22) = "DVCS"
        colorformats(23) = "DVSD"
        colorformats(24) = "MDVF"
        colorformats(25) = "RGB1"
        colorformats(26) = "RGB4"
        colorformats(27) = "RGB8"
        colorformats(28) = "RGB565"
        colorformats(29) = "RGB555"
        colorformats(30) = "RGB32"
    End Sub
#Region "send jpg to email"

    ''' <summary>
    ''' cam.name when set, otherwise the device name; used in the log lines and messages.
    ''' </summary>
    Public Function camName() As String
        If cam.name > "" Then
            Return cam.name
        Else
            Return cam.camdevice
        End If
    End Function
    ''' <summary>
    ''' Default motion rules: automatic trigger on with manual trigger 40, the first 10 seconds
    ''' ignored, emails off and limited to one per 2 hours, and beep file motion.wav from the start
    ''' folder.
    ''' </summary>
    Private Function init_motion() As motionstruc
        init_motion.motionbeep = False
        init_motion.motioncheck = False
        init_motion.motionemail = ""
        init_motion.motionemailonmotion = False
        init_motion.motionnomove = True
        init_motion.motionreplayframerate = 5
        init_motion.MotionTrigger = 40
        init_motion.AutoTrigger = True
        init_motion.musicfile = FormGlobals.startpath & "motion.wav"
        init_motion.MotionIgnoreFirst = 10
        init_motion.emailserver = ""
        init_motion.emailpassword = ""
        init_motion.emailuser = ""
        init_motion.motionemailpicture = True
        init_motion.motionemailonnomotion = False
        init_motion.motionemailhours = 2
        init_motion.motionidleuserminutes = 30
        init_motion.motiondetectidleuser = False
    End Function
    ''' <summary>
    ''' Resolves the email server host, the part before a colon when a port is given, so
    ''' "mailhost:25" is looked up as "mailhost"; a failed lookup logs a warning and clears the
    ''' server. With no server or no recipient both email triggers are switched off.
    ''' </summary>
    Private Sub verify_motion(ByRef motion As motionstruc, ByVal register As String)
        If motion.emailserver > "" Then
            Try
                Dim addresses() As Net.IPAddress
                Dim dnscheck As String
                If motion.emailserver.IndexOf(":") > -1 Then
                    dnscheck = motion.emailserver.Substring(0, motion.emailserver.IndexOf(":"))
                Else
                    dnscheck = motion.emailserver
                End If
                addresses = Net.Dns.GetHostAddresses(dnscheck)
            Catch ex As Exception
                utils.WarningServerLog = camName() & " " & register & "Email Server DNS Error on " & motion.emailserver & " " & ex.Message
                motion.emailserver = ""
            End Try
        End If
        If motion.emailserver = "" Or motion.motionemail = "" Then
            motion.motionemailonnomotion = False
            motion.motionemailonmotion = False
        End If
    End Sub

    ''' <summary>
    ''' Sends nothing while another call is inside or less than motionemailhours has passed: with 2
    ''' hours, 2 × 3600 × 1000 = 7,200,000 ms must separate sends. With both subj and msg given,
    ''' those go as a plain body; otherwise subject, HTML and plain bodies are built, and the
    ''' picture is attached only with motionemailpicture. The send time is stored in the passed
    ''' structure whether or not sending worked.
    ''' </summary>
    Public Function motionemail_send(ByVal filename As String, ByRef motion As motionstruc, ByVal motiondetected As Boolean, Optional ByVal subj As String = "", Optional ByVal msg As String = "") As Boolean
        Static emailin As Boolean
        If emailin Then Exit Function
        If motion.motionemaillastsent + motion.motionemailhours * 60 * 60 * 1000 > Environment.TickCount Then
            Exit Function
        End If
        emailin = True
        Dim alternatebody As String
        Dim htmlbody As String = ""
        Dim subject As String
        alternatebody = ""
        If Not motion.motionemailpicture Then
            filename = ""
        End If
        If msg > "" AndAlso subj > "" Then
            subject = subj
            alternatebody = msg
            htmlbody = ""
        Else
            If motiondetected Then
                subject = camName() & " motion detection"
                htmlbody = "<h1>" & camName() & " detected motion</h1>" & DateString & " " & TimeString
                alternatebody = camName() & " detected motion " & DateString & " " & TimeString
            Else
                subject = camName() & " NO motion detection"
                htmlbody = "<h1>" & camName() & " detected <b>no</b> motion</h1>" & DateString & " " & TimeString
                alternatebody = camName() & " detected NO motion " & DateString & " " & TimeString
            End If
            If filename > "" Then
                htmlbody = htmlbody & vbNewLine & "<p><a href=""" & globals.config.RenreNexURL & """><img src=""cid:aPicture"" border=""0"" alt=""" & globals.config.WebCamName & """></a>"
                alternatebody = alternatebody & vbNewLine & "See attached image"
            Else
                htmlbody = htmlbody & vbNewLine & "<p><a href=""" & globals.config.RenreNexURL & """>" & globals.config.WebCamName & "</a>"
            End If
        End If
        If Not globals.send_email(globals.config.UserName & " <" & globals.config.Email & ">", motion.motionemail, motion.emailserver, motion.emailuser, motion.emailpassword, subject, alternatebody, htmlbody, filename) Then
            If motiondetected Then
                localsave.motion.motionemailonmotion = False
            Else
                localsave.motion.motionemailonnomotion = False
            End If
        End If
        motion.motionemaillastsent = Environment.TickCount
        emailin = False
    End Function

    ''' <summary>
    ''' Reads vcx's motion level at most every 500 ms, when doit is set or motion checking is on,
    ''' and otherwise returns the last reading. When any section uses AutoTrigger, the reading plus
    ''' 1 becomes a sample for the automatic threshold, e.g. 30 is stored as 31.
    ''' </summary>
    Public Function DetectMotion(ByVal doit As Boolean) As Integer
        Static dc As Integer
        If (doit Or domotioncheck) AndAlso dc + 500 < Environment.TickCount Then
            motionlevel = vcx.DetectMotion()
            If ftp.motion.AutoTrigger Or localsave.motion.AutoTrigger Or videosave.svautotrigger Then
                set_AutoMotionLevel(motionlevel + 1)
            End If
            dc = Environment.TickCount
        End If
        DetectMotion = motionlevel
    End Function
#End Region
    ''' <summary>
    ''' Positions and shows or hides the capture control, always on the form's thread.
    ''' </summary>
    Public Sub vcxSetProperties(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Dock As System.Windows.Forms.DockStyle, ByVal Visible As Boolean)
        If vcx.InvokeRequired Then
            Dim d As New vcxSetPropertiesCallback(AddressOf vcxSetProperties)
            Me.Invoke(d, New Object() {Left, Top, Width, Height, Dock, Visible})
        Else
            vcx.Left = Left
            vcx.Top = Top
            vcx.Width = Width
            vcx.Height = Height
            vcx.Dock = Dock
            vcx.Visible = Visible
        End If
    End Sub
    ''' <summary>
    ''' Grabs one frame from vcx on the form's thread; a caller on another thread waits while Invoke
    ''' runs it there.
    ''' </summary>
    Public Function vcxGrabFrame() As Image
        Dim result As Image = Nothing
        If vcx.InvokeRequired Then
            If globals.debugactive Then globals.logger.write("GrabFrame invoked")
            Dim d As New vcxGrabFrameCallback(AddressOf vcxGrabFrame)
            result = CType(Me.Invoke(d, New Object() {}), Image)
        Else
            result = vcx.GrabFrame()
        End If
        Return result
    End Function
    ''' <summary>
    ''' Sets vcx.Connected on the form's thread and returns False only when setting it throws.
    ''' </summary>
    Public Function vcxConnected(ByVal connected As Boolean) As Boolean
        Dim result As Boolean = True
        If vcx.InvokeRequired Then
            If globals.debugactive Then globals.logger.write("vcxConnected invoked")
            Dim d As New vcxConnectedCallback(AddressOf vcxConnected)
            result = CBool(Me.Invoke(d, New Object() {connected}))
        Else
            Try
                vcx.Connected = connected
            Catch ex As Exception
                result = False
            End Try
        End If
        Return result
    End Function
    ''' <summary>
    ''' Reads the profile names from vcx into vprofiles; with no profiles the array is empty, and an
    ''' error while reading leaves the remaining entries Nothing.
    ''' </summary>
    Public Sub SetVprofiles()
        ReDim vprofiles(vcx.GetProfileCount - 1)
        Try
            For i As Integer = 0 To vcx.GetProfileCount - 1
                vprofiles(i) = vcx.GetProfileName(i)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads tuner.txt from the device folder, one channel number per line, then tunes the lowest
    ''' channel.
    ''' </summary>
    Private Sub read_tuner_channels()
        Dim tunerfile As String = utils.configdir() & "/cam" & cam.camdevice & "/tuner.txt"
        If System.IO.File.Exists(tunerfile) Then
            Dim cnt As Integer
            Dim lines() As String
            Dim i As Integer
            Try
                If globals.debugactive Then globals.logger.write(camName() & " read " & tunerfile)
                lines = Split(utils.read_file(tunerfile), Environment.NewLine)
                minchannel = 250
                maxchannel = 0
                ReDim channels(UBound(lines) - 1)
                cnt = 0
                For i = 0 To UBound(lines) - 1
                    Try
                        channels(cnt) = CInt(lines(i))
                        If channels(cnt) < minchannel Then
                            minchannel = channels(cnt)
                        End If
                        If channels(cnt) > maxchannel Then
                            maxchannel = channels(cnt)
                        End If
                        cnt += 1
                    Catch ex As Exception
                        If globals.debugactive Then globals.logger.write("tuner.txt error " & ex.Message)
                    End Try
                Next
                If cnt > 0 Then ReDim Preserve channels(cnt - 1)
                Array.Sort(channels)
                havechannels = True
                vcx.SetTunerChannel(channels(0))
                utils.UpdateServerLog = camName() & " switched TV channel to #" & CStr(channels(0)) & " on startup"
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("unable to read file " & tunerfile & " " & ex.Message)
            End Try
            If globals.debugactive Then globals.logger.write("read channels, min = " & Str(minchannel) & ", max = " & Str(maxchannel))
        Else
            If globals.debugactive Then globals.logger.write("tuner file " & tunerfile & " not found")
        End If
    End Sub
    ''' <summary>
    ''' Reads videoinput.txt from the device folder, or creates it listing every input vcx reports.
    ''' Each non-comment line is input number:internal name:public name, e.g. "1:Composite:Porch";
    ''' the public name is shown when not empty, else the internal name. Lines that fail to parse
    ''' are skipped, and fewer than two entries switch input selection off.
    ''' </summary>
    Private Function readwrite_video_inputs() As Boolean
        Dim inputfile As String = utils.configdir() & "/cam" & cam.camdevice & "/videoinput.txt"
        If Not System.IO.Directory.Exists(utils.configdir() & "/cam" & cam.camdevice) Then
            System.IO.Directory.CreateDirectory(utils.configdir() & "/cam" & cam.camdevice)
        End If
        Dim parts() As String
        Dim cnt As Integer
        Dim lines() As String
        Dim i As Integer
        If System.IO.File.Exists(inputfile) Then
            Try
                lines = Split(utils.read_file(inputfile), Environment.NewLine)
                minvideoinput = 250
                maxvideoinput = 0
                ReDim videoinputs(UBound(lines) - 1)
                ReDim VideoInputsText(UBound(lines) - 1)
                ReDim parts(2)
                cnt = 0
                For i = 0 To UBound(lines) - 1
                    Try
                        If lines(i).IndexOf("#") < 0 Then
                            parts = Split(lines(i), ":")
                            videoinputs(cnt) = CInt(parts(0))
                            If parts(2) > "" Then
                                VideoInputsText(cnt) = parts(2)
                            Else
                                VideoInputsText(cnt) = parts(1)
                            End If
                            If videoinputs(cnt) < minvideoinput Then
                                minvideoinput = videoinputs(cnt)
                            End If
                            If videoinputs(cnt) > maxvideoinput Then
                                maxvideoinput = videoinputs(cnt)
                            End If
                            cnt += 1
                        End If
                    Catch ex As Exception
                        If globals.debugactive Then globals.logger.write("videoinput.txt error " & ex.Message)
                    End Try
                Next
                ' Fewer than two entries switch input selection off.
                If cnt < 2 Then
                    If globals.debugactive Then globals.logger.write(camName() & " Video Input switching off as there was only one entry in  " & inputfile)
                    cam.hasVideoInputs = False
                End If
                readwrite_video_inputs = True
            Catch ex As Exception
                If globals.debugactive Then globals.logger.write("unable to read file " & utils.configdir() & "videoinput.txt" & ex.Message)
            End Try
            If globals.debugactive Then globals.logger.write("read videoinputs, min = " & Str(minvideoinput) & ", max = " & Str(maxvideoinput))
        Else
            If globals.debugactive Then globals.logger.write("video input file " & utils.configdir() & "/videoinput.txt not found, create it")
            ReDim videoinputs(vcx.GetVideoInputCount)
            ReDim VideoInputsText(vcx.GetVideoInputCount)
            Using writer As New System.IO.StreamWriter(inputfile)
                writer.WriteLine("# this file contains all the available video inputs for this device")
                writer.WriteLine("# format: ")
                writer.WriteLine("# input number:internal name:public name")
                For i = 0 To vcx.GetVideoInputCount - 1
                    writer.WriteLine(Trim(Str(i)) & ":" & vcx.GetVideoInputName(i) & ":" & vcx.GetVideoInputName(i))
                    videoinputs(i) = i
                    VideoInputsText(i) = vcx.GetVideoInputName(i)
                Next
                writer.Close()
                utils.UpdateServerLog = camName() & " Created VideoInput file" & vbNewLine & inputfile
            End Using
        End If
    End Function
    Public Function ptzfound(ByRef selected As Integer) As Boolean
        ptzfound = mover.getSelected(ptz.tpdevice, selected)
    End Function
    Public Function getTPDevice(ByVal selected As String) As String
        getTPDevice = mover.getTPDevice(selected)
    End Function
    Public Sub ptzCloseDevice()
        mover.CloseDevice()
    End Sub

    ''' <summary>
    ''' Turns a factor into a percentage offset: 1.5 becomes CInt(150) − 100 = 50, and 1 becomes 0.
    ''' Integer literals such as 0 or 5 pick the Integer overload instead.
    ''' </summary>
    Public Sub ptzEnqueue(ByVal action As String, ByVal value As Double)
        ptzEnqueue(action, CInt(value * 100) - 100)
    End Sub
    Public Sub ptzEnqueue(ByVal action As String, ByVal value As Integer)
        ' Each overload locks movequeue while adding, so callers on different threads add their
        ' entries one at a time.
        SyncLock mover.movequeue
            mover.movequeue.Enqueue(action, value)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Without a value the step is mover.minstep.
    ''' </summary>
    Public Sub ptzEnqueue(ByVal action As String)
        SyncLock mover.movequeue
            mover.movequeue.Enqueue(action, mover.minstep)
        End SyncLock
    End Sub
    Public Sub ptzEnqueue(ByVal move As mover.movestruc)
        SyncLock mover.movequeue
            mover.movequeue.Enqueue(move)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Maps picture pixel sx, sy to head coordinates with mover's ranges, rounding each to a
    ''' multiple of 5: with widthv 200 and hminv −100, sx 480 of width 640 gives 0.75 × 200 − 100 =
    ''' 50. Vertically the sign flips, so sy 0 gives hmaxv. When both results are under 6 from the
    ''' centre they become 0, 0; a result within 6 of its limit is set to ± hmaxv horizontally or ±
    ''' vmaxv vertically.
    ''' </summary>
    Public Sub ptzCalculatePos(ByRef x As Integer, ByRef y As Integer, ByVal sx As Integer, ByVal sy As Integer, ByVal width As Integer, ByVal height As Integer)
        x = Math.Round(((sx / width * mover.widthv) + mover.hminv) / 5) * 5
        y = Math.Round(((-(sy / height) * mover.heightv) + mover.hmaxv) / 5) * 5
        If Math.Abs(y) < 6 And Math.Abs(x) < 6 Then
            x = 0
            y = 0
        Else
            If Math.Abs(x) + 6 > mover.hmaxv Then
                x = mover.hmaxv * Math.Sign(x)
            End If
            If Math.Abs(y) + 6 > mover.vmaxv Then
                y = mover.vmaxv * Math.Sign(y)
            End If
        End If
    End Sub
    Public Function ptzStatus() As String
        ptzStatus = mover.status()
    End Function
    Public Function ptzHpos() As Integer
        ptzHpos = mover.hpos
    End Function
    Public Function ptzVpos() As Integer
        ptzVpos = mover.vpos
    End Function
    Public Sub setAlternativeHoming(ByVal ah As Boolean)
        If Not mover Is Nothing Then
            mover.setAlternativeHoming(ah)
        End If
    End Sub
    Public Function ptzqueuecount() As Integer
        ptzqueuecount = mover.ptzqueuecount
    End Function

#Region "frmvcx timer "
    ''' <summary>
    ''' Latest zoomed frame without caption; Nothing before the first frame.
    ''' </summary>
    Public Function getCurrentImage() As Image
        Try
            Return picnocaption
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("getCurrentImage Error: " & ex.Message & vbNewLine & ex.StackTrace)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Final teardown in a fixed order: stop the grab timer, end a running recording, drop the
    ''' timer, release the keyboard hook, stop the saver timers, then stop video server, head and
    ''' camera before closing the preview and head device and dropping vcx. Afterwards vcx and
    ''' TimerGrabFrame are Nothing, so no method that uses them works.
    ''' </summary>
    Public Sub halt()
        Try
            TimerGrabFrame.Stop()
            If Not videosaver Is Nothing Then
                If videosave.svactive Then
                    videosave.active = False
                    videosave.svactive = False
                    videosaver.videosave_property = videosave
                    videosaver = Nothing
                End If
            End If
            TimerGrabFrame = Nothing
            If kbhooked Then
                globals.doHookKeyboard = False
            End If
            If Not ftpsaver Is Nothing Then
                Try
                    ftpsaver.TimerGrabFrame.Stop()
                Catch ex As Exception
                End Try
            End If
            If Not localsaver Is Nothing Then
                Try
                    localsaver.TimerGrabFrame.Stop()
                Catch ex As Exception
                End Try
            End If
            If vserver.active Then
                vserver_stop()
            End If
            If ptz.active Then
                sphere_open_or_close(False)
            End If
            If cam.active Then
                cam_open_or_close(False)
            End If
            ClosePreviewWindow()
            ptzCloseDevice()
            vcx = Nothing
            If globals.debugactive Then globals.logger.write("vcx halted")
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write("fvcx " & camName() & " halt error " & ex.Message & " " & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' One grab pass, run by the timer and once by start_TimerGrabFrame. Static locals in an
    ''' instance method are per form, so each camera has its own counters and re-entry guard. With
    ''' vcx connected it runs the motion checks, feeds a SingleFrameMotion recording, stores a new
    ''' captioned picture in PictureMemory unless the lzdelay rule skips it, and may start
    ''' FollowMotion. When not connected and the camera is inactive the timer stops.
    ''' </summary>
    Public Sub TimerGrabFrame_doit(ByVal info As String)
        Dim trymotion As Boolean = True
        Static grabfail As Integer = 0
        Static grabfailcumul As Integer = 0
        Static didstop As Boolean = False
        Static doitrunning As Boolean
        Static doframes As Boolean
        Static picmotion As Image
        Static picwithcaption As Image
        Static TrackMotionstat As Integer
        If doitrunning AndAlso doitrunning Then
            If globals.debugactive Then globals.logger.write("TimeGrabFrame_doit still running?")
            Exit Sub
        End If
        doitrunning = True
        Try
            If vcx.Connected Then
                Try
                    doframes = True
                    didCheckForMotion = False
                    didCaptureForMotion = False
                    ' Local save first, then FTP. While the head moves and motionnomove is set,
                    ' the level is still read but the jump skips that section's check; the FTP
                    ' result is ORed in, so a capture by either lets the picture below be reused.
                    If domotioncheck Then
                        If localsave.motion.motioncheck Then
                            Try
                                If localsave.motion.motionnomove AndAlso ptz.active Then
                                    If mover.spheremoving Then
                                        If globals.debugactive Then globals.logger.write("no motion detection after move")
                                        motionlevel = DetectMotion(False)
                                        didCaptureForMotion = False
                                        GoTo 10
                                    End If
                                End If
                                didCaptureForMotion = DoMotionCheckSub(picmotion, localsave.motion, motionpiclocalsave, localsave.SaveCaption)
                            Catch ex As Exception
                                If globals.debugactive Then globals.logger.write(cam.camdevice & " " & ex.Message)
                            End Try
                        End If
10:
                        If ftp.motion.motioncheck Then
                            Try
                                If ftp.motion.motionnomove AndAlso ptz.active Then
                                    If mover.spheremoving Then
                                        If globals.debugactive Then globals.logger.write("no motion detection after move")
                                        motionlevel = DetectMotion(False)
                                        didCaptureForMotion = False
                                        GoTo 20
                                    End If
                                End If
                                didCaptureForMotion = DoMotionCheckSub(picmotion, ftp.motion, motionpicftp, ftp.SaveCaption) Or didCaptureForMotion
                            Catch ex As Exception
                                If globals.debugactive Then globals.logger.write(cam.camdevice & " " & ex.Message)
                            End Try
                        End If
                    End If
20:
                    ' A SingleFrameMotion recording gets the current level and the automatic
                    ' threshold each pass; the level is read here only if no motion check read it
                    ' already.
                    If Not (videosaver Is Nothing) AndAlso videosave.svrecordtype = "SingleFrameMotion" Then
                        If Not didCheckForMotion Then
                            motionlevel = DetectMotion(True)
                        End If
                        videosaver.dovideosave(motionlevel, currentAutoMotionLevel)
                    End If

                    ' doframes turns False only while PictureMemory.read is False and
                    ' PictureMemory.tick is less than lzdelay, 60 s, ago; after that, or once read
                    ' turns True, grabbing goes on.
                    If Not PictureMemory.read Then
                        If Environment.TickCount < PictureMemory.tick + lzdelay Then
                            If trymotion Then
                                doframes = False
                            End If
                        End If
                    ElseIf PictureMemory.read Then
                        doframes = True
                    End If

                    If doframes Then
                        If didCaptureForMotion Then
                            picnocaption = picmotion
                        Else
                            picnocaption = vcxGrabFrame()
                        End If
                        If cam.showframerate Then
                            framescaptured = framescaptured + 1
                        End If
                        ' Software zoom applies unless both driver zoom and the head are active,
                        ' matching where Zoom sent the factor.
                        If Not cam.driverzoom Or Not ptz.active Then
                            picnocaption = zoomer.getimage(picnocaption)
                        End If

                        If CaptionInfo.Active And Not CaptionInfo.Preview Then
                            picwithcaption = Overlay.DoOverlay(picnocaption, CaptionInfo, False)
                        Else
                            picwithcaption = picnocaption
                        End If
                        ' Waits at most about a second for PictureMemory, then stores the picture
                        ' under its lock with the camera's quality setting; if it is still not
                        ' ready, this picture is not stored.
                        Dim i As Integer = 10
                        Do While PictureMemory.ready = False And i > 0
                            i -= 1
                            If globals.debugactive Then globals.logger.write("TimerGrabFrame_doit Waiting for PictureMemory to get ready")
                            System.Threading.Thread.Sleep(100)
                        Loop
                        If PictureMemory.ready Then
                            SyncLock PictureMemory
                                PictureMemory.setimage(picwithcaption, cam.videoquality)
                            End SyncLock
                        End If
                    End If
                    If ptz.active Then
                        If ptz.followMotion Then
                            ' follow motion: don't follow motion while moving
                            ' follow not faster than once per second
                            If TrackMotionstat + 1000 < Environment.TickCount And mover.lastmoving + 1000 < Environment.TickCount Then
                                ' Without a fresh frame this pass, one is grabbed and zoomed for
                                ' FollowMotion, which reads picnocaption on its own thread.
                                If Not doframes Then
                                    If didCaptureForMotion Then
                                        picnocaption = picmotion
                                    Else
                                        picnocaption = vcxGrabFrame()
                                    End If
                                    If cam.showframerate Then
                                        framescaptured = framescaptured + 1
                                    End If
                                    If Not cam.driverzoom Or Not ptz.active Then
                                        picnocaption = zoomer.getimage(picnocaption)
                                    End If
                                End If
                                Dim thr As Threading.Thread
                                thr = New Threading.Thread(AddressOf FollowMotion)
                                thr.Name = "FollowMotion " & TimeString
                                thr.Start()
                                TrackMotionstat = Environment.TickCount
                            End If
                        End If
                    End If
                    ' The first successful pass marks the camera running and asks for the video
                    ' server conditions to be checked again.
                    If Not cam.camrunning Then
                        cam.camrunning = True
                        vserver.videocheckconditions = True
                    End If
                Catch ex As Exception
                    If globals.debugactive Then globals.logger.write(cam.camdevice & " picture refresh failed, cam not ready? ")
                    cam.camrunning = False
                    vserver.videocheckconditions = True
                    ' Failure counting: grabfail / framerates above 30 with more than 10 failures,
                    ' e.g. 31 failures at 1 frame per second or 16 at 0.5, logs a warning, pauses
                    ' 500 ms and adds one to grabfailcumul. A pass that leaves the camera running
                    ' resets both counts.
                    grabfail += 1
                    If (grabfail / Val(cam.framerates)) > 30 AndAlso grabfail > 10 Then
                        utils.WarningServerLog = "Cam " & camName() & " many errors while frame capturing..."
                        If globals.debugactive Then globals.logger.write(cam.camdevice & " many errors while frame capturing...")
                        System.Threading.Thread.Sleep(500)
                        grabfailcumul += 1
                        grabfail = 0
                    End If
                End Try
                If cam.camrunning Then
                    grabfail = 0
                    grabfailcumul = 0
                End If
            Else
                If Not cam.active Then
                    If globals.debugactive Then globals.logger.write(cam.camdevice & " cam.active false, stop timergrabframe")
                    TimerGrabFrame.Stop()
                End If
            End If
        Catch ex As Exception
            If globals.debugactive Then globals.logger.write(cam.camdevice & " cam timer " & ex.Message)
            TimerGrabFrame.Stop()
        End Try
        ' After more than two such warning rounds and a failure in this pass, the camera is
        ' switched off through cam_property, so the normal close path and notifications run.
        If grabfailcumul > 2 AndAlso grabfail > 0 Then
            utils.WarningServerLog = "Deactivating " & camName() & ", too many errors..."
            If globals.debugactive Then globals.logger.write("Deactivating " & camName() & ", too many errors...")
            Dim t As camstruc
            t = cam
            t.active = False
            cam_property = t
        End If
        doitrunning = False
    End Sub
    Public Delegate Sub VserverStartCallback()
    Public Delegate Sub VserverStopCallback()
    Public Delegate Function cam_open_or_closeCallback(ByVal dostart As Boolean) As Boolean

    ''' <summary>
    ''' Checks one section's rules and, on a hit, grabs the frame into motionimage and fills
    ''' motionpic. Nothing counts during MotionIgnoreFirst seconds after setDoMotionCheck, 10 giving
    ''' 10000 ms, nor, with idle-user detection, before the hook reports more than
    ''' motionidleuserminutes × 60 idle seconds. The level is read once per pass. A hit needs a
    ''' level at least that of the held picture and at least MotionTrigger, or the automatic level;
    ''' trigger 40 with level 55 counts. Returns True only on a hit.
    ''' </summary>
    Public Function DoMotionCheckSub(ByRef motionimage As Image, ByVal motion As motionstruc, ByRef motionpic As motionpicturestruc, ByVal savecaption As Boolean) As Boolean
        Static dmc2 As Boolean
        If motion.MotionIgnoreFirst > 0 Then
            If motionstartdetection + (motion.MotionIgnoreFirst * 1000) > Environment.TickCount Then
                Return False
            End If
        End If
        If motion.motiondetectidleuser Then
            Dim doait As Boolean = False
            If Not globals.Hooks Is Nothing Then
                Dim idle As Integer
                idle = globals.Hooks.idleseconds
                If motion.motiondetectidleuser = False Or idle > motion.motionidleuserminutes * 60 Then
                    doait = True
                End If
                If globals.debugactive Then
                    ' Idle time is logged only at whole multiples of 10 seconds.
                    If CInt(idle / 10) = idle / 10 Then
                        Dim s As String = ""
                        If doait Then s = "wait time is up"
                        globals.logger.write("user " & idle.ToString & " seconds idle " & s)
                    End If
                End If
            End If
            If Not doait Then
                dmc2 = False
                Exit Function
            End If
        End If
        ' only do motion check once for two consecutive tasks having same triggers
        If Not didCheckForMotion Then
            motionlevel = DetectMotion(False)
            didCheckForMotion = True
        End If
        If motionlevel > 0 Then
            If motion.motioncheck Then
                If motionpic.motionlevel <= motionlevel Then
                    Dim detected As Boolean = False
                    If motion.AutoTrigger = False Then
                        detected = motion.MotionTrigger <= motionlevel
                    Else
                        detected = currentAutoMotionLevel <= motionlevel
                    End If
                    If detected Then
                        Try
                            motionimage = vcxGrabFrame()
                            motionpic.imagetime = frmMain.myDateString()
                            dmc2 = True
                            DoMotionCheckSub = True
                            motionpic.motionlevel = motionlevel
                            If motion.motionbeep Then
                                motionsound(motion.musicfile)
                            End If
                            ' With savecaption the picture kept is the motion frame with the
                            ' caption drawn on it; otherwise a second frame is grabbed and kept
                            ' without caption.
                            If savecaption Then
                                motionpic.image = Overlay.DoOverlay(motionimage, CaptionInfo, True)
                                If globals.debugactive Then
                                    globals.logger.write(camName() & " motion capture with overlay " & Str(motionlevel))
                                End If
                            Else
                                motionpic.image = vcxGrabFrame()
                                If globals.debugactive Then
                                    globals.logger.write(camName() & " motion save " & Str(motionlevel))
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        End If
    End Function
    Public Delegate Sub manage_vserverCallback(ByVal dostart As Boolean)

#End Region

    ''' <summary>
    ''' Stops the video server, camera and head where active, without dropping vcx or the timer as
    ''' halt does.
    ''' </summary>
    Public Sub shutdown()
        If vserver.active Then
            vserver_stop()
        End If
        If cam.active Then
            cam_open_or_close(False)
        End If
        If ptz.active Then
            sphere_open_or_close(False)
        End If
    End Sub

    ''' <summary>
    ''' Runs once row 0 holds ten samples: their sum divided by GetLength(1) − 2 becomes the next
    ''' block value in row 1. The new threshold is the average of the nonzero blocks, at least 1.
    ''' Blocks above 1.1 × the previous threshold are peaks; with more peaks than a tenth of the
    ''' blocks, (average peak − threshold) / blocks is added. Previous 20, eight blocks of 20 and
    ''' two of 50: average 26, two peaks, 2 &gt; 1, so 26 + 24 / 10 = 28.4, stored as 28.
    ''' </summary>
    Private Sub calc_AutoMotionLevel()
        Dim i As Integer
        Dim tot As Integer = 0
        Dim cnt As Byte
        Dim peaksum As Integer = 0
        Dim peak As Byte = 0
        Dim highestpeak As Byte = 0

        ' Row 1 has its own position in column 0, cycling 1 to 10, so the ten newest block values
        ' are kept.
        cnt = AutoMotionLevel(1, 0) + 1
        If cnt = AutoMotionLevel.GetLength(1) Then cnt = 1
        AutoMotionLevel(1, 0) = cnt
        For i = 1 To AutoMotionLevel.GetLength(1) - 1
            tot += AutoMotionLevel(0, i)
        Next
        AutoMotionLevel(1, cnt) = tot / (AutoMotionLevel.GetLength(1) - 2)
        tot = 0
        cnt = 0
        peaksum = 0
        peak = 0
        ' ignore first value as it is still in read picture delay
        For i = 1 To AutoMotionLevel.GetLength(1) - 1
            If AutoMotionLevel(1, i) > 0 Then
                tot += AutoMotionLevel(1, i)
                If AutoMotionLevel(1, i) > currentAutoMotionLevel * 1.1 Then
                    peak += 1
                    peaksum += AutoMotionLevel(1, i)
                End If
                cnt += 1
            End If
        Next
        If tot > 0 AndAlso cnt > 0 Then
            currentAutoMotionLevel = Math.Max(1, CInt(CByte(tot / cnt)))
            If peak > CByte(cnt * 0.1) Then
                highestpeak = CByte(peaksum / peak) - currentAutoMotionLevel
                currentAutoMotionLevel += (highestpeak / cnt)
            End If
            If globals.debugactive Then
                globals.logger.write("Current Auto Motion Level set to " & currentAutoMotionLevel & " with " & (cnt * AutoMotionLevel.GetLength(1)) - 1 & " values")
                If peak > CByte(cnt * 0.1) Then
                    globals.logger.write("peaks: " & CInt(peak / cnt * 100) / 100 & "%, avg peak value=" & peaksum / peak)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores one sample at the next position, 1 to 10, kept in column 0 of row 0; when the next
    ''' position would be 11, calc_AutoMotionLevel runs first and the sample goes to position 1
    ''' again. amlbusy makes a sample that arrives during another call get dropped.
    ''' </summary>
    Private Sub set_AutoMotionLevel(ByVal new_value As Byte)
        Static amlbusy As Boolean
        If Not amlbusy Then
            SyncLock AutoMotionLevel
                amlbusy = True
            End SyncLock
            Dim cnt As Byte
            cnt = AutoMotionLevel(0, 0) + 1

            If cnt = AutoMotionLevel.GetLength(1) Then
                calc_AutoMotionLevel()
                cnt = 1
            End If
            AutoMotionLevel(0, cnt) = new_value
            AutoMotionLevel(0, 0) = cnt
            amlbusy = False
        End If
    End Sub
End Class
