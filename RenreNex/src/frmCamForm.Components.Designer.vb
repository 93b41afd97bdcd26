Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCamForm))
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.DevicePage = New System.Windows.Forms.TabPage
        Me.GroupBoxDelivered = New System.Windows.Forms.GroupBox
        Me.GroupBoxLive = New System.Windows.Forms.GroupBox
        Me.GroupBoxVserver = New System.Windows.Forms.GroupBox
        Me.LabelVideoServerInfo = New System.Windows.Forms.Label
        Me.ButtonConfigureVServer = New System.Windows.Forms.Button
        Me.CheckBoxVserver = New System.Windows.Forms.CheckBox
        Me.ButtonSaveDevices = New System.Windows.Forms.Button
        Me.GroupBoxCaptureDevice = New System.Windows.Forms.GroupBox
        Me.ComboBoxVideoInputs = New System.Windows.Forms.ComboBox
        Me.CheckBoxEnableHighres = New System.Windows.Forms.CheckBox
        Me.LabelMultiInput = New System.Windows.Forms.Label
        Me.LabelName = New System.Windows.Forms.Label
        Me.TextBoxName = New System.Windows.Forms.TextBox
        Me.CheckBoxPreviewAudio = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.ComboBoxVoutputsize = New System.Windows.Forms.ComboBox
        Me.CheckBoxShowFramerate = New System.Windows.Forms.CheckBox
        Me.CheckBoxNoLimit = New System.Windows.Forms.CheckBox
        Me.ButtonCaption = New System.Windows.Forms.Button
        Me.Label34 = New System.Windows.Forms.Label
        Me.TextBoxMaxmjpeg = New System.Windows.Forms.TextBox
        Me.CheckBoxCam = New System.Windows.Forms.CheckBox
        Me.HScrollBarQuality = New System.Windows.Forms.HScrollBar
        Me.GroupBoxDriverOptions = New System.Windows.Forms.GroupBox
        Me.ButtonSource = New System.Windows.Forms.Button
        Me.ButtonFormat = New System.Windows.Forms.Button
        Me.ButtonTuner = New System.Windows.Forms.Button
        Me.Label25 = New System.Windows.Forms.Label
        Me.picturequality = New System.Windows.Forms.Label
        Me.comboboxVideoSize = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.FrameRate = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.LabelTVTuner = New System.Windows.Forms.Label
        Me.ButtonURL = New System.Windows.Forms.Button
        Me.PTZ = New System.Windows.Forms.TabPage
        Me.GroupBoxLivePTZ = New System.Windows.Forms.GroupBox
        Me.PictureBoxLogiLiveImg = New System.Windows.Forms.PictureBox
        Me.GroupBoxptz = New System.Windows.Forms.GroupBox
        Me.CheckBoxInvertLeftRight = New System.Windows.Forms.CheckBox
        Me.CheckBoxInvertUpDown = New System.Windows.Forms.CheckBox
        Me.GroupBoxZoom = New System.Windows.Forms.GroupBox
        Me.ProgressBarZoom = New System.Windows.Forms.ProgressBar
        Me.TextBoxMaxZoom = New System.Windows.Forms.TextBox
        Me.TextBoxMinZoom = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButtonZoomIn = New System.Windows.Forms.Button
        Me.ButtonZoomOut = New System.Windows.Forms.Button
        Me.CheckBoxDriverZoom = New System.Windows.Forms.CheckBox
        Me.GroupBoxPosition = New System.Windows.Forms.GroupBox
        Me.CheckBoxFollowMotion = New System.Windows.Forms.CheckBox
        Me.ButtonSaveCamPos = New System.Windows.Forms.Button
        Me.CheckBoxRestoreOnStartup = New System.Windows.Forms.CheckBox
        Me.CheckBoxUseAlternativeHoming = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LabelVertt = New System.Windows.Forms.Label
        Me.LabelHorizt = New System.Windows.Forms.Label
        Me.CheckBoxSphere = New System.Windows.Forms.CheckBox
        Me.ComboBoxSphere = New System.Windows.Forms.ComboBox
        Me.GroupBoxSphereTest = New System.Windows.Forms.GroupBox
        Me.PictureBoxAim = New System.Windows.Forms.PictureBox
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.LocalStorage = New System.Windows.Forms.TabPage
        Me.GroupBoxLocalSaveLatest = New System.Windows.Forms.GroupBox
        Me.LabelLocalSaveLastSave = New System.Windows.Forms.Label
        Me.GroupBoxMotionDetection = New System.Windows.Forms.GroupBox
        Me.CheckBoxLocalSaveAutoTrigger = New System.Windows.Forms.CheckBox
        Me.LabelLocalSaveCurrentValue = New System.Windows.Forms.Label
        Me.LabelLocalSaveMinutes = New System.Windows.Forms.Label
        Me.TextBoxLocalSaveUserIdleTime = New System.Windows.Forms.TextBox
        Me.CheckBoxLocalSaveUserIdle = New System.Windows.Forms.CheckBox
        Me.LabelMotionLevelLocalSave = New System.Windows.Forms.Label
        Me.CheckBoxLocalSaveSupressMotionDetection = New System.Windows.Forms.CheckBox
        Me.ButtonLocalSaveEmailSend = New System.Windows.Forms.Button
        Me.Labelf2 = New System.Windows.Forms.Label
        Me.TextBoxLocalSaveMotionIgnoreFirst = New System.Windows.Forms.TextBox
        Me.ButtonLocalSaveSoundTest = New System.Windows.Forms.Button
        Me.ButtonLocalSaveBrowseMusic = New System.Windows.Forms.Button
        Me.LocalSavemusicfile = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TextBoxLocalSaveMotionTrigger = New System.Windows.Forms.TextBox
        Me.CheckBoxLocalSaveMotionDetection = New System.Windows.Forms.CheckBox
        Me.CheckBoxLocalSaveMotionBeep = New System.Windows.Forms.CheckBox
        Me.Labelf1 = New System.Windows.Forms.Label
        Me.buttontimersave = New System.Windows.Forms.Button
        Me.GroupBoxLocalSave = New System.Windows.Forms.GroupBox
        Me.CheckBoxLocalSaveCaption = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.TextBoxLocalSaveInterval = New System.Windows.Forms.TextBox
        Me.CheckBoxLocalSaveSaveOnWeb = New System.Windows.Forms.CheckBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.TextBoxLocalSaveFile = New System.Windows.Forms.TextBox
        Me.CheckBoxLocalSaveTimeFile = New System.Windows.Forms.CheckBox
        Me.LocalSaveReplayFramerate = New System.Windows.Forms.TextBox
        Me.CheckBoxLocalSave = New System.Windows.Forms.CheckBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.TextBoxLocalSaveDir = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.TextBoxLocalSaveReplay = New System.Windows.Forms.TextBox
        Me.ButtonSaveDir = New System.Windows.Forms.Button
        Me.FTPUpload = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LabelFTPLastSave = New System.Windows.Forms.Label
        Me.ButtonFTPSave = New System.Windows.Forms.Button
        Me.GroupBoxFTPMotionDetection = New System.Windows.Forms.GroupBox
        Me.CheckBoxFTPAutoTrigger = New System.Windows.Forms.CheckBox
        Me.LabelFTPCurrentMotionValue = New System.Windows.Forms.Label
        Me.LabelFTPMinutes = New System.Windows.Forms.Label
        Me.TextBoxFTPUserIdleTime = New System.Windows.Forms.TextBox
        Me.CheckBoxFTPUserIdle = New System.Windows.Forms.CheckBox
        Me.LabelmotionlevelFTPUpload = New System.Windows.Forms.Label
        Me.CheckBoxFTPSupressMotionDetection = New System.Windows.Forms.CheckBox
        Me.ButtonFTPEmailSend = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBoxFTPMotionIgnoreFirst = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.ButtonFTPSoundTest = New System.Windows.Forms.Button
        Me.ButtonFTPBrowseMusic = New System.Windows.Forms.Button
        Me.FTPmusicfile = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.TextBoxFTPMOtionTrigger = New System.Windows.Forms.TextBox
        Me.CheckBoxFTPMotionDetection = New System.Windows.Forms.CheckBox
        Me.CheckBoxFTPmotionSound = New System.Windows.Forms.CheckBox
        Me.GroupBoxFTP = New System.Windows.Forms.GroupBox
        Me.CheckBoxFTPSaveCaption = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBoxFTPSaveInterval = New System.Windows.Forms.TextBox
        Me.CheckBoxFTPTimeFile = New System.Windows.Forms.CheckBox
        Me.CheckBoxFTP = New System.Windows.Forms.CheckBox
        Me.ButtonFTPTest = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.ftppassword = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.ftphost = New System.Windows.Forms.TextBox
        Me.ftpuser = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.TextBoxFtpdir = New System.Windows.Forms.TextBox
        Me.TextBoxFTPfile = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.ftpport = New System.Windows.Forms.TextBox
        Me.VideoSave = New System.Windows.Forms.TabPage
        Me.LabelRecording = New System.Windows.Forms.Label
        Me.ButtonVideoSave = New System.Windows.Forms.Button
        Me.ButtonRecording = New System.Windows.Forms.Button
        Me.GroupBoxVideoFile = New System.Windows.Forms.GroupBox
        Me.CheckBoxVideoSaveAutoTrigger = New System.Windows.Forms.CheckBox
        Me.LabelVideoSaveCurrentMotionValue = New System.Windows.Forms.Label
        Me.LabelMotionLevelVideoSave = New System.Windows.Forms.Label
        Me.LabelVideoSaveMotionTrigger = New System.Windows.Forms.Label
        Me.TextBoxVideoSaveMotionTrigger = New System.Windows.Forms.TextBox
        Me.CheckBoxVideoSaveCaption = New System.Windows.Forms.CheckBox
        Me.CheckBoxTimeFile = New System.Windows.Forms.CheckBox
        Me.Labelkeep2 = New System.Windows.Forms.Label
        Me.TextBoxVideoKeepRecording = New System.Windows.Forms.TextBox
        Me.Labelkeep1 = New System.Windows.Forms.Label
        Me.RadioButtonSingleMotion = New System.Windows.Forms.RadioButton
        Me.RadioButtonSingleWeb = New System.Windows.Forms.RadioButton
        Me.RadioButtonRealtime = New System.Windows.Forms.RadioButton
        Me.Labelfps = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.CheckBoxSizeLimit = New System.Windows.Forms.CheckBox
        Me.TextBoxVideoSizeLimit = New System.Windows.Forms.TextBox
        Me.TextBoxVideoCaptureRate = New System.Windows.Forms.TextBox
        Me.LabelCaptureRate = New System.Windows.Forms.Label
        Me.LabelSeconds = New System.Windows.Forms.Label
        Me.CheckBoxTimeLimit = New System.Windows.Forms.CheckBox
        Me.TextBoxVideoSeconds = New System.Windows.Forms.TextBox
        Me.LabelVideoSaveFileName = New System.Windows.Forms.Label
        Me.TextBoxVideoFilename = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBoxVideoSaveDir = New System.Windows.Forms.TextBox
        Me.ButtonVideoSaveDir = New System.Windows.Forms.Button
        Me.GroupBoxVideoOptions = New System.Windows.Forms.GroupBox
        Me.GroupBoxAvi = New System.Windows.Forms.GroupBox
        Me.LabelReadingCodecs2 = New System.Windows.Forms.Label
        Me.LabelReadingCodecs = New System.Windows.Forms.Label
        Me.ButtonVideoCodec = New System.Windows.Forms.Button
        Me.ButtonAudioCodec = New System.Windows.Forms.Button
        Me.LabelQualityValue = New System.Windows.Forms.Label
        Me.LabelQuality = New System.Windows.Forms.Label
        Me.HScrollBarVideoQuality = New System.Windows.Forms.HScrollBar
        Me.ComboBoxVideoCodec = New System.Windows.Forms.ComboBox
        Me.ComboBoxAudioCodec = New System.Windows.Forms.ComboBox
        Me.CheckBoxCaptureAudio = New System.Windows.Forms.CheckBox
        Me.RadioButtonAVI = New System.Windows.Forms.RadioButton
        Me.RadioButtonWMV = New System.Windows.Forms.RadioButton
        Me.LabelWMV = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.LabelZMax = New System.Windows.Forms.Label
        Me.LabelZMin = New System.Windows.Forms.Label
        Me.CheckBoxRestorePos = New System.Windows.Forms.CheckBox
        Me.CheckBoxSavePos = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.PictureBoxSent = New MyPictureBox
        Me.PictureBoxDeliver = New MyPictureBox
        Me.PictureBoxDeliverPTZ = New MyPictureBox
        Me.TabControl.SuspendLayout()
        Me.DevicePage.SuspendLayout()
        Me.GroupBoxVserver.SuspendLayout()
        Me.GroupBoxCaptureDevice.SuspendLayout()
        Me.GroupBoxDriverOptions.SuspendLayout()
        Me.PTZ.SuspendLayout()
        Me.GroupBoxLivePTZ.SuspendLayout()
        CType(Me.PictureBoxLogiLiveImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxptz.SuspendLayout()
        Me.GroupBoxZoom.SuspendLayout()
        Me.GroupBoxPosition.SuspendLayout()
        Me.GroupBoxSphereTest.SuspendLayout()
        CType(Me.PictureBoxAim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LocalStorage.SuspendLayout()
        Me.GroupBoxLocalSaveLatest.SuspendLayout()
        Me.GroupBoxMotionDetection.SuspendLayout()
        Me.GroupBoxLocalSave.SuspendLayout()
        Me.FTPUpload.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxFTPMotionDetection.SuspendLayout()
        Me.GroupBoxFTP.SuspendLayout()
        Me.VideoSave.SuspendLayout()
        Me.GroupBoxVideoFile.SuspendLayout()
        Me.GroupBoxVideoOptions.SuspendLayout()
        Me.GroupBoxAvi.SuspendLayout()
        CType(Me.PictureBoxSent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDeliver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDeliverPTZ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.DevicePage)
        Me.TabControl.Controls.Add(Me.PTZ)
        Me.TabControl.Controls.Add(Me.LocalStorage)
        Me.TabControl.Controls.Add(Me.FTPUpload)
        Me.TabControl.Controls.Add(Me.VideoSave)
        Me.HelpProvider1.SetHelpKeyword(Me.TabControl, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TabControl, System.Windows.Forms.HelpNavigator.Topic)
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.HelpProvider1.SetShowHelp(Me.TabControl, True)
        Me.TabControl.Size = New System.Drawing.Size(592, 496)
        Me.TabControl.TabIndex = 0
        '
        'DevicePage
        '
        Me.DevicePage.BackColor = System.Drawing.SystemColors.Window
        Me.DevicePage.Controls.Add(Me.GroupBoxDelivered)
        Me.DevicePage.Controls.Add(Me.GroupBoxLive)
        Me.DevicePage.Controls.Add(Me.GroupBoxVserver)
        Me.DevicePage.Controls.Add(Me.ButtonSaveDevices)
        Me.DevicePage.Controls.Add(Me.GroupBoxCaptureDevice)
        Me.HelpProvider1.SetHelpKeyword(Me.DevicePage, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.DevicePage, System.Windows.Forms.HelpNavigator.Topic)
        Me.DevicePage.Location = New System.Drawing.Point(4, 22)
        Me.DevicePage.Name = "DevicePage"
        Me.HelpProvider1.SetShowHelp(Me.DevicePage, True)
        Me.DevicePage.Size = New System.Drawing.Size(584, 470)
        Me.DevicePage.TabIndex = 0
        Me.DevicePage.Text = "Capture"
        Me.DevicePage.Visible = False
        '
        'GroupBoxDelivered
        '
        Me.GroupBoxDelivered.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxDelivered.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxDelivered, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxDelivered, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxDelivered.Location = New System.Drawing.Point(288, 218)
        Me.GroupBoxDelivered.Name = "GroupBoxDelivered"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxDelivered, True)
        Me.GroupBoxDelivered.Size = New System.Drawing.Size(288, 216)
        Me.GroupBoxDelivered.TabIndex = 3
        Me.GroupBoxDelivered.TabStop = False
        Me.GroupBoxDelivered.Text = "Configured"
        '
        'GroupBoxLive
        '
        Me.GroupBoxLive.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxLive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxLive, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxLive, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxLive.Location = New System.Drawing.Point(0, 218)
        Me.GroupBoxLive.Name = "GroupBoxLive"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxLive, True)
        Me.GroupBoxLive.Size = New System.Drawing.Size(280, 216)
        Me.GroupBoxLive.TabIndex = 2
        Me.GroupBoxLive.TabStop = False
        Me.GroupBoxLive.Text = "Raw"
        '
        'GroupBoxVserver
        '
        Me.GroupBoxVserver.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxVserver.Controls.Add(Me.LabelVideoServerInfo)
        Me.GroupBoxVserver.Controls.Add(Me.ButtonConfigureVServer)
        Me.GroupBoxVserver.Controls.Add(Me.CheckBoxVserver)
        Me.GroupBoxVserver.Enabled = False
        Me.GroupBoxVserver.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxVserver, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxVserver, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxVserver.Location = New System.Drawing.Point(0, 152)
        Me.GroupBoxVserver.Name = "GroupBoxVserver"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxVserver, True)
        Me.GroupBoxVserver.Size = New System.Drawing.Size(584, 60)
        Me.GroupBoxVserver.TabIndex = 1
        Me.GroupBoxVserver.TabStop = False
        Me.GroupBoxVserver.Text = "Video Server"
        '
        'LabelVideoServerInfo
        '
        Me.LabelVideoServerInfo.Location = New System.Drawing.Point(262, 16)
        Me.LabelVideoServerInfo.Name = "LabelVideoServerInfo"
        Me.LabelVideoServerInfo.Size = New System.Drawing.Size(314, 41)
        Me.LabelVideoServerInfo.TabIndex = 2
        '
        'ButtonConfigureVServer
        '
        Me.ButtonConfigureVServer.Location = New System.Drawing.Point(110, 17)
        Me.ButtonConfigureVServer.Name = "ButtonConfigureVServer"
        Me.ButtonConfigureVServer.Size = New System.Drawing.Size(146, 24)
        Me.ButtonConfigureVServer.TabIndex = 1
        Me.ButtonConfigureVServer.Text = "Configure Video Server"
        Me.ButtonConfigureVServer.UseVisualStyleBackColor = True
        '
        'CheckBoxVserver
        '
        Me.CheckBoxVserver.Enabled = False
        Me.CheckBoxVserver.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxVserver.Location = New System.Drawing.Point(8, 18)
        Me.CheckBoxVserver.Name = "CheckBoxVserver"
        Me.CheckBoxVserver.Size = New System.Drawing.Size(96, 24)
        Me.CheckBoxVserver.TabIndex = 0
        Me.CheckBoxVserver.Text = "&Video Server"
        '
        'ButtonSaveDevices
        '
        Me.ButtonSaveDevices.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSaveDevices.Location = New System.Drawing.Point(472, 440)
        Me.ButtonSaveDevices.Name = "ButtonSaveDevices"
        Me.ButtonSaveDevices.Size = New System.Drawing.Size(104, 24)
        Me.ButtonSaveDevices.TabIndex = 4
        Me.ButtonSaveDevices.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonSaveDevices, "Save all Cam Settings")
        '
        'GroupBoxCaptureDevice
        '
        Me.GroupBoxCaptureDevice.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxCaptureDevice.Controls.Add(Me.ComboBoxVideoInputs)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.CheckBoxEnableHighres)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.LabelMultiInput)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.LabelName)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.TextBoxName)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.CheckBoxPreviewAudio)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.Label18)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.ComboBoxVoutputsize)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.CheckBoxShowFramerate)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.CheckBoxNoLimit)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.ButtonCaption)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.Label34)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.TextBoxMaxmjpeg)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.CheckBoxCam)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.HScrollBarQuality)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.GroupBoxDriverOptions)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.Label25)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.picturequality)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.comboboxVideoSize)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.Label12)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.FrameRate)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.Label8)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.LabelTVTuner)
        Me.GroupBoxCaptureDevice.Controls.Add(Me.ButtonURL)
        Me.GroupBoxCaptureDevice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxCaptureDevice, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxCaptureDevice, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxCaptureDevice.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxCaptureDevice.Name = "GroupBoxCaptureDevice"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxCaptureDevice, True)
        Me.GroupBoxCaptureDevice.Size = New System.Drawing.Size(584, 152)
        Me.GroupBoxCaptureDevice.TabIndex = 0
        Me.GroupBoxCaptureDevice.TabStop = False
        Me.GroupBoxCaptureDevice.Text = "Camera Device"
        '
        'ComboBoxVideoInputs
        '
        Me.ComboBoxVideoInputs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider1.SetHelpKeyword(Me.ComboBoxVideoInputs, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ComboBoxVideoInputs, System.Windows.Forms.HelpNavigator.Topic)
        Me.ComboBoxVideoInputs.Location = New System.Drawing.Point(348, 94)
        Me.ComboBoxVideoInputs.Name = "ComboBoxVideoInputs"
        Me.ComboBoxVideoInputs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxVideoInputs, True)
        Me.ComboBoxVideoInputs.Size = New System.Drawing.Size(122, 21)
        Me.ComboBoxVideoInputs.TabIndex = 24
        Me.ComboBoxVideoInputs.Visible = False
        '
        'CheckBoxEnableHighres
        '
        Me.CheckBoxEnableHighres.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxEnableHighres, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxEnableHighres, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxEnableHighres.Location = New System.Drawing.Point(129, 94)
        Me.CheckBoxEnableHighres.Name = "CheckBoxEnableHighres"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxEnableHighres, True)
        Me.CheckBoxEnableHighres.Size = New System.Drawing.Size(143, 20)
        Me.CheckBoxEnableHighres.TabIndex = 23
        Me.CheckBoxEnableHighres.Text = "High Resolution Capture"
        Me.ToolTip1.SetToolTip(Me.CheckBoxEnableHighres, "if checked, a high resolution is available as /highres.jpg")
        '
        'LabelMultiInput
        '
        Me.LabelMultiInput.Enabled = False
        Me.LabelMultiInput.Location = New System.Drawing.Point(280, 97)
        Me.LabelMultiInput.Name = "LabelMultiInput"
        Me.LabelMultiInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelMultiInput.Size = New System.Drawing.Size(65, 15)
        Me.LabelMultiInput.TabIndex = 15
        Me.LabelMultiInput.Text = "Video inputs"
        Me.LabelMultiInput.Visible = False
        '
        'LabelName
        '
        Me.LabelName.Location = New System.Drawing.Point(128, 16)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelName.Size = New System.Drawing.Size(72, 20)
        Me.LabelName.TabIndex = 1
        Me.LabelName.Text = "Name"
        Me.LabelName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxName
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxName, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxName, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxName.Location = New System.Drawing.Point(208, 16)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxName, True)
        Me.TextBoxName.Size = New System.Drawing.Size(272, 20)
        Me.TextBoxName.TabIndex = 2
        '
        'CheckBoxPreviewAudio
        '
        Me.CheckBoxPreviewAudio.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxPreviewAudio, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxPreviewAudio, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxPreviewAudio.Location = New System.Drawing.Point(8, 120)
        Me.CheckBoxPreviewAudio.Name = "CheckBoxPreviewAudio"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxPreviewAudio, True)
        Me.CheckBoxPreviewAudio.Size = New System.Drawing.Size(96, 20)
        Me.CheckBoxPreviewAudio.TabIndex = 16
        Me.CheckBoxPreviewAudio.Text = "Pre&view Audio"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(342, 118)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(48, 22)
        Me.Label18.TabIndex = 19
        Me.Label18.Text = "Output:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxVoutputsize
        '
        Me.ComboBoxVoutputsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider1.SetHelpKeyword(Me.ComboBoxVoutputsize, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ComboBoxVoutputsize, System.Windows.Forms.HelpNavigator.Topic)
        Me.ComboBoxVoutputsize.Location = New System.Drawing.Point(390, 118)
        Me.ComboBoxVoutputsize.Name = "ComboBoxVoutputsize"
        Me.ComboBoxVoutputsize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxVoutputsize, True)
        Me.ComboBoxVoutputsize.Size = New System.Drawing.Size(80, 21)
        Me.ComboBoxVoutputsize.TabIndex = 20
        '
        'CheckBoxShowFramerate
        '
        Me.CheckBoxShowFramerate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxShowFramerate, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxShowFramerate, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxShowFramerate.Location = New System.Drawing.Point(8, 94)
        Me.CheckBoxShowFramerate.Name = "CheckBoxShowFramerate"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxShowFramerate, True)
        Me.CheckBoxShowFramerate.Size = New System.Drawing.Size(117, 20)
        Me.CheckBoxShowFramerate.TabIndex = 14
        Me.CheckBoxShowFramerate.Text = "Sho&w Frame Rate"
        '
        'CheckBoxNoLimit
        '
        Me.CheckBoxNoLimit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxNoLimit.Location = New System.Drawing.Point(382, 40)
        Me.CheckBoxNoLimit.Name = "CheckBoxNoLimit"
        Me.CheckBoxNoLimit.Size = New System.Drawing.Size(72, 20)
        Me.CheckBoxNoLimit.TabIndex = 7
        Me.CheckBoxNoLimit.Text = "N&o Limit"
        '
        'ButtonCaption
        '
        Me.ButtonCaption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonCaption, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonCaption, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonCaption.Location = New System.Drawing.Point(496, 16)
        Me.ButtonCaption.Name = "ButtonCaption"
        Me.HelpProvider1.SetShowHelp(Me.ButtonCaption, True)
        Me.ButtonCaption.Size = New System.Drawing.Size(68, 24)
        Me.ButtonCaption.TabIndex = 3
        Me.ButtonCaption.Text = "Ca&ption"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(192, 40)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(136, 20)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "Ma&x Motion JPEG frames"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxMaxmjpeg
        '
        Me.TextBoxMaxmjpeg.Location = New System.Drawing.Point(336, 40)
        Me.TextBoxMaxmjpeg.Name = "TextBoxMaxmjpeg"
        Me.TextBoxMaxmjpeg.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxMaxmjpeg.TabIndex = 6
        Me.TextBoxMaxmjpeg.Text = "100"
        '
        'CheckBoxCam
        '
        Me.CheckBoxCam.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxCam, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxCam, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxCam.Location = New System.Drawing.Point(10, 13)
        Me.CheckBoxCam.Name = "CheckBoxCam"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxCam, True)
        Me.CheckBoxCam.Size = New System.Drawing.Size(94, 26)
        Me.CheckBoxCam.TabIndex = 0
        Me.CheckBoxCam.Text = "Use &Cam"
        '
        'HScrollBarQuality
        '
        Me.HelpProvider1.SetHelpKeyword(Me.HScrollBarQuality, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.HScrollBarQuality, System.Windows.Forms.HelpNavigator.Topic)
        Me.HScrollBarQuality.Location = New System.Drawing.Point(239, 69)
        Me.HScrollBarQuality.Name = "HScrollBarQuality"
        Me.HelpProvider1.SetShowHelp(Me.HScrollBarQuality, True)
        Me.HScrollBarQuality.Size = New System.Drawing.Size(120, 15)
        Me.HScrollBarQuality.TabIndex = 12
        '
        'GroupBoxDriverOptions
        '
        Me.GroupBoxDriverOptions.Controls.Add(Me.ButtonSource)
        Me.GroupBoxDriverOptions.Controls.Add(Me.ButtonFormat)
        Me.GroupBoxDriverOptions.Controls.Add(Me.ButtonTuner)
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxDriverOptions, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxDriverOptions, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxDriverOptions.Location = New System.Drawing.Point(484, 48)
        Me.GroupBoxDriverOptions.Name = "GroupBoxDriverOptions"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxDriverOptions, True)
        Me.GroupBoxDriverOptions.Size = New System.Drawing.Size(96, 96)
        Me.GroupBoxDriverOptions.TabIndex = 22
        Me.GroupBoxDriverOptions.TabStop = False
        Me.GroupBoxDriverOptions.Text = "Driver Options"
        '
        'ButtonSource
        '
        Me.ButtonSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSource, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSource, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSource.Location = New System.Drawing.Point(16, 24)
        Me.ButtonSource.Name = "ButtonSource"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSource, True)
        Me.ButtonSource.Size = New System.Drawing.Size(68, 24)
        Me.ButtonSource.TabIndex = 0
        Me.ButtonSource.Text = "Sou&rce"
        '
        'ButtonFormat
        '
        Me.ButtonFormat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonFormat, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonFormat, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonFormat.Location = New System.Drawing.Point(16, 56)
        Me.ButtonFormat.Name = "ButtonFormat"
        Me.HelpProvider1.SetShowHelp(Me.ButtonFormat, True)
        Me.ButtonFormat.Size = New System.Drawing.Size(68, 24)
        Me.ButtonFormat.TabIndex = 1
        Me.ButtonFormat.Text = "Forma&t"
        '
        'ButtonTuner
        '
        Me.ButtonTuner.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonTuner, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonTuner, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonTuner.Location = New System.Drawing.Point(16, 64)
        Me.ButtonTuner.Name = "ButtonTuner"
        Me.HelpProvider1.SetShowHelp(Me.ButtonTuner, True)
        Me.ButtonTuner.Size = New System.Drawing.Size(68, 24)
        Me.ButtonTuner.TabIndex = 2
        Me.ButtonTuner.Text = "T&uner"
        Me.ButtonTuner.Visible = False
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(126, 64)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(80, 20)
        Me.Label25.TabIndex = 10
        Me.Label25.Text = "Picture &Quality "
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picturequality
        '
        Me.picturequality.Location = New System.Drawing.Point(212, 64)
        Me.picturequality.Name = "picturequality"
        Me.picturequality.Size = New System.Drawing.Size(24, 20)
        Me.picturequality.TabIndex = 11
        Me.picturequality.Text = "40"
        Me.picturequality.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'comboboxVideoSize
        '
        Me.comboboxVideoSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider1.SetHelpKeyword(Me.comboboxVideoSize, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.comboboxVideoSize, System.Windows.Forms.HelpNavigator.Topic)
        Me.comboboxVideoSize.Location = New System.Drawing.Point(214, 118)
        Me.comboboxVideoSize.Name = "comboboxVideoSize"
        Me.comboboxVideoSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.comboboxVideoSize, True)
        Me.comboboxVideoSize.Size = New System.Drawing.Size(128, 21)
        Me.comboboxVideoSize.TabIndex = 18
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(110, 118)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(96, 22)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Video Size Input"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrameRate
        '
        Me.HelpProvider1.SetHelpKeyword(Me.FrameRate, "cammain.html")
        Me.HelpProvider1.SetHelpNavigator(Me.FrameRate, System.Windows.Forms.HelpNavigator.Topic)
        Me.FrameRate.Location = New System.Drawing.Point(88, 65)
        Me.FrameRate.Name = "FrameRate"
        Me.FrameRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.FrameRate, True)
        Me.FrameRate.Size = New System.Drawing.Size(32, 20)
        Me.FrameRate.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(74, 22)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "&Framerate"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTVTuner
        '
        Me.LabelTVTuner.Enabled = False
        Me.LabelTVTuner.Location = New System.Drawing.Point(366, 70)
        Me.LabelTVTuner.Name = "LabelTVTuner"
        Me.LabelTVTuner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelTVTuner.Size = New System.Drawing.Size(104, 15)
        Me.LabelTVTuner.TabIndex = 13
        Me.LabelTVTuner.Text = "TV Tuner detected"
        Me.LabelTVTuner.Visible = False
        '
        'ButtonURL
        '
        Me.ButtonURL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonURL.Location = New System.Drawing.Point(486, 72)
        Me.ButtonURL.Name = "ButtonURL"
        Me.ButtonURL.Size = New System.Drawing.Size(84, 24)
        Me.ButtonURL.TabIndex = 21
        Me.ButtonURL.Text = "Cam URL"
        Me.ToolTip1.SetToolTip(Me.ButtonURL, "Click here to set the Web Video URL")
        Me.ButtonURL.Visible = False
        '
        'PTZ
        '
        Me.PTZ.BackColor = System.Drawing.SystemColors.Window
        Me.PTZ.Controls.Add(Me.GroupBoxLivePTZ)
        Me.PTZ.Controls.Add(Me.GroupBoxptz)
        Me.PTZ.Controls.Add(Me.ButtonSave)
        Me.HelpProvider1.SetHelpKeyword(Me.PTZ, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.PTZ, System.Windows.Forms.HelpNavigator.Topic)
        Me.PTZ.Location = New System.Drawing.Point(4, 22)
        Me.PTZ.Name = "PTZ"
        Me.PTZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.PTZ, True)
        Me.PTZ.Size = New System.Drawing.Size(584, 470)
        Me.PTZ.TabIndex = 2
        Me.PTZ.Text = "PTZ"
        Me.PTZ.ToolTipText = "Settings Webserver and URLs"
        Me.PTZ.Visible = False
        '
        'GroupBoxLivePTZ
        '
        Me.GroupBoxLivePTZ.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxLivePTZ.Controls.Add(Me.PictureBoxLogiLiveImg)
        Me.GroupBoxLivePTZ.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxLivePTZ, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxLivePTZ, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxLivePTZ.Location = New System.Drawing.Point(152, 244)
        Me.GroupBoxLivePTZ.Name = "GroupBoxLivePTZ"
        Me.GroupBoxLivePTZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxLivePTZ, True)
        Me.GroupBoxLivePTZ.Size = New System.Drawing.Size(280, 216)
        Me.GroupBoxLivePTZ.TabIndex = 1
        Me.GroupBoxLivePTZ.TabStop = False
        Me.GroupBoxLivePTZ.Text = "Raw"
        '
        'PictureBoxLogiLiveImg
        '
        Me.PictureBoxLogiLiveImg.Image = CType(resources.GetObject("PictureBoxLogiLiveImg.Image"), System.Drawing.Image)
        Me.PictureBoxLogiLiveImg.Location = New System.Drawing.Point(22, 19)
        Me.PictureBoxLogiLiveImg.Name = "PictureBoxLogiLiveImg"
        Me.PictureBoxLogiLiveImg.Size = New System.Drawing.Size(164, 108)
        Me.PictureBoxLogiLiveImg.TabIndex = 9
        Me.PictureBoxLogiLiveImg.TabStop = False
        Me.PictureBoxLogiLiveImg.Visible = False
        '
        'GroupBoxptz
        '
        Me.GroupBoxptz.Controls.Add(Me.CheckBoxInvertLeftRight)
        Me.GroupBoxptz.Controls.Add(Me.CheckBoxInvertUpDown)
        Me.GroupBoxptz.Controls.Add(Me.GroupBoxZoom)
        Me.GroupBoxptz.Controls.Add(Me.GroupBoxPosition)
        Me.GroupBoxptz.Controls.Add(Me.CheckBoxSphere)
        Me.GroupBoxptz.Controls.Add(Me.ComboBoxSphere)
        Me.GroupBoxptz.Controls.Add(Me.GroupBoxSphereTest)
        Me.GroupBoxptz.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxptz, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxptz, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxptz.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxptz.Name = "GroupBoxptz"
        Me.GroupBoxptz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxptz, True)
        Me.GroupBoxptz.Size = New System.Drawing.Size(584, 221)
        Me.GroupBoxptz.TabIndex = 0
        Me.GroupBoxptz.TabStop = False
        Me.GroupBoxptz.Text = "Pan/Tilt/Zoom"
        '
        'CheckBoxInvertLeftRight
        '
        Me.CheckBoxInvertLeftRight.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxInvertLeftRight, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxInvertLeftRight, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxInvertLeftRight.Location = New System.Drawing.Point(376, 16)
        Me.CheckBoxInvertLeftRight.Name = "CheckBoxInvertLeftRight"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxInvertLeftRight, True)
        Me.CheckBoxInvertLeftRight.Size = New System.Drawing.Size(112, 24)
        Me.CheckBoxInvertLeftRight.TabIndex = 2
        Me.CheckBoxInvertLeftRight.Text = "&Invert Left/Right"
        '
        'CheckBoxInvertUpDown
        '
        Me.CheckBoxInvertUpDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxInvertUpDown, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxInvertUpDown, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxInvertUpDown.Location = New System.Drawing.Point(494, 16)
        Me.CheckBoxInvertUpDown.Name = "CheckBoxInvertUpDown"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxInvertUpDown, True)
        Me.CheckBoxInvertUpDown.Size = New System.Drawing.Size(69, 24)
        Me.CheckBoxInvertUpDown.TabIndex = 3
        Me.CheckBoxInvertUpDown.Text = "&Up/Down"
        Me.ToolTip1.SetToolTip(Me.CheckBoxInvertUpDown, "Invert Up/Down moves")
        '
        'GroupBoxZoom
        '
        Me.GroupBoxZoom.Controls.Add(Me.ProgressBarZoom)
        Me.GroupBoxZoom.Controls.Add(Me.TextBoxMaxZoom)
        Me.GroupBoxZoom.Controls.Add(Me.TextBoxMinZoom)
        Me.GroupBoxZoom.Controls.Add(Me.Label2)
        Me.GroupBoxZoom.Controls.Add(Me.Label3)
        Me.GroupBoxZoom.Controls.Add(Me.ButtonZoomIn)
        Me.GroupBoxZoom.Controls.Add(Me.ButtonZoomOut)
        Me.GroupBoxZoom.Controls.Add(Me.CheckBoxDriverZoom)
        Me.GroupBoxZoom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxZoom.Location = New System.Drawing.Point(376, 56)
        Me.GroupBoxZoom.Name = "GroupBoxZoom"
        Me.GroupBoxZoom.Size = New System.Drawing.Size(200, 128)
        Me.GroupBoxZoom.TabIndex = 6
        Me.GroupBoxZoom.TabStop = False
        Me.GroupBoxZoom.Text = "Zoom"
        '
        'ProgressBarZoom
        '
        Me.ProgressBarZoom.BackColor = System.Drawing.SystemColors.Window
        Me.HelpProvider1.SetHelpKeyword(Me.ProgressBarZoom, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ProgressBarZoom, System.Windows.Forms.HelpNavigator.Topic)
        Me.ProgressBarZoom.Location = New System.Drawing.Point(8, 67)
        Me.ProgressBarZoom.Name = "ProgressBarZoom"
        Me.ProgressBarZoom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ProgressBarZoom.RightToLeftLayout = True
        Me.HelpProvider1.SetShowHelp(Me.ProgressBarZoom, True)
        Me.ProgressBarZoom.Size = New System.Drawing.Size(184, 23)
        Me.ProgressBarZoom.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBarZoom.TabIndex = 7
        '
        'TextBoxMaxZoom
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxMaxZoom, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxMaxZoom, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxMaxZoom.Location = New System.Drawing.Point(128, 16)
        Me.TextBoxMaxZoom.Name = "TextBoxMaxZoom"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxMaxZoom, True)
        Me.TextBoxMaxZoom.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxMaxZoom.TabIndex = 3
        Me.TextBoxMaxZoom.Text = "2"
        '
        'TextBoxMinZoom
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxMinZoom, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxMinZoom, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxMinZoom.Location = New System.Drawing.Point(56, 16)
        Me.TextBoxMinZoom.Name = "TextBoxMinZoom"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxMinZoom, True)
        Me.TextBoxMinZoom.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxMinZoom.TabIndex = 1
        Me.TextBoxMinZoom.Text = "1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(96, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Max"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 24)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Min"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonZoomIn
        '
        Me.ButtonZoomIn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonZoomIn, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonZoomIn, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonZoomIn.Location = New System.Drawing.Point(8, 96)
        Me.ButtonZoomIn.Name = "ButtonZoomIn"
        Me.HelpProvider1.SetShowHelp(Me.ButtonZoomIn, True)
        Me.ButtonZoomIn.Size = New System.Drawing.Size(32, 23)
        Me.ButtonZoomIn.TabIndex = 5
        Me.ButtonZoomIn.Text = "&In"
        '
        'ButtonZoomOut
        '
        Me.ButtonZoomOut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonZoomOut, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonZoomOut, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonZoomOut.Location = New System.Drawing.Point(144, 96)
        Me.ButtonZoomOut.Name = "ButtonZoomOut"
        Me.HelpProvider1.SetShowHelp(Me.ButtonZoomOut, True)
        Me.ButtonZoomOut.Size = New System.Drawing.Size(48, 23)
        Me.ButtonZoomOut.TabIndex = 6
        Me.ButtonZoomOut.Text = "&Out"
        '
        'CheckBoxDriverZoom
        '
        Me.CheckBoxDriverZoom.Enabled = False
        Me.CheckBoxDriverZoom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxDriverZoom.Location = New System.Drawing.Point(16, 40)
        Me.CheckBoxDriverZoom.Name = "CheckBoxDriverZoom"
        Me.CheckBoxDriverZoom.Size = New System.Drawing.Size(136, 24)
        Me.CheckBoxDriverZoom.TabIndex = 4
        Me.CheckBoxDriverZoom.Text = "Use Driver Zoom"
        '
        'GroupBoxPosition
        '
        Me.GroupBoxPosition.Controls.Add(Me.CheckBoxFollowMotion)
        Me.GroupBoxPosition.Controls.Add(Me.ButtonSaveCamPos)
        Me.GroupBoxPosition.Controls.Add(Me.CheckBoxRestoreOnStartup)
        Me.GroupBoxPosition.Controls.Add(Me.CheckBoxUseAlternativeHoming)
        Me.GroupBoxPosition.Controls.Add(Me.Label4)
        Me.GroupBoxPosition.Controls.Add(Me.Label5)
        Me.GroupBoxPosition.Controls.Add(Me.LabelVertt)
        Me.GroupBoxPosition.Controls.Add(Me.LabelHorizt)
        Me.GroupBoxPosition.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxPosition.Location = New System.Drawing.Point(200, 56)
        Me.GroupBoxPosition.Name = "GroupBoxPosition"
        Me.GroupBoxPosition.Size = New System.Drawing.Size(168, 159)
        Me.GroupBoxPosition.TabIndex = 5
        Me.GroupBoxPosition.TabStop = False
        Me.GroupBoxPosition.Text = "Position"
        '
        'CheckBoxFollowMotion
        '
        Me.CheckBoxFollowMotion.BackColor = System.Drawing.SystemColors.Window
        Me.CheckBoxFollowMotion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFollowMotion, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFollowMotion, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFollowMotion.Location = New System.Drawing.Point(8, 72)
        Me.CheckBoxFollowMotion.Name = "CheckBoxFollowMotion"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFollowMotion, True)
        Me.CheckBoxFollowMotion.Size = New System.Drawing.Size(152, 14)
        Me.CheckBoxFollowMotion.TabIndex = 4
        Me.CheckBoxFollowMotion.Text = "Follow Motion"
        Me.ToolTip1.SetToolTip(Me.CheckBoxFollowMotion, "Check this to track motion automagically")
        Me.CheckBoxFollowMotion.UseVisualStyleBackColor = False
        '
        'ButtonSaveCamPos
        '
        Me.ButtonSaveCamPos.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSaveCamPos, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSaveCamPos, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSaveCamPos.Location = New System.Drawing.Point(24, 133)
        Me.ButtonSaveCamPos.Name = "ButtonSaveCamPos"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSaveCamPos, True)
        Me.ButtonSaveCamPos.Size = New System.Drawing.Size(126, 20)
        Me.ButtonSaveCamPos.TabIndex = 7
        Me.ButtonSaveCamPos.Text = "Save Camera Position"
        Me.ToolTip1.SetToolTip(Me.ButtonSaveCamPos, "Click here to save the current cam position for 'Restore on Startup' to memory. C" & _
                "lick Save below to store permanently.")
        '
        'CheckBoxRestoreOnStartup
        '
        Me.CheckBoxRestoreOnStartup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxRestoreOnStartup, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxRestoreOnStartup, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxRestoreOnStartup.Location = New System.Drawing.Point(9, 112)
        Me.CheckBoxRestoreOnStartup.Name = "CheckBoxRestoreOnStartup"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxRestoreOnStartup, True)
        Me.CheckBoxRestoreOnStartup.Size = New System.Drawing.Size(152, 15)
        Me.CheckBoxRestoreOnStartup.TabIndex = 6
        Me.CheckBoxRestoreOnStartup.Text = "Restore on Startup"
        Me.ToolTip1.SetToolTip(Me.CheckBoxRestoreOnStartup, "Saves current position, restores this position on startup of the device")
        '
        'CheckBoxUseAlternativeHoming
        '
        Me.CheckBoxUseAlternativeHoming.BackColor = System.Drawing.SystemColors.Window
        Me.CheckBoxUseAlternativeHoming.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxUseAlternativeHoming, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxUseAlternativeHoming, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxUseAlternativeHoming.Location = New System.Drawing.Point(9, 92)
        Me.CheckBoxUseAlternativeHoming.Name = "CheckBoxUseAlternativeHoming"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxUseAlternativeHoming, True)
        Me.CheckBoxUseAlternativeHoming.Size = New System.Drawing.Size(152, 14)
        Me.CheckBoxUseAlternativeHoming.TabIndex = 5
        Me.CheckBoxUseAlternativeHoming.Text = "Use Alternative Homing"
        Me.CheckBoxUseAlternativeHoming.UseVisualStyleBackColor = False
        Me.CheckBoxUseAlternativeHoming.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Vertical:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Horizontal:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelVertt
        '
        Me.LabelVertt.Location = New System.Drawing.Point(110, 35)
        Me.LabelVertt.Name = "LabelVertt"
        Me.LabelVertt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelVertt.Size = New System.Drawing.Size(40, 20)
        Me.LabelVertt.TabIndex = 3
        Me.LabelVertt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelHorizt
        '
        Me.LabelHorizt.Location = New System.Drawing.Point(110, 18)
        Me.LabelHorizt.Name = "LabelHorizt"
        Me.LabelHorizt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelHorizt.Size = New System.Drawing.Size(40, 20)
        Me.LabelHorizt.TabIndex = 1
        Me.LabelHorizt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxSphere
        '
        Me.CheckBoxSphere.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxSphere, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxSphere, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxSphere.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxSphere.Name = "CheckBoxSphere"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxSphere, True)
        Me.CheckBoxSphere.Size = New System.Drawing.Size(96, 24)
        Me.CheckBoxSphere.TabIndex = 0
        Me.CheckBoxSphere.Text = "Use &PTZ"
        '
        'ComboBoxSphere
        '
        Me.HelpProvider1.SetHelpKeyword(Me.ComboBoxSphere, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ComboBoxSphere, System.Windows.Forms.HelpNavigator.Topic)
        Me.ComboBoxSphere.Location = New System.Drawing.Point(120, 16)
        Me.ComboBoxSphere.Name = "ComboBoxSphere"
        Me.ComboBoxSphere.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxSphere, True)
        Me.ComboBoxSphere.Size = New System.Drawing.Size(248, 21)
        Me.ComboBoxSphere.TabIndex = 1
        '
        'GroupBoxSphereTest
        '
        Me.GroupBoxSphereTest.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxSphereTest.Controls.Add(Me.PictureBoxAim)
        Me.GroupBoxSphereTest.Enabled = False
        Me.GroupBoxSphereTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBoxSphereTest.Location = New System.Drawing.Point(8, 56)
        Me.GroupBoxSphereTest.Name = "GroupBoxSphereTest"
        Me.GroupBoxSphereTest.Size = New System.Drawing.Size(184, 128)
        Me.GroupBoxSphereTest.TabIndex = 4
        Me.GroupBoxSphereTest.TabStop = False
        Me.GroupBoxSphereTest.Text = "Test Device"
        '
        'PictureBoxAim
        '
        Me.HelpProvider1.SetHelpKeyword(Me.PictureBoxAim, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.PictureBoxAim, System.Windows.Forms.HelpNavigator.Topic)
        Me.PictureBoxAim.Image = CType(resources.GetObject("PictureBoxAim.Image"), System.Drawing.Image)
        Me.PictureBoxAim.Location = New System.Drawing.Point(8, 16)
        Me.PictureBoxAim.Name = "PictureBoxAim"
        Me.HelpProvider1.SetShowHelp(Me.PictureBoxAim, True)
        Me.PictureBoxAim.Size = New System.Drawing.Size(164, 108)
        Me.PictureBoxAim.TabIndex = 0
        Me.PictureBoxAim.TabStop = False
        '
        'ButtonSave
        '
        Me.ButtonSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSave, "ptz.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSave, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSave.Location = New System.Drawing.Point(472, 440)
        Me.ButtonSave.Name = "ButtonSave"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSave, True)
        Me.ButtonSave.Size = New System.Drawing.Size(104, 24)
        Me.ButtonSave.TabIndex = 2
        Me.ButtonSave.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonSave, "Save all Cam Settings")
        '
        'LocalStorage
        '
        Me.LocalStorage.BackColor = System.Drawing.SystemColors.Window
        Me.LocalStorage.Controls.Add(Me.GroupBoxLocalSaveLatest)
        Me.LocalStorage.Controls.Add(Me.GroupBoxMotionDetection)
        Me.LocalStorage.Controls.Add(Me.buttontimersave)
        Me.LocalStorage.Controls.Add(Me.GroupBoxLocalSave)
        Me.HelpProvider1.SetHelpKeyword(Me.LocalStorage, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.LocalStorage, System.Windows.Forms.HelpNavigator.Topic)
        Me.LocalStorage.Location = New System.Drawing.Point(4, 22)
        Me.LocalStorage.Name = "LocalStorage"
        Me.HelpProvider1.SetShowHelp(Me.LocalStorage, True)
        Me.LocalStorage.Size = New System.Drawing.Size(584, 470)
        Me.LocalStorage.TabIndex = 3
        Me.LocalStorage.Text = "Local Save"
        Me.LocalStorage.Visible = False
        '
        'GroupBoxLocalSaveLatest
        '
        Me.GroupBoxLocalSaveLatest.Controls.Add(Me.LabelLocalSaveLastSave)
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxLocalSaveLatest, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxLocalSaveLatest, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxLocalSaveLatest.Location = New System.Drawing.Point(0, 260)
        Me.GroupBoxLocalSaveLatest.Name = "GroupBoxLocalSaveLatest"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxLocalSaveLatest, True)
        Me.GroupBoxLocalSaveLatest.Size = New System.Drawing.Size(584, 40)
        Me.GroupBoxLocalSaveLatest.TabIndex = 2
        Me.GroupBoxLocalSaveLatest.TabStop = False
        Me.GroupBoxLocalSaveLatest.Text = "Latest Save"
        '
        'LabelLocalSaveLastSave
        '
        Me.LabelLocalSaveLastSave.AutoSize = True
        Me.LabelLocalSaveLastSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelLocalSaveLastSave.Location = New System.Drawing.Point(3, 16)
        Me.LabelLocalSaveLastSave.MinimumSize = New System.Drawing.Size(250, 13)
        Me.LabelLocalSaveLastSave.Name = "LabelLocalSaveLastSave"
        Me.LabelLocalSaveLastSave.Size = New System.Drawing.Size(250, 13)
        Me.LabelLocalSaveLastSave.TabIndex = 0
        Me.LabelLocalSaveLastSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.LabelLocalSaveLastSave, "Date and Time of last save")
        '
        'GroupBoxMotionDetection
        '
        Me.GroupBoxMotionDetection.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxMotionDetection.Controls.Add(Me.CheckBoxLocalSaveAutoTrigger)
        Me.GroupBoxMotionDetection.Controls.Add(Me.LabelLocalSaveCurrentValue)
        Me.GroupBoxMotionDetection.Controls.Add(Me.LabelLocalSaveMinutes)
        Me.GroupBoxMotionDetection.Controls.Add(Me.TextBoxLocalSaveUserIdleTime)
        Me.GroupBoxMotionDetection.Controls.Add(Me.CheckBoxLocalSaveUserIdle)
        Me.GroupBoxMotionDetection.Controls.Add(Me.LabelMotionLevelLocalSave)
        Me.GroupBoxMotionDetection.Controls.Add(Me.CheckBoxLocalSaveSupressMotionDetection)
        Me.GroupBoxMotionDetection.Controls.Add(Me.ButtonLocalSaveEmailSend)
        Me.GroupBoxMotionDetection.Controls.Add(Me.Labelf2)
        Me.GroupBoxMotionDetection.Controls.Add(Me.TextBoxLocalSaveMotionIgnoreFirst)
        Me.GroupBoxMotionDetection.Controls.Add(Me.ButtonLocalSaveSoundTest)
        Me.GroupBoxMotionDetection.Controls.Add(Me.ButtonLocalSaveBrowseMusic)
        Me.GroupBoxMotionDetection.Controls.Add(Me.LocalSavemusicfile)
        Me.GroupBoxMotionDetection.Controls.Add(Me.Label26)
        Me.GroupBoxMotionDetection.Controls.Add(Me.TextBoxLocalSaveMotionTrigger)
        Me.GroupBoxMotionDetection.Controls.Add(Me.CheckBoxLocalSaveMotionDetection)
        Me.GroupBoxMotionDetection.Controls.Add(Me.CheckBoxLocalSaveMotionBeep)
        Me.GroupBoxMotionDetection.Controls.Add(Me.Labelf1)
        Me.GroupBoxMotionDetection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxMotionDetection, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxMotionDetection, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxMotionDetection.Location = New System.Drawing.Point(0, 129)
        Me.GroupBoxMotionDetection.Name = "GroupBoxMotionDetection"
        Me.GroupBoxMotionDetection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxMotionDetection, True)
        Me.GroupBoxMotionDetection.Size = New System.Drawing.Size(584, 125)
        Me.GroupBoxMotionDetection.TabIndex = 1
        Me.GroupBoxMotionDetection.TabStop = False
        Me.GroupBoxMotionDetection.Text = "Motion Detection"
        '
        'CheckBoxLocalSaveAutoTrigger
        '
        Me.CheckBoxLocalSaveAutoTrigger.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSaveAutoTrigger, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSaveAutoTrigger, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSaveAutoTrigger.Location = New System.Drawing.Point(212, 44)
        Me.CheckBoxLocalSaveAutoTrigger.Name = "CheckBoxLocalSaveAutoTrigger"
        Me.CheckBoxLocalSaveAutoTrigger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSaveAutoTrigger, True)
        Me.CheckBoxLocalSaveAutoTrigger.Size = New System.Drawing.Size(206, 20)
        Me.CheckBoxLocalSaveAutoTrigger.TabIndex = 9
        Me.CheckBoxLocalSaveAutoTrigger.Text = "Auto Trigger"
        Me.ToolTip1.SetToolTip(Me.CheckBoxLocalSaveAutoTrigger, "Check this to let RenreNex decide about the Trigger Level")
        '
        'LabelLocalSaveCurrentValue
        '
        Me.LabelLocalSaveCurrentValue.Location = New System.Drawing.Point(245, 16)
        Me.LabelLocalSaveCurrentValue.Name = "LabelLocalSaveCurrentValue"
        Me.LabelLocalSaveCurrentValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLocalSaveCurrentValue.Size = New System.Drawing.Size(79, 20)
        Me.LabelLocalSaveCurrentValue.TabIndex = 3
        Me.LabelLocalSaveCurrentValue.Text = "Current Value"
        Me.LabelLocalSaveCurrentValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.LabelLocalSaveCurrentValue, "Current detected motion level")
        '
        'LabelLocalSaveMinutes
        '
        Me.LabelLocalSaveMinutes.Location = New System.Drawing.Point(228, 70)
        Me.LabelLocalSaveMinutes.Name = "LabelLocalSaveMinutes"
        Me.LabelLocalSaveMinutes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLocalSaveMinutes.Size = New System.Drawing.Size(96, 20)
        Me.LabelLocalSaveMinutes.TabIndex = 13
        Me.LabelLocalSaveMinutes.Text = "minutes"
        Me.LabelLocalSaveMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxLocalSaveUserIdleTime
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxLocalSaveUserIdleTime, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxLocalSaveUserIdleTime, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxLocalSaveUserIdleTime.Location = New System.Drawing.Point(198, 70)
        Me.TextBoxLocalSaveUserIdleTime.Name = "TextBoxLocalSaveUserIdleTime"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxLocalSaveUserIdleTime, True)
        Me.TextBoxLocalSaveUserIdleTime.Size = New System.Drawing.Size(24, 20)
        Me.TextBoxLocalSaveUserIdleTime.TabIndex = 12
        '
        'CheckBoxLocalSaveUserIdle
        '
        Me.CheckBoxLocalSaveUserIdle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSaveUserIdle, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSaveUserIdle, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSaveUserIdle.Location = New System.Drawing.Point(8, 70)
        Me.CheckBoxLocalSaveUserIdle.Name = "CheckBoxLocalSaveUserIdle"
        Me.CheckBoxLocalSaveUserIdle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSaveUserIdle, True)
        Me.CheckBoxLocalSaveUserIdle.Size = New System.Drawing.Size(184, 20)
        Me.CheckBoxLocalSaveUserIdle.TabIndex = 11
        Me.CheckBoxLocalSaveUserIdle.Text = "Start detecting when user is idle for"
        '
        'LabelMotionLevelLocalSave
        '
        Me.LabelMotionLevelLocalSave.Location = New System.Drawing.Point(330, 16)
        Me.LabelMotionLevelLocalSave.Name = "LabelMotionLevelLocalSave"
        Me.LabelMotionLevelLocalSave.Size = New System.Drawing.Size(20, 20)
        Me.LabelMotionLevelLocalSave.TabIndex = 4
        Me.LabelMotionLevelLocalSave.Text = "00"
        Me.LabelMotionLevelLocalSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.LabelMotionLevelLocalSave, "Current detected motion level")
        '
        'CheckBoxLocalSaveSupressMotionDetection
        '
        Me.CheckBoxLocalSaveSupressMotionDetection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSaveSupressMotionDetection, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSaveSupressMotionDetection, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSaveSupressMotionDetection.Location = New System.Drawing.Point(8, 44)
        Me.CheckBoxLocalSaveSupressMotionDetection.Name = "CheckBoxLocalSaveSupressMotionDetection"
        Me.CheckBoxLocalSaveSupressMotionDetection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSaveSupressMotionDetection, True)
        Me.CheckBoxLocalSaveSupressMotionDetection.Size = New System.Drawing.Size(214, 20)
        Me.CheckBoxLocalSaveSupressMotionDetection.TabIndex = 8
        Me.CheckBoxLocalSaveSupressMotionDetection.Text = "No Motion Detection during moves"
        '
        'ButtonLocalSaveEmailSend
        '
        Me.ButtonLocalSaveEmailSend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonLocalSaveEmailSend.Location = New System.Drawing.Point(454, 53)
        Me.ButtonLocalSaveEmailSend.Name = "ButtonLocalSaveEmailSend"
        Me.ButtonLocalSaveEmailSend.Size = New System.Drawing.Size(120, 24)
        Me.ButtonLocalSaveEmailSend.TabIndex = 10
        Me.ButtonLocalSaveEmailSend.Text = "Email &on Motion"
        '
        'Labelf2
        '
        Me.Labelf2.Location = New System.Drawing.Point(484, 15)
        Me.Labelf2.Name = "Labelf2"
        Me.Labelf2.Size = New System.Drawing.Size(52, 20)
        Me.Labelf2.TabIndex = 7
        Me.Labelf2.Text = "seconds"
        Me.Labelf2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxLocalSaveMotionIgnoreFirst
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxLocalSaveMotionIgnoreFirst, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxLocalSaveMotionIgnoreFirst, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxLocalSaveMotionIgnoreFirst.Location = New System.Drawing.Point(454, 16)
        Me.TextBoxLocalSaveMotionIgnoreFirst.Name = "TextBoxLocalSaveMotionIgnoreFirst"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxLocalSaveMotionIgnoreFirst, True)
        Me.TextBoxLocalSaveMotionIgnoreFirst.Size = New System.Drawing.Size(24, 20)
        Me.TextBoxLocalSaveMotionIgnoreFirst.TabIndex = 6
        Me.TextBoxLocalSaveMotionIgnoreFirst.Text = "5"
        '
        'ButtonLocalSaveSoundTest
        '
        Me.ButtonLocalSaveSoundTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonLocalSaveSoundTest.Location = New System.Drawing.Point(502, 92)
        Me.ButtonLocalSaveSoundTest.Name = "ButtonLocalSaveSoundTest"
        Me.ButtonLocalSaveSoundTest.Size = New System.Drawing.Size(72, 24)
        Me.ButtonLocalSaveSoundTest.TabIndex = 17
        Me.ButtonLocalSaveSoundTest.Text = "Test So&und"
        '
        'ButtonLocalSaveBrowseMusic
        '
        Me.ButtonLocalSaveBrowseMusic.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonLocalSaveBrowseMusic.Location = New System.Drawing.Point(406, 96)
        Me.ButtonLocalSaveBrowseMusic.Name = "ButtonLocalSaveBrowseMusic"
        Me.ButtonLocalSaveBrowseMusic.Size = New System.Drawing.Size(24, 20)
        Me.ButtonLocalSaveBrowseMusic.TabIndex = 16
        Me.ButtonLocalSaveBrowseMusic.Text = "..."
        '
        'LocalSavemusicfile
        '
        Me.HelpProvider1.SetHelpKeyword(Me.LocalSavemusicfile, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.LocalSavemusicfile, System.Windows.Forms.HelpNavigator.Topic)
        Me.LocalSavemusicfile.Location = New System.Drawing.Point(118, 96)
        Me.LocalSavemusicfile.Name = "LocalSavemusicfile"
        Me.LocalSavemusicfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.LocalSavemusicfile, True)
        Me.LocalSavemusicfile.Size = New System.Drawing.Size(280, 20)
        Me.LocalSavemusicfile.TabIndex = 15
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(127, 15)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(79, 20)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Motion T&rigger"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxLocalSaveMotionTrigger
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxLocalSaveMotionTrigger, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxLocalSaveMotionTrigger, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxLocalSaveMotionTrigger.Location = New System.Drawing.Point(212, 16)
        Me.TextBoxLocalSaveMotionTrigger.Name = "TextBoxLocalSaveMotionTrigger"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxLocalSaveMotionTrigger, True)
        Me.TextBoxLocalSaveMotionTrigger.Size = New System.Drawing.Size(24, 20)
        Me.TextBoxLocalSaveMotionTrigger.TabIndex = 2
        Me.TextBoxLocalSaveMotionTrigger.Text = "30"
        '
        'CheckBoxLocalSaveMotionDetection
        '
        Me.CheckBoxLocalSaveMotionDetection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSaveMotionDetection, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSaveMotionDetection, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSaveMotionDetection.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxLocalSaveMotionDetection.Name = "CheckBoxLocalSaveMotionDetection"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSaveMotionDetection, True)
        Me.CheckBoxLocalSaveMotionDetection.Size = New System.Drawing.Size(128, 20)
        Me.CheckBoxLocalSaveMotionDetection.TabIndex = 0
        Me.CheckBoxLocalSaveMotionDetection.Text = "&Motion Detection"
        '
        'CheckBoxLocalSaveMotionBeep
        '
        Me.CheckBoxLocalSaveMotionBeep.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSaveMotionBeep, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSaveMotionBeep, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSaveMotionBeep.Location = New System.Drawing.Point(8, 96)
        Me.CheckBoxLocalSaveMotionBeep.Name = "CheckBoxLocalSaveMotionBeep"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSaveMotionBeep, True)
        Me.CheckBoxLocalSaveMotionBeep.Size = New System.Drawing.Size(104, 20)
        Me.CheckBoxLocalSaveMotionBeep.TabIndex = 14
        Me.CheckBoxLocalSaveMotionBeep.Text = "M&otion sound"
        '
        'Labelf1
        '
        Me.Labelf1.Location = New System.Drawing.Point(368, 15)
        Me.Labelf1.Name = "Labelf1"
        Me.Labelf1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Labelf1.Size = New System.Drawing.Size(80, 20)
        Me.Labelf1.TabIndex = 5
        Me.Labelf1.Text = "I&gnore first"
        Me.Labelf1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttontimersave
        '
        Me.buttontimersave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.buttontimersave, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.buttontimersave, System.Windows.Forms.HelpNavigator.Topic)
        Me.buttontimersave.Location = New System.Drawing.Point(472, 440)
        Me.buttontimersave.Name = "buttontimersave"
        Me.HelpProvider1.SetShowHelp(Me.buttontimersave, True)
        Me.buttontimersave.Size = New System.Drawing.Size(104, 24)
        Me.buttontimersave.TabIndex = 3
        Me.buttontimersave.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.buttontimersave, "Save all Cam Settings")
        '
        'GroupBoxLocalSave
        '
        Me.GroupBoxLocalSave.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxLocalSave.Controls.Add(Me.CheckBoxLocalSaveCaption)
        Me.GroupBoxLocalSave.Controls.Add(Me.Label20)
        Me.GroupBoxLocalSave.Controls.Add(Me.TextBoxLocalSaveInterval)
        Me.GroupBoxLocalSave.Controls.Add(Me.CheckBoxLocalSaveSaveOnWeb)
        Me.GroupBoxLocalSave.Controls.Add(Me.Label28)
        Me.GroupBoxLocalSave.Controls.Add(Me.TextBoxLocalSaveFile)
        Me.GroupBoxLocalSave.Controls.Add(Me.CheckBoxLocalSaveTimeFile)
        Me.GroupBoxLocalSave.Controls.Add(Me.LocalSaveReplayFramerate)
        Me.GroupBoxLocalSave.Controls.Add(Me.CheckBoxLocalSave)
        Me.GroupBoxLocalSave.Controls.Add(Me.Label36)
        Me.GroupBoxLocalSave.Controls.Add(Me.Label27)
        Me.GroupBoxLocalSave.Controls.Add(Me.Label35)
        Me.GroupBoxLocalSave.Controls.Add(Me.TextBoxLocalSaveDir)
        Me.GroupBoxLocalSave.Controls.Add(Me.Label24)
        Me.GroupBoxLocalSave.Controls.Add(Me.TextBoxLocalSaveReplay)
        Me.GroupBoxLocalSave.Controls.Add(Me.ButtonSaveDir)
        Me.GroupBoxLocalSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxLocalSave, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxLocalSave, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxLocalSave.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxLocalSave.Name = "GroupBoxLocalSave"
        Me.GroupBoxLocalSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxLocalSave, True)
        Me.GroupBoxLocalSave.Size = New System.Drawing.Size(584, 123)
        Me.GroupBoxLocalSave.TabIndex = 0
        Me.GroupBoxLocalSave.TabStop = False
        '
        'CheckBoxLocalSaveCaption
        '
        Me.CheckBoxLocalSaveCaption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSaveCaption, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSaveCaption, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSaveCaption.Location = New System.Drawing.Point(8, 72)
        Me.CheckBoxLocalSaveCaption.Name = "CheckBoxLocalSaveCaption"
        Me.CheckBoxLocalSaveCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSaveCaption, True)
        Me.CheckBoxLocalSaveCaption.Size = New System.Drawing.Size(144, 20)
        Me.CheckBoxLocalSaveCaption.TabIndex = 8
        Me.CheckBoxLocalSaveCaption.Text = "Save Image with Caption"
        Me.ToolTip1.SetToolTip(Me.CheckBoxLocalSaveCaption, "Check this to add the caption to the images saved")
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(287, 71)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(153, 20)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "Save &interval in Seconds"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxLocalSaveInterval
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxLocalSaveInterval, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxLocalSaveInterval, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxLocalSaveInterval.Location = New System.Drawing.Point(446, 72)
        Me.TextBoxLocalSaveInterval.Name = "TextBoxLocalSaveInterval"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxLocalSaveInterval, True)
        Me.TextBoxLocalSaveInterval.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxLocalSaveInterval.TabIndex = 10
        Me.TextBoxLocalSaveInterval.Text = "60"
        '
        'CheckBoxLocalSaveSaveOnWeb
        '
        Me.CheckBoxLocalSaveSaveOnWeb.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSaveSaveOnWeb, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSaveSaveOnWeb, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSaveSaveOnWeb.Location = New System.Drawing.Point(8, 46)
        Me.CheckBoxLocalSaveSaveOnWeb.Name = "CheckBoxLocalSaveSaveOnWeb"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSaveSaveOnWeb, True)
        Me.CheckBoxLocalSaveSaveOnWeb.Size = New System.Drawing.Size(144, 20)
        Me.CheckBoxLocalSaveSaveOnWeb.TabIndex = 4
        Me.CheckBoxLocalSaveSaveOnWeb.Text = "Save on &Web access"
        Me.ToolTip1.SetToolTip(Me.CheckBoxLocalSaveSaveOnWeb, "Save every picture requested by a browser. Once checked, this will save even if L" & _
                "ocal Save Active is not checked.")
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(162, 45)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(91, 20)
        Me.Label28.TabIndex = 5
        Me.Label28.Text = "F&ile Name"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxLocalSaveFile
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxLocalSaveFile, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxLocalSaveFile, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxLocalSaveFile.Location = New System.Drawing.Point(259, 46)
        Me.TextBoxLocalSaveFile.Name = "TextBoxLocalSaveFile"
        Me.TextBoxLocalSaveFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxLocalSaveFile, True)
        Me.TextBoxLocalSaveFile.Size = New System.Drawing.Size(181, 20)
        Me.TextBoxLocalSaveFile.TabIndex = 6
        '
        'CheckBoxLocalSaveTimeFile
        '
        Me.CheckBoxLocalSaveTimeFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSaveTimeFile, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSaveTimeFile, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSaveTimeFile.Location = New System.Drawing.Point(446, 44)
        Me.CheckBoxLocalSaveTimeFile.Name = "CheckBoxLocalSaveTimeFile"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSaveTimeFile, True)
        Me.CheckBoxLocalSaveTimeFile.Size = New System.Drawing.Size(125, 24)
        Me.CheckBoxLocalSaveTimeFile.TabIndex = 7
        Me.CheckBoxLocalSaveTimeFile.Text = "&Time based name"
        '
        'LocalSaveReplayFramerate
        '
        Me.HelpProvider1.SetHelpKeyword(Me.LocalSaveReplayFramerate, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.LocalSaveReplayFramerate, System.Windows.Forms.HelpNavigator.Topic)
        Me.LocalSaveReplayFramerate.Location = New System.Drawing.Point(446, 98)
        Me.LocalSaveReplayFramerate.Name = "LocalSaveReplayFramerate"
        Me.LocalSaveReplayFramerate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.LocalSaveReplayFramerate, True)
        Me.LocalSaveReplayFramerate.Size = New System.Drawing.Size(40, 20)
        Me.LocalSaveReplayFramerate.TabIndex = 15
        '
        'CheckBoxLocalSave
        '
        Me.CheckBoxLocalSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxLocalSave, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxLocalSave, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxLocalSave.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxLocalSave.Name = "CheckBoxLocalSave"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxLocalSave, True)
        Me.CheckBoxLocalSave.Size = New System.Drawing.Size(128, 24)
        Me.CheckBoxLocalSave.TabIndex = 0
        Me.CheckBoxLocalSave.Text = "&Local Save Active"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(312, 99)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(128, 16)
        Me.Label36.TabIndex = 14
        Me.Label36.Text = "Frame&rate for replay:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(160, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(93, 20)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "Save to Directory"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(191, 97)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(96, 20)
        Me.Label35.TabIndex = 13
        Me.Label35.Text = "frames captured"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxLocalSaveDir
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxLocalSaveDir, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxLocalSaveDir, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxLocalSaveDir.Location = New System.Drawing.Point(259, 18)
        Me.TextBoxLocalSaveDir.Name = "TextBoxLocalSaveDir"
        Me.TextBoxLocalSaveDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxLocalSaveDir, True)
        Me.TextBoxLocalSaveDir.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxLocalSaveDir.TabIndex = 2
        Me.TextBoxLocalSaveDir.Text = "c:\temp"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(17, 97)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(128, 20)
        Me.Label24.TabIndex = 11
        Me.Label24.Text = "Enable replay of the last"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxLocalSaveReplay
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxLocalSaveReplay, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxLocalSaveReplay, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxLocalSaveReplay.Location = New System.Drawing.Point(151, 98)
        Me.TextBoxLocalSaveReplay.Name = "TextBoxLocalSaveReplay"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxLocalSaveReplay, True)
        Me.TextBoxLocalSaveReplay.Size = New System.Drawing.Size(34, 20)
        Me.TextBoxLocalSaveReplay.TabIndex = 12
        Me.TextBoxLocalSaveReplay.Text = "50"
        '
        'ButtonSaveDir
        '
        Me.ButtonSaveDir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSaveDir, "localsave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSaveDir, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSaveDir.Location = New System.Drawing.Point(529, 17)
        Me.ButtonSaveDir.Name = "ButtonSaveDir"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSaveDir, True)
        Me.ButtonSaveDir.Size = New System.Drawing.Size(24, 20)
        Me.ButtonSaveDir.TabIndex = 3
        Me.ButtonSaveDir.Text = "..."
        '
        'FTPUpload
        '
        Me.FTPUpload.BackColor = System.Drawing.SystemColors.Window
        Me.FTPUpload.Controls.Add(Me.GroupBox1)
        Me.FTPUpload.Controls.Add(Me.ButtonFTPSave)
        Me.FTPUpload.Controls.Add(Me.GroupBoxFTPMotionDetection)
        Me.FTPUpload.Controls.Add(Me.GroupBoxFTP)
        Me.HelpProvider1.SetHelpKeyword(Me.FTPUpload, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.FTPUpload, System.Windows.Forms.HelpNavigator.Topic)
        Me.FTPUpload.Location = New System.Drawing.Point(4, 22)
        Me.FTPUpload.Name = "FTPUpload"
        Me.HelpProvider1.SetShowHelp(Me.FTPUpload, True)
        Me.FTPUpload.Size = New System.Drawing.Size(584, 470)
        Me.FTPUpload.TabIndex = 4
        Me.FTPUpload.Text = "FTP Upload"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelFTPLastSave)
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBox1, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBox1, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 315)
        Me.GroupBox1.Name = "GroupBox1"
        Me.HelpProvider1.SetShowHelp(Me.GroupBox1, True)
        Me.GroupBox1.Size = New System.Drawing.Size(584, 40)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Latest Save"
        '
        'LabelFTPLastSave
        '
        Me.LabelFTPLastSave.AutoSize = True
        Me.LabelFTPLastSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFTPLastSave.Location = New System.Drawing.Point(3, 16)
        Me.LabelFTPLastSave.MinimumSize = New System.Drawing.Size(250, 13)
        Me.LabelFTPLastSave.Name = "LabelFTPLastSave"
        Me.LabelFTPLastSave.Size = New System.Drawing.Size(250, 13)
        Me.LabelFTPLastSave.TabIndex = 0
        Me.LabelFTPLastSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.LabelFTPLastSave, "Date and Time of last save")
        '
        'ButtonFTPSave
        '
        Me.ButtonFTPSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonFTPSave.Location = New System.Drawing.Point(472, 440)
        Me.ButtonFTPSave.Name = "ButtonFTPSave"
        Me.ButtonFTPSave.Size = New System.Drawing.Size(104, 24)
        Me.ButtonFTPSave.TabIndex = 2
        Me.ButtonFTPSave.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonFTPSave, "Save all Cam Settings")
        '
        'GroupBoxFTPMotionDetection
        '
        Me.GroupBoxFTPMotionDetection.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.CheckBoxFTPAutoTrigger)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.LabelFTPCurrentMotionValue)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.LabelFTPMinutes)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.TextBoxFTPUserIdleTime)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.CheckBoxFTPUserIdle)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.LabelmotionlevelFTPUpload)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.CheckBoxFTPSupressMotionDetection)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.ButtonFTPEmailSend)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.Label13)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.TextBoxFTPMotionIgnoreFirst)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.Label29)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.ButtonFTPSoundTest)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.ButtonFTPBrowseMusic)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.FTPmusicfile)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.Label30)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.TextBoxFTPMOtionTrigger)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.CheckBoxFTPMotionDetection)
        Me.GroupBoxFTPMotionDetection.Controls.Add(Me.CheckBoxFTPmotionSound)
        Me.GroupBoxFTPMotionDetection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxFTPMotionDetection, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxFTPMotionDetection, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxFTPMotionDetection.Location = New System.Drawing.Point(0, 183)
        Me.GroupBoxFTPMotionDetection.Name = "GroupBoxFTPMotionDetection"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxFTPMotionDetection, True)
        Me.GroupBoxFTPMotionDetection.Size = New System.Drawing.Size(584, 126)
        Me.GroupBoxFTPMotionDetection.TabIndex = 1
        Me.GroupBoxFTPMotionDetection.TabStop = False
        Me.GroupBoxFTPMotionDetection.Text = "Motion Detection"
        '
        'CheckBoxFTPAutoTrigger
        '
        Me.CheckBoxFTPAutoTrigger.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFTPAutoTrigger, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFTPAutoTrigger, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFTPAutoTrigger.Location = New System.Drawing.Point(208, 42)
        Me.CheckBoxFTPAutoTrigger.Name = "CheckBoxFTPAutoTrigger"
        Me.CheckBoxFTPAutoTrigger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFTPAutoTrigger, True)
        Me.CheckBoxFTPAutoTrigger.Size = New System.Drawing.Size(232, 20)
        Me.CheckBoxFTPAutoTrigger.TabIndex = 9
        Me.CheckBoxFTPAutoTrigger.Text = "Auto Trigger"
        Me.ToolTip1.SetToolTip(Me.CheckBoxFTPAutoTrigger, "Check this to let RenreNex decide about the Trigger level")
        '
        'LabelFTPCurrentMotionValue
        '
        Me.LabelFTPCurrentMotionValue.Location = New System.Drawing.Point(242, 16)
        Me.LabelFTPCurrentMotionValue.Name = "LabelFTPCurrentMotionValue"
        Me.LabelFTPCurrentMotionValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelFTPCurrentMotionValue.Size = New System.Drawing.Size(79, 20)
        Me.LabelFTPCurrentMotionValue.TabIndex = 3
        Me.LabelFTPCurrentMotionValue.Text = "Current Value"
        Me.LabelFTPCurrentMotionValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.LabelFTPCurrentMotionValue, "Current detected motion level")
        '
        'LabelFTPMinutes
        '
        Me.LabelFTPMinutes.Location = New System.Drawing.Point(225, 68)
        Me.LabelFTPMinutes.Name = "LabelFTPMinutes"
        Me.LabelFTPMinutes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelFTPMinutes.Size = New System.Drawing.Size(96, 20)
        Me.LabelFTPMinutes.TabIndex = 13
        Me.LabelFTPMinutes.Text = "minutes"
        Me.LabelFTPMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxFTPUserIdleTime
        '
        Me.TextBoxFTPUserIdleTime.Location = New System.Drawing.Point(195, 68)
        Me.TextBoxFTPUserIdleTime.Name = "TextBoxFTPUserIdleTime"
        Me.TextBoxFTPUserIdleTime.Size = New System.Drawing.Size(24, 20)
        Me.TextBoxFTPUserIdleTime.TabIndex = 12
        '
        'CheckBoxFTPUserIdle
        '
        Me.CheckBoxFTPUserIdle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFTPUserIdle, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFTPUserIdle, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFTPUserIdle.Location = New System.Drawing.Point(8, 68)
        Me.CheckBoxFTPUserIdle.Name = "CheckBoxFTPUserIdle"
        Me.CheckBoxFTPUserIdle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFTPUserIdle, True)
        Me.CheckBoxFTPUserIdle.Size = New System.Drawing.Size(190, 20)
        Me.CheckBoxFTPUserIdle.TabIndex = 11
        Me.CheckBoxFTPUserIdle.Text = "Start detecting when user is idle for"
        '
        'LabelmotionlevelFTPUpload
        '
        Me.LabelmotionlevelFTPUpload.Location = New System.Drawing.Point(327, 20)
        Me.LabelmotionlevelFTPUpload.Name = "LabelmotionlevelFTPUpload"
        Me.LabelmotionlevelFTPUpload.Size = New System.Drawing.Size(20, 13)
        Me.LabelmotionlevelFTPUpload.TabIndex = 4
        Me.LabelmotionlevelFTPUpload.Text = "00"
        Me.LabelmotionlevelFTPUpload.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.LabelmotionlevelFTPUpload, "Current detected motion level")
        '
        'CheckBoxFTPSupressMotionDetection
        '
        Me.CheckBoxFTPSupressMotionDetection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFTPSupressMotionDetection, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFTPSupressMotionDetection, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFTPSupressMotionDetection.Location = New System.Drawing.Point(8, 42)
        Me.CheckBoxFTPSupressMotionDetection.Name = "CheckBoxFTPSupressMotionDetection"
        Me.CheckBoxFTPSupressMotionDetection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFTPSupressMotionDetection, True)
        Me.CheckBoxFTPSupressMotionDetection.Size = New System.Drawing.Size(194, 20)
        Me.CheckBoxFTPSupressMotionDetection.TabIndex = 8
        Me.CheckBoxFTPSupressMotionDetection.Text = "No Motion Detection during moves"
        Me.ToolTip1.SetToolTip(Me.CheckBoxFTPSupressMotionDetection, "Do not detect motion while the TPZ device is moving")
        '
        'ButtonFTPEmailSend
        '
        Me.ButtonFTPEmailSend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonFTPEmailSend, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonFTPEmailSend, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonFTPEmailSend.Location = New System.Drawing.Point(456, 39)
        Me.ButtonFTPEmailSend.Name = "ButtonFTPEmailSend"
        Me.HelpProvider1.SetShowHelp(Me.ButtonFTPEmailSend, True)
        Me.ButtonFTPEmailSend.Size = New System.Drawing.Size(120, 24)
        Me.ButtonFTPEmailSend.TabIndex = 10
        Me.ButtonFTPEmailSend.Text = "Email &on Motion"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(486, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 20)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "seconds"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxFTPMotionIgnoreFirst
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxFTPMotionIgnoreFirst, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxFTPMotionIgnoreFirst, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxFTPMotionIgnoreFirst.Location = New System.Drawing.Point(456, 16)
        Me.TextBoxFTPMotionIgnoreFirst.Name = "TextBoxFTPMotionIgnoreFirst"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxFTPMotionIgnoreFirst, True)
        Me.TextBoxFTPMotionIgnoreFirst.Size = New System.Drawing.Size(24, 20)
        Me.TextBoxFTPMotionIgnoreFirst.TabIndex = 6
        Me.TextBoxFTPMotionIgnoreFirst.Text = "5"
        Me.ToolTip1.SetToolTip(Me.TextBoxFTPMotionIgnoreFirst, "don't start detecting motion at the beginning")
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(368, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(80, 20)
        Me.Label29.TabIndex = 5
        Me.Label29.Text = "I&gnore first"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonFTPSoundTest
        '
        Me.ButtonFTPSoundTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonFTPSoundTest, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonFTPSoundTest, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonFTPSoundTest.Location = New System.Drawing.Point(506, 91)
        Me.ButtonFTPSoundTest.Name = "ButtonFTPSoundTest"
        Me.HelpProvider1.SetShowHelp(Me.ButtonFTPSoundTest, True)
        Me.ButtonFTPSoundTest.Size = New System.Drawing.Size(72, 24)
        Me.ButtonFTPSoundTest.TabIndex = 17
        Me.ButtonFTPSoundTest.Text = "Test So&und"
        '
        'ButtonFTPBrowseMusic
        '
        Me.ButtonFTPBrowseMusic.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonFTPBrowseMusic, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonFTPBrowseMusic, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonFTPBrowseMusic.Location = New System.Drawing.Point(416, 94)
        Me.ButtonFTPBrowseMusic.Name = "ButtonFTPBrowseMusic"
        Me.HelpProvider1.SetShowHelp(Me.ButtonFTPBrowseMusic, True)
        Me.ButtonFTPBrowseMusic.Size = New System.Drawing.Size(24, 20)
        Me.ButtonFTPBrowseMusic.TabIndex = 16
        Me.ButtonFTPBrowseMusic.Text = "..."
        '
        'FTPmusicfile
        '
        Me.HelpProvider1.SetHelpKeyword(Me.FTPmusicfile, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.FTPmusicfile, System.Windows.Forms.HelpNavigator.Topic)
        Me.FTPmusicfile.Location = New System.Drawing.Point(128, 94)
        Me.FTPmusicfile.Name = "FTPmusicfile"
        Me.FTPmusicfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.FTPmusicfile, True)
        Me.FTPmusicfile.Size = New System.Drawing.Size(280, 20)
        Me.FTPmusicfile.TabIndex = 15
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(125, 15)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(77, 20)
        Me.Label30.TabIndex = 1
        Me.Label30.Text = "Motion T&rigger"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxFTPMOtionTrigger
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxFTPMOtionTrigger, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxFTPMOtionTrigger, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxFTPMOtionTrigger.Location = New System.Drawing.Point(208, 16)
        Me.TextBoxFTPMOtionTrigger.Name = "TextBoxFTPMOtionTrigger"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxFTPMOtionTrigger, True)
        Me.TextBoxFTPMOtionTrigger.Size = New System.Drawing.Size(24, 20)
        Me.TextBoxFTPMOtionTrigger.TabIndex = 2
        Me.TextBoxFTPMOtionTrigger.Text = "30"
        Me.ToolTip1.SetToolTip(Me.TextBoxFTPMOtionTrigger, "low value, high sensitivity. Realistic values are Minimum 5, Maximum 60")
        '
        'CheckBoxFTPMotionDetection
        '
        Me.CheckBoxFTPMotionDetection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFTPMotionDetection, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFTPMotionDetection, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFTPMotionDetection.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxFTPMotionDetection.Name = "CheckBoxFTPMotionDetection"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFTPMotionDetection, True)
        Me.CheckBoxFTPMotionDetection.Size = New System.Drawing.Size(128, 20)
        Me.CheckBoxFTPMotionDetection.TabIndex = 0
        Me.CheckBoxFTPMotionDetection.Text = "&Motion Detection"
        '
        'CheckBoxFTPmotionSound
        '
        Me.CheckBoxFTPmotionSound.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFTPmotionSound, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFTPmotionSound, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFTPmotionSound.Location = New System.Drawing.Point(8, 94)
        Me.CheckBoxFTPmotionSound.Name = "CheckBoxFTPmotionSound"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFTPmotionSound, True)
        Me.CheckBoxFTPmotionSound.Size = New System.Drawing.Size(104, 20)
        Me.CheckBoxFTPmotionSound.TabIndex = 14
        Me.CheckBoxFTPmotionSound.Text = "M&otion sound"
        '
        'GroupBoxFTP
        '
        Me.GroupBoxFTP.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxFTP.Controls.Add(Me.CheckBoxFTPSaveCaption)
        Me.GroupBoxFTP.Controls.Add(Me.Label6)
        Me.GroupBoxFTP.Controls.Add(Me.TextBoxFTPSaveInterval)
        Me.GroupBoxFTP.Controls.Add(Me.CheckBoxFTPTimeFile)
        Me.GroupBoxFTP.Controls.Add(Me.CheckBoxFTP)
        Me.GroupBoxFTP.Controls.Add(Me.ButtonFTPTest)
        Me.GroupBoxFTP.Controls.Add(Me.Label23)
        Me.GroupBoxFTP.Controls.Add(Me.Label19)
        Me.GroupBoxFTP.Controls.Add(Me.ftppassword)
        Me.GroupBoxFTP.Controls.Add(Me.Label16)
        Me.GroupBoxFTP.Controls.Add(Me.Label15)
        Me.GroupBoxFTP.Controls.Add(Me.ftphost)
        Me.GroupBoxFTP.Controls.Add(Me.ftpuser)
        Me.GroupBoxFTP.Controls.Add(Me.Label21)
        Me.GroupBoxFTP.Controls.Add(Me.TextBoxFtpdir)
        Me.GroupBoxFTP.Controls.Add(Me.TextBoxFTPfile)
        Me.GroupBoxFTP.Controls.Add(Me.Label22)
        Me.GroupBoxFTP.Controls.Add(Me.ftpport)
        Me.GroupBoxFTP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxFTP.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxFTP.Name = "GroupBoxFTP"
        Me.GroupBoxFTP.Size = New System.Drawing.Size(584, 177)
        Me.GroupBoxFTP.TabIndex = 0
        Me.GroupBoxFTP.TabStop = False
        '
        'CheckBoxFTPSaveCaption
        '
        Me.CheckBoxFTPSaveCaption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFTPSaveCaption, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFTPSaveCaption, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFTPSaveCaption.Location = New System.Drawing.Point(281, 144)
        Me.CheckBoxFTPSaveCaption.Name = "CheckBoxFTPSaveCaption"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFTPSaveCaption, True)
        Me.CheckBoxFTPSaveCaption.Size = New System.Drawing.Size(144, 24)
        Me.CheckBoxFTPSaveCaption.TabIndex = 16
        Me.CheckBoxFTPSaveCaption.Text = "Save Image with Caption"
        Me.ToolTip1.SetToolTip(Me.CheckBoxFTPSaveCaption, "upload pictures with caption")
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(96, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(133, 20)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Save &interval in Seconds"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxFTPSaveInterval
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxFTPSaveInterval, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxFTPSaveInterval, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxFTPSaveInterval.Location = New System.Drawing.Point(235, 146)
        Me.TextBoxFTPSaveInterval.Name = "TextBoxFTPSaveInterval"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxFTPSaveInterval, True)
        Me.TextBoxFTPSaveInterval.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxFTPSaveInterval.TabIndex = 15
        Me.TextBoxFTPSaveInterval.Text = "60"
        '
        'CheckBoxFTPTimeFile
        '
        Me.CheckBoxFTPTimeFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFTPTimeFile, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFTPTimeFile, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFTPTimeFile.Location = New System.Drawing.Point(344, 120)
        Me.CheckBoxFTPTimeFile.Name = "CheckBoxFTPTimeFile"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFTPTimeFile, True)
        Me.CheckBoxFTPTimeFile.Size = New System.Drawing.Size(128, 20)
        Me.CheckBoxFTPTimeFile.TabIndex = 13
        Me.CheckBoxFTPTimeFile.Text = "Time &based name"
        '
        'CheckBoxFTP
        '
        Me.CheckBoxFTP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxFTP, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxFTP, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxFTP.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxFTP.Name = "CheckBoxFTP"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxFTP, True)
        Me.CheckBoxFTP.Size = New System.Drawing.Size(88, 24)
        Me.CheckBoxFTP.TabIndex = 0
        Me.CheckBoxFTP.Text = "&FTP Active"
        '
        'ButtonFTPTest
        '
        Me.ButtonFTPTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonFTPTest, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonFTPTest, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonFTPTest.Location = New System.Drawing.Point(477, 143)
        Me.ButtonFTPTest.Name = "ButtonFTPTest"
        Me.HelpProvider1.SetShowHelp(Me.ButtonFTPTest, True)
        Me.ButtonFTPTest.Size = New System.Drawing.Size(104, 24)
        Me.ButtonFTPTest.TabIndex = 17
        Me.ButtonFTPTest.Text = "Test Configuration"
        '
        'Label23
        '
        Me.Label23.CausesValidation = False
        Me.Label23.Location = New System.Drawing.Point(366, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(40, 20)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "&Port"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(98, 67)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(64, 20)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Pass&word"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ftppassword
        '
        Me.HelpProvider1.SetHelpKeyword(Me.ftppassword, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ftppassword, System.Windows.Forms.HelpNavigator.Topic)
        Me.ftppassword.Location = New System.Drawing.Point(168, 68)
        Me.ftppassword.Name = "ftppassword"
        Me.ftppassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ftppassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ftppassword, True)
        Me.ftppassword.Size = New System.Drawing.Size(128, 20)
        Me.ftppassword.TabIndex = 8
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(96, 41)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(64, 20)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "&User"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.CausesValidation = False
        Me.Label15.Location = New System.Drawing.Point(96, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(64, 20)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "F&TP Server"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ftphost
        '
        Me.HelpProvider1.SetHelpKeyword(Me.ftphost, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ftphost, System.Windows.Forms.HelpNavigator.Topic)
        Me.ftphost.Location = New System.Drawing.Point(168, 16)
        Me.ftphost.Name = "ftphost"
        Me.ftphost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ftphost, True)
        Me.ftphost.Size = New System.Drawing.Size(192, 20)
        Me.ftphost.TabIndex = 2
        '
        'ftpuser
        '
        Me.HelpProvider1.SetHelpKeyword(Me.ftpuser, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ftpuser, System.Windows.Forms.HelpNavigator.Topic)
        Me.ftpuser.Location = New System.Drawing.Point(168, 42)
        Me.ftpuser.Name = "ftpuser"
        Me.ftpuser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ftpuser, True)
        Me.ftpuser.Size = New System.Drawing.Size(128, 20)
        Me.ftpuser.TabIndex = 6
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(96, 119)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(64, 20)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "&File Name"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxFtpdir
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxFtpdir, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxFtpdir, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxFtpdir.Location = New System.Drawing.Point(168, 94)
        Me.TextBoxFtpdir.Name = "TextBoxFtpdir"
        Me.TextBoxFtpdir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxFtpdir, True)
        Me.TextBoxFtpdir.Size = New System.Drawing.Size(304, 20)
        Me.TextBoxFtpdir.TabIndex = 10
        '
        'TextBoxFTPfile
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxFTPfile, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxFTPfile, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxFTPfile.Location = New System.Drawing.Point(168, 120)
        Me.TextBoxFTPfile.Name = "TextBoxFTPfile"
        Me.TextBoxFTPfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxFTPfile, True)
        Me.TextBoxFTPfile.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxFTPfile.TabIndex = 12
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(96, 93)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(64, 20)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "&Directory"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ftpport
        '
        Me.HelpProvider1.SetHelpKeyword(Me.ftpport, "ftp.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ftpport, System.Windows.Forms.HelpNavigator.Topic)
        Me.ftpport.Location = New System.Drawing.Point(406, 17)
        Me.ftpport.Name = "ftpport"
        Me.HelpProvider1.SetShowHelp(Me.ftpport, True)
        Me.ftpport.Size = New System.Drawing.Size(48, 20)
        Me.ftpport.TabIndex = 4
        Me.ftpport.Text = "21"
        '
        'VideoSave
        '
        Me.VideoSave.BackColor = System.Drawing.SystemColors.Window
        Me.VideoSave.Controls.Add(Me.LabelRecording)
        Me.VideoSave.Controls.Add(Me.ButtonVideoSave)
        Me.VideoSave.Controls.Add(Me.ButtonRecording)
        Me.VideoSave.Controls.Add(Me.GroupBoxVideoFile)
        Me.VideoSave.Controls.Add(Me.GroupBoxVideoOptions)
        Me.HelpProvider1.SetHelpKeyword(Me.VideoSave, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.VideoSave, System.Windows.Forms.HelpNavigator.Topic)
        Me.VideoSave.Location = New System.Drawing.Point(4, 22)
        Me.VideoSave.Name = "VideoSave"
        Me.HelpProvider1.SetShowHelp(Me.VideoSave, True)
        Me.VideoSave.Size = New System.Drawing.Size(584, 470)
        Me.VideoSave.TabIndex = 5
        Me.VideoSave.Text = "Video Save"
        '
        'LabelRecording
        '
        Me.LabelRecording.AutoSize = True
        Me.LabelRecording.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRecording.Location = New System.Drawing.Point(133, 372)
        Me.LabelRecording.Name = "LabelRecording"
        Me.LabelRecording.Size = New System.Drawing.Size(77, 13)
        Me.LabelRecording.TabIndex = 4
        Me.LabelRecording.Text = "Recording..."
        Me.LabelRecording.Visible = False
        '
        'ButtonVideoSave
        '
        Me.ButtonVideoSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonVideoSave.Location = New System.Drawing.Point(472, 440)
        Me.ButtonVideoSave.Name = "ButtonVideoSave"
        Me.ButtonVideoSave.Size = New System.Drawing.Size(104, 24)
        Me.ButtonVideoSave.TabIndex = 3
        Me.ButtonVideoSave.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonVideoSave, "Save all Cam Settings")
        '
        'ButtonRecording
        '
        Me.ButtonRecording.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonRecording, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonRecording, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonRecording.Location = New System.Drawing.Point(8, 366)
        Me.ButtonRecording.Name = "ButtonRecording"
        Me.HelpProvider1.SetShowHelp(Me.ButtonRecording, True)
        Me.ButtonRecording.Size = New System.Drawing.Size(104, 24)
        Me.ButtonRecording.TabIndex = 2
        Me.ButtonRecording.Text = "Start &Recording"
        Me.ToolTip1.SetToolTip(Me.ButtonRecording, "Click here to start / stop recording")
        '
        'GroupBoxVideoFile
        '
        Me.GroupBoxVideoFile.Controls.Add(Me.CheckBoxVideoSaveAutoTrigger)
        Me.GroupBoxVideoFile.Controls.Add(Me.LabelVideoSaveCurrentMotionValue)
        Me.GroupBoxVideoFile.Controls.Add(Me.LabelMotionLevelVideoSave)
        Me.GroupBoxVideoFile.Controls.Add(Me.LabelVideoSaveMotionTrigger)
        Me.GroupBoxVideoFile.Controls.Add(Me.TextBoxVideoSaveMotionTrigger)
        Me.GroupBoxVideoFile.Controls.Add(Me.CheckBoxVideoSaveCaption)
        Me.GroupBoxVideoFile.Controls.Add(Me.CheckBoxTimeFile)
        Me.GroupBoxVideoFile.Controls.Add(Me.Labelkeep2)
        Me.GroupBoxVideoFile.Controls.Add(Me.TextBoxVideoKeepRecording)
        Me.GroupBoxVideoFile.Controls.Add(Me.Labelkeep1)
        Me.GroupBoxVideoFile.Controls.Add(Me.RadioButtonSingleMotion)
        Me.GroupBoxVideoFile.Controls.Add(Me.RadioButtonSingleWeb)
        Me.GroupBoxVideoFile.Controls.Add(Me.RadioButtonRealtime)
        Me.GroupBoxVideoFile.Controls.Add(Me.Labelfps)
        Me.GroupBoxVideoFile.Controls.Add(Me.Label9)
        Me.GroupBoxVideoFile.Controls.Add(Me.CheckBoxSizeLimit)
        Me.GroupBoxVideoFile.Controls.Add(Me.TextBoxVideoSizeLimit)
        Me.GroupBoxVideoFile.Controls.Add(Me.TextBoxVideoCaptureRate)
        Me.GroupBoxVideoFile.Controls.Add(Me.LabelCaptureRate)
        Me.GroupBoxVideoFile.Controls.Add(Me.LabelSeconds)
        Me.GroupBoxVideoFile.Controls.Add(Me.CheckBoxTimeLimit)
        Me.GroupBoxVideoFile.Controls.Add(Me.TextBoxVideoSeconds)
        Me.GroupBoxVideoFile.Controls.Add(Me.LabelVideoSaveFileName)
        Me.GroupBoxVideoFile.Controls.Add(Me.TextBoxVideoFilename)
        Me.GroupBoxVideoFile.Controls.Add(Me.Label11)
        Me.GroupBoxVideoFile.Controls.Add(Me.TextBoxVideoSaveDir)
        Me.GroupBoxVideoFile.Controls.Add(Me.ButtonVideoSaveDir)
        Me.GroupBoxVideoFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxVideoFile, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxVideoFile, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxVideoFile.Location = New System.Drawing.Point(0, 3)
        Me.GroupBoxVideoFile.Name = "GroupBoxVideoFile"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxVideoFile, True)
        Me.GroupBoxVideoFile.Size = New System.Drawing.Size(584, 192)
        Me.GroupBoxVideoFile.TabIndex = 1
        Me.GroupBoxVideoFile.TabStop = False
        Me.GroupBoxVideoFile.Text = "&Video File"
        '
        'CheckBoxVideoSaveAutoTrigger
        '
        Me.CheckBoxVideoSaveAutoTrigger.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxVideoSaveAutoTrigger, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxVideoSaveAutoTrigger, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxVideoSaveAutoTrigger.Location = New System.Drawing.Point(467, 159)
        Me.CheckBoxVideoSaveAutoTrigger.Name = "CheckBoxVideoSaveAutoTrigger"
        Me.CheckBoxVideoSaveAutoTrigger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxVideoSaveAutoTrigger, True)
        Me.CheckBoxVideoSaveAutoTrigger.Size = New System.Drawing.Size(111, 20)
        Me.CheckBoxVideoSaveAutoTrigger.TabIndex = 26
        Me.CheckBoxVideoSaveAutoTrigger.Text = "Auto Trigger"
        Me.ToolTip1.SetToolTip(Me.CheckBoxVideoSaveAutoTrigger, "Check this to let RenreNex decide about the Trigger level")
        '
        'LabelVideoSaveCurrentMotionValue
        '
        Me.LabelVideoSaveCurrentMotionValue.Location = New System.Drawing.Point(462, 110)
        Me.LabelVideoSaveCurrentMotionValue.Name = "LabelVideoSaveCurrentMotionValue"
        Me.LabelVideoSaveCurrentMotionValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelVideoSaveCurrentMotionValue.Size = New System.Drawing.Size(79, 20)
        Me.LabelVideoSaveCurrentMotionValue.TabIndex = 22
        Me.LabelVideoSaveCurrentMotionValue.Text = "Current Value"
        Me.LabelVideoSaveCurrentMotionValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.LabelVideoSaveCurrentMotionValue, "Current detected motion level")
        '
        'LabelMotionLevelVideoSave
        '
        Me.LabelMotionLevelVideoSave.Location = New System.Drawing.Point(549, 110)
        Me.LabelMotionLevelVideoSave.Name = "LabelMotionLevelVideoSave"
        Me.LabelMotionLevelVideoSave.Size = New System.Drawing.Size(20, 20)
        Me.LabelMotionLevelVideoSave.TabIndex = 23
        Me.LabelMotionLevelVideoSave.Text = "00"
        Me.LabelMotionLevelVideoSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.LabelMotionLevelVideoSave, "Current detected motion level")
        '
        'LabelVideoSaveMotionTrigger
        '
        Me.LabelVideoSaveMotionTrigger.Location = New System.Drawing.Point(464, 136)
        Me.LabelVideoSaveMotionTrigger.Name = "LabelVideoSaveMotionTrigger"
        Me.LabelVideoSaveMotionTrigger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelVideoSaveMotionTrigger.Size = New System.Drawing.Size(77, 20)
        Me.LabelVideoSaveMotionTrigger.TabIndex = 24
        Me.LabelVideoSaveMotionTrigger.Text = "Motion T&rigger"
        Me.LabelVideoSaveMotionTrigger.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxVideoSaveMotionTrigger
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxVideoSaveMotionTrigger, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxVideoSaveMotionTrigger, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxVideoSaveMotionTrigger.Location = New System.Drawing.Point(552, 137)
        Me.TextBoxVideoSaveMotionTrigger.Name = "TextBoxVideoSaveMotionTrigger"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxVideoSaveMotionTrigger, True)
        Me.TextBoxVideoSaveMotionTrigger.Size = New System.Drawing.Size(24, 20)
        Me.TextBoxVideoSaveMotionTrigger.TabIndex = 25
        Me.TextBoxVideoSaveMotionTrigger.Text = "30"
        '
        'CheckBoxVideoSaveCaption
        '
        Me.CheckBoxVideoSaveCaption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxVideoSaveCaption, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxVideoSaveCaption, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxVideoSaveCaption.Location = New System.Drawing.Point(276, 111)
        Me.CheckBoxVideoSaveCaption.Name = "CheckBoxVideoSaveCaption"
        Me.CheckBoxVideoSaveCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxVideoSaveCaption, True)
        Me.CheckBoxVideoSaveCaption.Size = New System.Drawing.Size(144, 20)
        Me.CheckBoxVideoSaveCaption.TabIndex = 15
        Me.CheckBoxVideoSaveCaption.Text = "Show Caption in Video"
        Me.ToolTip1.SetToolTip(Me.CheckBoxVideoSaveCaption, "check this to record audio on real time videos")
        '
        'CheckBoxTimeFile
        '
        Me.CheckBoxTimeFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxTimeFile, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxTimeFile, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxTimeFile.Location = New System.Drawing.Point(276, 40)
        Me.CheckBoxTimeFile.Name = "CheckBoxTimeFile"
        Me.CheckBoxTimeFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxTimeFile, True)
        Me.CheckBoxTimeFile.Size = New System.Drawing.Size(128, 24)
        Me.CheckBoxTimeFile.TabIndex = 5
        Me.CheckBoxTimeFile.Text = "&Time based name"
        Me.ToolTip1.SetToolTip(Me.CheckBoxTimeFile, "generate filename (yymmddhhmmss) for video. Use this to prevent overwriting")
        '
        'Labelkeep2
        '
        Me.Labelkeep2.Location = New System.Drawing.Point(404, 162)
        Me.Labelkeep2.Name = "Labelkeep2"
        Me.Labelkeep2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Labelkeep2.Size = New System.Drawing.Size(54, 20)
        Me.Labelkeep2.TabIndex = 21
        Me.Labelkeep2.Text = "seconds"
        Me.Labelkeep2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxVideoKeepRecording
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxVideoKeepRecording, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxVideoKeepRecording, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxVideoKeepRecording.Location = New System.Drawing.Point(358, 163)
        Me.TextBoxVideoKeepRecording.Name = "TextBoxVideoKeepRecording"
        Me.TextBoxVideoKeepRecording.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxVideoKeepRecording, True)
        Me.TextBoxVideoKeepRecording.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxVideoKeepRecording.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.TextBoxVideoKeepRecording, "how long to continue recording after motion detection (2fps)")
        '
        'Labelkeep1
        '
        Me.Labelkeep1.Location = New System.Drawing.Point(240, 162)
        Me.Labelkeep1.Name = "Labelkeep1"
        Me.Labelkeep1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Labelkeep1.Size = New System.Drawing.Size(112, 20)
        Me.Labelkeep1.TabIndex = 19
        Me.Labelkeep1.Text = "&Keep recording for"
        Me.Labelkeep1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RadioButtonSingleMotion
        '
        Me.HelpProvider1.SetHelpKeyword(Me.RadioButtonSingleMotion, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.RadioButtonSingleMotion, System.Windows.Forms.HelpNavigator.Topic)
        Me.RadioButtonSingleMotion.Location = New System.Drawing.Point(6, 162)
        Me.RadioButtonSingleMotion.Name = "RadioButtonSingleMotion"
        Me.RadioButtonSingleMotion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.RadioButtonSingleMotion, True)
        Me.RadioButtonSingleMotion.Size = New System.Drawing.Size(240, 20)
        Me.RadioButtonSingleMotion.TabIndex = 14
        Me.RadioButtonSingleMotion.Text = "Record Single Frame on Motion &Detection"
        Me.ToolTip1.SetToolTip(Me.RadioButtonSingleMotion, "record one frame per motion, optionally keep recording longer")
        '
        'RadioButtonSingleWeb
        '
        Me.HelpProvider1.SetHelpKeyword(Me.RadioButtonSingleWeb, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.RadioButtonSingleWeb, System.Windows.Forms.HelpNavigator.Topic)
        Me.RadioButtonSingleWeb.Location = New System.Drawing.Point(6, 136)
        Me.RadioButtonSingleWeb.Name = "RadioButtonSingleWeb"
        Me.RadioButtonSingleWeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.RadioButtonSingleWeb, True)
        Me.RadioButtonSingleWeb.Size = New System.Drawing.Size(232, 20)
        Me.RadioButtonSingleWeb.TabIndex = 13
        Me.RadioButtonSingleWeb.Text = "Record Single Frame on &Web Access"
        Me.ToolTip1.SetToolTip(Me.RadioButtonSingleWeb, "record one frame per web picture access")
        '
        'RadioButtonRealtime
        '
        Me.HelpProvider1.SetHelpKeyword(Me.RadioButtonRealtime, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.RadioButtonRealtime, System.Windows.Forms.HelpNavigator.Topic)
        Me.RadioButtonRealtime.Location = New System.Drawing.Point(8, 110)
        Me.RadioButtonRealtime.Name = "RadioButtonRealtime"
        Me.RadioButtonRealtime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.RadioButtonRealtime, True)
        Me.RadioButtonRealtime.Size = New System.Drawing.Size(128, 20)
        Me.RadioButtonRealtime.TabIndex = 12
        Me.RadioButtonRealtime.Text = "Record Real &Time"
        Me.ToolTip1.SetToolTip(Me.RadioButtonRealtime, "record real time video")
        '
        'Labelfps
        '
        Me.Labelfps.Location = New System.Drawing.Point(404, 136)
        Me.Labelfps.Name = "Labelfps"
        Me.Labelfps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Labelfps.Size = New System.Drawing.Size(24, 20)
        Me.Labelfps.TabIndex = 18
        Me.Labelfps.Text = "fps"
        Me.Labelfps.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(448, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(24, 20)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "MB"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxSizeLimit
        '
        Me.CheckBoxSizeLimit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxSizeLimit, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxSizeLimit, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxSizeLimit.Location = New System.Drawing.Point(276, 66)
        Me.CheckBoxSizeLimit.Name = "CheckBoxSizeLimit"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxSizeLimit, True)
        Me.CheckBoxSizeLimit.Size = New System.Drawing.Size(88, 24)
        Me.CheckBoxSizeLimit.TabIndex = 9
        Me.CheckBoxSizeLimit.Text = "&Size Limit"
        Me.ToolTip1.SetToolTip(Me.CheckBoxSizeLimit, "check this to activate size limit for video")
        '
        'TextBoxVideoSizeLimit
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxVideoSizeLimit, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxVideoSizeLimit, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxVideoSizeLimit.Location = New System.Drawing.Point(370, 68)
        Me.TextBoxVideoSizeLimit.Name = "TextBoxVideoSizeLimit"
        Me.TextBoxVideoSizeLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxVideoSizeLimit, True)
        Me.TextBoxVideoSizeLimit.Size = New System.Drawing.Size(72, 20)
        Me.TextBoxVideoSizeLimit.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.TextBoxVideoSizeLimit, "enter video size limit in MegaBytes")
        '
        'TextBoxVideoCaptureRate
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxVideoCaptureRate, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxVideoCaptureRate, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxVideoCaptureRate.Location = New System.Drawing.Point(358, 137)
        Me.TextBoxVideoCaptureRate.Name = "TextBoxVideoCaptureRate"
        Me.TextBoxVideoCaptureRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxVideoCaptureRate, True)
        Me.TextBoxVideoCaptureRate.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxVideoCaptureRate.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.TextBoxVideoCaptureRate, "Video replay frame rate for single frame videos")
        '
        'LabelCaptureRate
        '
        Me.LabelCaptureRate.Location = New System.Drawing.Point(240, 136)
        Me.LabelCaptureRate.Name = "LabelCaptureRate"
        Me.LabelCaptureRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCaptureRate.Size = New System.Drawing.Size(112, 20)
        Me.LabelCaptureRate.TabIndex = 16
        Me.LabelCaptureRate.Text = "Replay &Rate"
        Me.LabelCaptureRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSeconds
        '
        Me.LabelSeconds.Location = New System.Drawing.Point(206, 67)
        Me.LabelSeconds.Name = "LabelSeconds"
        Me.LabelSeconds.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSeconds.Size = New System.Drawing.Size(64, 20)
        Me.LabelSeconds.TabIndex = 8
        Me.LabelSeconds.Text = "seconds"
        Me.LabelSeconds.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxTimeLimit
        '
        Me.CheckBoxTimeLimit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxTimeLimit, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxTimeLimit, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxTimeLimit.Location = New System.Drawing.Point(32, 66)
        Me.CheckBoxTimeLimit.Name = "CheckBoxTimeLimit"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxTimeLimit, True)
        Me.CheckBoxTimeLimit.Size = New System.Drawing.Size(88, 24)
        Me.CheckBoxTimeLimit.TabIndex = 6
        Me.CheckBoxTimeLimit.Text = "Time &Limit"
        Me.ToolTip1.SetToolTip(Me.CheckBoxTimeLimit, "check this to activate the time limit")
        '
        'TextBoxVideoSeconds
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxVideoSeconds, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxVideoSeconds, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxVideoSeconds.Location = New System.Drawing.Point(128, 68)
        Me.TextBoxVideoSeconds.Name = "TextBoxVideoSeconds"
        Me.TextBoxVideoSeconds.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxVideoSeconds, True)
        Me.TextBoxVideoSeconds.Size = New System.Drawing.Size(72, 20)
        Me.TextBoxVideoSeconds.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.TextBoxVideoSeconds, "limit video recording by how many seconds")
        '
        'LabelVideoSaveFileName
        '
        Me.LabelVideoSaveFileName.Location = New System.Drawing.Point(58, 41)
        Me.LabelVideoSaveFileName.Name = "LabelVideoSaveFileName"
        Me.LabelVideoSaveFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelVideoSaveFileName.Size = New System.Drawing.Size(64, 20)
        Me.LabelVideoSaveFileName.TabIndex = 3
        Me.LabelVideoSaveFileName.Text = "&File Name"
        Me.LabelVideoSaveFileName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxVideoFilename
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxVideoFilename, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxVideoFilename, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxVideoFilename.Location = New System.Drawing.Point(128, 42)
        Me.TextBoxVideoFilename.Name = "TextBoxVideoFilename"
        Me.TextBoxVideoFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxVideoFilename, True)
        Me.TextBoxVideoFilename.Size = New System.Drawing.Size(142, 20)
        Me.TextBoxVideoFilename.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TextBoxVideoFilename, "File name for the video (no extension required)")
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(112, 20)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Video Sa&ve Directory"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxVideoSaveDir
        '
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxVideoSaveDir, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxVideoSaveDir, System.Windows.Forms.HelpNavigator.Topic)
        Me.TextBoxVideoSaveDir.Location = New System.Drawing.Point(128, 16)
        Me.TextBoxVideoSaveDir.Name = "TextBoxVideoSaveDir"
        Me.TextBoxVideoSaveDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TextBoxVideoSaveDir, True)
        Me.TextBoxVideoSaveDir.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxVideoSaveDir.TabIndex = 1
        Me.TextBoxVideoSaveDir.Text = "c:\"
        Me.ToolTip1.SetToolTip(Me.TextBoxVideoSaveDir, "Enter the directory where you want to store the video")
        '
        'ButtonVideoSaveDir
        '
        Me.ButtonVideoSaveDir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonVideoSaveDir, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonVideoSaveDir, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonVideoSaveDir.Location = New System.Drawing.Point(400, 16)
        Me.ButtonVideoSaveDir.Name = "ButtonVideoSaveDir"
        Me.HelpProvider1.SetShowHelp(Me.ButtonVideoSaveDir, True)
        Me.ButtonVideoSaveDir.Size = New System.Drawing.Size(24, 20)
        Me.ButtonVideoSaveDir.TabIndex = 2
        Me.ButtonVideoSaveDir.Text = "..."
        '
        'GroupBoxVideoOptions
        '
        Me.GroupBoxVideoOptions.Controls.Add(Me.GroupBoxAvi)
        Me.GroupBoxVideoOptions.Controls.Add(Me.CheckBoxCaptureAudio)
        Me.GroupBoxVideoOptions.Controls.Add(Me.RadioButtonAVI)
        Me.GroupBoxVideoOptions.Controls.Add(Me.RadioButtonWMV)
        Me.GroupBoxVideoOptions.Controls.Add(Me.LabelWMV)
        Me.GroupBoxVideoOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxVideoOptions, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxVideoOptions, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxVideoOptions.Location = New System.Drawing.Point(0, 201)
        Me.GroupBoxVideoOptions.Name = "GroupBoxVideoOptions"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxVideoOptions, True)
        Me.GroupBoxVideoOptions.Size = New System.Drawing.Size(584, 147)
        Me.GroupBoxVideoOptions.TabIndex = 1
        Me.GroupBoxVideoOptions.TabStop = False
        Me.GroupBoxVideoOptions.Text = "Video &Format"
        '
        'GroupBoxAvi
        '
        Me.GroupBoxAvi.Controls.Add(Me.LabelReadingCodecs2)
        Me.GroupBoxAvi.Controls.Add(Me.LabelReadingCodecs)
        Me.GroupBoxAvi.Controls.Add(Me.ButtonVideoCodec)
        Me.GroupBoxAvi.Controls.Add(Me.ButtonAudioCodec)
        Me.GroupBoxAvi.Controls.Add(Me.LabelQualityValue)
        Me.GroupBoxAvi.Controls.Add(Me.LabelQuality)
        Me.GroupBoxAvi.Controls.Add(Me.HScrollBarVideoQuality)
        Me.GroupBoxAvi.Controls.Add(Me.ComboBoxVideoCodec)
        Me.GroupBoxAvi.Controls.Add(Me.ComboBoxAudioCodec)
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxAvi, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxAvi, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxAvi.Location = New System.Drawing.Point(6, 52)
        Me.GroupBoxAvi.Name = "GroupBoxAvi"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxAvi, True)
        Me.GroupBoxAvi.Size = New System.Drawing.Size(572, 89)
        Me.GroupBoxAvi.TabIndex = 3
        Me.GroupBoxAvi.TabStop = False
        Me.GroupBoxAvi.Text = "AVI Options"
        Me.ToolTip1.SetToolTip(Me.GroupBoxAvi, "AVI Video Options")
        '
        'LabelReadingCodecs2
        '
        Me.HelpProvider1.SetHelpKeyword(Me.LabelReadingCodecs2, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.LabelReadingCodecs2, System.Windows.Forms.HelpNavigator.Topic)
        Me.LabelReadingCodecs2.Location = New System.Drawing.Point(304, 41)
        Me.LabelReadingCodecs2.Name = "LabelReadingCodecs2"
        Me.LabelReadingCodecs2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.LabelReadingCodecs2, True)
        Me.LabelReadingCodecs2.Size = New System.Drawing.Size(262, 32)
        Me.LabelReadingCodecs2.TabIndex = 3
        Me.LabelReadingCodecs2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelReadingCodecs
        '
        Me.LabelReadingCodecs.Location = New System.Drawing.Point(304, 25)
        Me.LabelReadingCodecs.Name = "LabelReadingCodecs"
        Me.LabelReadingCodecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelReadingCodecs.Size = New System.Drawing.Size(266, 16)
        Me.LabelReadingCodecs.TabIndex = 2
        Me.LabelReadingCodecs.Text = "Reading Codecs..."
        Me.LabelReadingCodecs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonVideoCodec
        '
        Me.ButtonVideoCodec.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonVideoCodec.Location = New System.Drawing.Point(304, 49)
        Me.ButtonVideoCodec.Name = "ButtonVideoCodec"
        Me.ButtonVideoCodec.Size = New System.Drawing.Size(88, 21)
        Me.ButtonVideoCodec.TabIndex = 4
        Me.ButtonVideoCodec.Text = "Codec Options"
        Me.ToolTip1.SetToolTip(Me.ButtonVideoCodec, "Show Video Codec Options (note: not all codecs have configurable options)")
        '
        'ButtonAudioCodec
        '
        Me.ButtonAudioCodec.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonAudioCodec.Location = New System.Drawing.Point(304, 25)
        Me.ButtonAudioCodec.Name = "ButtonAudioCodec"
        Me.ButtonAudioCodec.Size = New System.Drawing.Size(88, 21)
        Me.ButtonAudioCodec.TabIndex = 2
        Me.ButtonAudioCodec.Text = "Codec Options"
        Me.ToolTip1.SetToolTip(Me.ButtonAudioCodec, "Show Audio Codec Options (note: not all codecs have configurable options)")
        '
        'LabelQualityValue
        '
        Me.LabelQualityValue.Location = New System.Drawing.Point(512, 25)
        Me.LabelQualityValue.Name = "LabelQualityValue"
        Me.LabelQualityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelQualityValue.Size = New System.Drawing.Size(32, 16)
        Me.LabelQualityValue.TabIndex = 6
        Me.LabelQualityValue.Text = "0"
        Me.LabelQualityValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.LabelQualityValue, "current video quality value")
        Me.LabelQualityValue.Visible = False
        '
        'LabelQuality
        '
        Me.LabelQuality.Location = New System.Drawing.Point(432, 25)
        Me.LabelQuality.Name = "LabelQuality"
        Me.LabelQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelQuality.Size = New System.Drawing.Size(72, 16)
        Me.LabelQuality.TabIndex = 5
        Me.LabelQuality.Text = "Video Quality"
        Me.LabelQuality.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelQuality.Visible = False
        '
        'HScrollBarVideoQuality
        '
        Me.HScrollBarVideoQuality.Location = New System.Drawing.Point(432, 49)
        Me.HScrollBarVideoQuality.Name = "HScrollBarVideoQuality"
        Me.HScrollBarVideoQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HScrollBarVideoQuality.Size = New System.Drawing.Size(120, 15)
        Me.HScrollBarVideoQuality.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.HScrollBarVideoQuality, "change record  quality")
        Me.HScrollBarVideoQuality.Visible = False
        '
        'ComboBoxVideoCodec
        '
        Me.HelpProvider1.SetHelpKeyword(Me.ComboBoxVideoCodec, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ComboBoxVideoCodec, System.Windows.Forms.HelpNavigator.Topic)
        Me.ComboBoxVideoCodec.ItemHeight = 13
        Me.ComboBoxVideoCodec.Location = New System.Drawing.Point(8, 49)
        Me.ComboBoxVideoCodec.Name = "ComboBoxVideoCodec"
        Me.ComboBoxVideoCodec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxVideoCodec, True)
        Me.ComboBoxVideoCodec.Size = New System.Drawing.Size(288, 21)
        Me.ComboBoxVideoCodec.TabIndex = 1
        Me.ComboBoxVideoCodec.Text = "Select Video Codec"
        Me.ToolTip1.SetToolTip(Me.ComboBoxVideoCodec, "Select Video Codec")
        '
        'ComboBoxAudioCodec
        '
        Me.HelpProvider1.SetHelpKeyword(Me.ComboBoxAudioCodec, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ComboBoxAudioCodec, System.Windows.Forms.HelpNavigator.Topic)
        Me.ComboBoxAudioCodec.ItemHeight = 13
        Me.ComboBoxAudioCodec.Location = New System.Drawing.Point(8, 25)
        Me.ComboBoxAudioCodec.Name = "ComboBoxAudioCodec"
        Me.ComboBoxAudioCodec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxAudioCodec, True)
        Me.ComboBoxAudioCodec.Size = New System.Drawing.Size(288, 21)
        Me.ComboBoxAudioCodec.TabIndex = 0
        Me.ComboBoxAudioCodec.Text = "Select Audio Codec"
        Me.ToolTip1.SetToolTip(Me.ComboBoxAudioCodec, "Select Audio Codec")
        '
        'CheckBoxCaptureAudio
        '
        Me.CheckBoxCaptureAudio.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxCaptureAudio, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxCaptureAudio, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxCaptureAudio.Location = New System.Drawing.Point(136, 19)
        Me.CheckBoxCaptureAudio.Name = "CheckBoxCaptureAudio"
        Me.CheckBoxCaptureAudio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxCaptureAudio, True)
        Me.CheckBoxCaptureAudio.Size = New System.Drawing.Size(112, 24)
        Me.CheckBoxCaptureAudio.TabIndex = 2
        Me.CheckBoxCaptureAudio.Text = "Capture &Audio"
        Me.ToolTip1.SetToolTip(Me.CheckBoxCaptureAudio, "check this to record audio on real time videos")
        '
        'RadioButtonAVI
        '
        Me.HelpProvider1.SetHelpKeyword(Me.RadioButtonAVI, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.RadioButtonAVI, System.Windows.Forms.HelpNavigator.Topic)
        Me.RadioButtonAVI.Location = New System.Drawing.Point(8, 19)
        Me.RadioButtonAVI.Name = "RadioButtonAVI"
        Me.RadioButtonAVI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.RadioButtonAVI, True)
        Me.RadioButtonAVI.Size = New System.Drawing.Size(48, 24)
        Me.RadioButtonAVI.TabIndex = 0
        Me.RadioButtonAVI.Text = "A&VI"
        Me.ToolTip1.SetToolTip(Me.RadioButtonAVI, "Record AVI videos")
        '
        'RadioButtonWMV
        '
        Me.HelpProvider1.SetHelpKeyword(Me.RadioButtonWMV, "videosave.html")
        Me.HelpProvider1.SetHelpNavigator(Me.RadioButtonWMV, System.Windows.Forms.HelpNavigator.Topic)
        Me.RadioButtonWMV.Location = New System.Drawing.Point(64, 19)
        Me.RadioButtonWMV.Name = "RadioButtonWMV"
        Me.RadioButtonWMV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.RadioButtonWMV, True)
        Me.RadioButtonWMV.Size = New System.Drawing.Size(56, 24)
        Me.RadioButtonWMV.TabIndex = 1
        Me.RadioButtonWMV.Text = "W&MV"
        Me.ToolTip1.SetToolTip(Me.RadioButtonWMV, "Record WMV videos (only for real time videos)")
        '
        'LabelWMV
        '
        Me.LabelWMV.Location = New System.Drawing.Point(6, 52)
        Me.LabelWMV.Name = "LabelWMV"
        Me.LabelWMV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelWMV.Size = New System.Drawing.Size(336, 48)
        Me.LabelWMV.TabIndex = 4
        Me.LabelWMV.Text = "To define the properties used on saving WMV video, select the profile for the Vid" & _
            "eo Server"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 32)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(88, 32)
        Me.Label37.TabIndex = 0
        '
        'LabelZMax
        '
        Me.LabelZMax.Location = New System.Drawing.Point(96, 16)
        Me.LabelZMax.Name = "LabelZMax"
        Me.LabelZMax.Size = New System.Drawing.Size(32, 24)
        Me.LabelZMax.TabIndex = 2
        Me.LabelZMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelZMin
        '
        Me.LabelZMin.Location = New System.Drawing.Point(24, 16)
        Me.LabelZMin.Name = "LabelZMin"
        Me.LabelZMin.Size = New System.Drawing.Size(32, 24)
        Me.LabelZMin.TabIndex = 0
        Me.LabelZMin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxRestorePos
        '
        Me.CheckBoxRestorePos.Location = New System.Drawing.Point(8, 96)
        Me.CheckBoxRestorePos.Name = "CheckBoxRestorePos"
        Me.CheckBoxRestorePos.Size = New System.Drawing.Size(152, 24)
        Me.CheckBoxRestorePos.TabIndex = 3
        Me.CheckBoxRestorePos.Text = "Restore on Startup"
        '
        'CheckBoxSavePos
        '
        Me.CheckBoxSavePos.Location = New System.Drawing.Point(8, 72)
        Me.CheckBoxSavePos.Name = "CheckBoxSavePos"
        Me.CheckBoxSavePos.Size = New System.Drawing.Size(152, 24)
        Me.CheckBoxSavePos.TabIndex = 2
        Me.CheckBoxSavePos.Text = "Save"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 16)
        Me.Label7.MinimumSize = New System.Drawing.Size(250, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(250, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label7, "Date and Time of last save")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(270, 16)
        Me.Label1.MinimumSize = New System.Drawing.Size(260, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "RenreNex.chm"
        '
        'PictureBoxSent
        '
        Me.PictureBoxSent.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxSent.MyImage = Nothing
        Me.PictureBoxSent.Name = "PictureBoxSent"
        Me.PictureBoxSent.Size = New System.Drawing.Size(100, 50)
        Me.PictureBoxSent.TabIndex = 0
        Me.PictureBoxSent.TabStop = False
        '
        'PictureBoxDeliver
        '
        Me.PictureBoxDeliver.Location = New System.Drawing.Point(24, 24)
        Me.PictureBoxDeliver.MyImage = Nothing
        Me.PictureBoxDeliver.Name = "PictureBoxDeliver"
        Me.PictureBoxDeliver.Size = New System.Drawing.Size(240, 180)
        Me.PictureBoxDeliver.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxDeliver.TabIndex = 0
        Me.PictureBoxDeliver.TabStop = False
        '
        'PictureBoxDeliverPTZ
        '
        Me.PictureBoxDeliverPTZ.Location = New System.Drawing.Point(24, 24)
        Me.PictureBoxDeliverPTZ.MyImage = Nothing
        Me.PictureBoxDeliverPTZ.Name = "PictureBoxDeliverPTZ"
        Me.PictureBoxDeliverPTZ.Size = New System.Drawing.Size(240, 180)
        Me.PictureBoxDeliverPTZ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxDeliverPTZ.TabIndex = 0
        Me.PictureBoxDeliverPTZ.TabStop = False
        '
        'frmCamForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(592, 494)
        Me.Controls.Add(Me.TabControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmCamForm"
        Me.Text = "Devices"
        Me.TabControl.ResumeLayout(False)
        Me.DevicePage.ResumeLayout(False)
        Me.GroupBoxVserver.ResumeLayout(False)
        Me.GroupBoxCaptureDevice.ResumeLayout(False)
        Me.GroupBoxCaptureDevice.PerformLayout()
        Me.GroupBoxDriverOptions.ResumeLayout(False)
        Me.PTZ.ResumeLayout(False)
        Me.GroupBoxLivePTZ.ResumeLayout(False)
        CType(Me.PictureBoxLogiLiveImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxptz.ResumeLayout(False)
        Me.GroupBoxZoom.ResumeLayout(False)
        Me.GroupBoxZoom.PerformLayout()
        Me.GroupBoxPosition.ResumeLayout(False)
        Me.GroupBoxSphereTest.ResumeLayout(False)
        CType(Me.PictureBoxAim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LocalStorage.ResumeLayout(False)
        Me.GroupBoxLocalSaveLatest.ResumeLayout(False)
        Me.GroupBoxLocalSaveLatest.PerformLayout()
        Me.GroupBoxMotionDetection.ResumeLayout(False)
        Me.GroupBoxMotionDetection.PerformLayout()
        Me.GroupBoxLocalSave.ResumeLayout(False)
        Me.GroupBoxLocalSave.PerformLayout()
        Me.FTPUpload.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxFTPMotionDetection.ResumeLayout(False)
        Me.GroupBoxFTPMotionDetection.PerformLayout()
        Me.GroupBoxFTP.ResumeLayout(False)
        Me.GroupBoxFTP.PerformLayout()
        Me.VideoSave.ResumeLayout(False)
        Me.VideoSave.PerformLayout()
        Me.GroupBoxVideoFile.ResumeLayout(False)
        Me.GroupBoxVideoFile.PerformLayout()
        Me.GroupBoxVideoOptions.ResumeLayout(False)
        Me.GroupBoxAvi.ResumeLayout(False)
        CType(Me.PictureBoxSent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDeliver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDeliverPTZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
