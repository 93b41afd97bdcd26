Imports Kennedy.ManagedHooks
Imports System.Math
Imports System.Timers
Imports System.Web
Imports VI = VideoCapX
Imports System.Management


Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public fvcxnr As Integer ' to which control the frmcamform belongss...

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set, so a handler that touches this form's controls has to marshal to the UI thread with
    ''' Invoke. With AutoReset at its default of True, a handler slower than Interval can start
    ''' again while the previous call is still running.
    ''' </summary>
    Friend WithEvents TimerCamFormFrame As System.Timers.Timer
    ''' <summary>
    ''' Same threading rule as TimerCamFormFrame: unless SynchronizingObject is set, Elapsed does
    ''' not run on the UI thread, and calls can overlap when a handler outlasts Interval.
    ''' </summary>
    Friend WithEvents TimerManage As System.Timers.Timer
    Private initdone As Boolean
    Private autogui As Boolean
    Private devicestring As String
    Private isrunning1 As Boolean
    Private isrunning2 As Boolean
    Private videorecord_onoff As Boolean


    ''' <summary>
    ''' Assigning a WithEvents field rewires its Handles methods. A new control gets the handlers
    ''' and the old one loses them; Nothing detaches them all.
    ''' </summary>
    Friend WithEvents GroupBoxLivePTZ As System.Windows.Forms.GroupBox
    Friend WithEvents LabelWMV As System.Windows.Forms.Label
    Friend WithEvents LabelRecording As System.Windows.Forms.Label
    Friend WithEvents LabelLocalSaveMinutes As System.Windows.Forms.Label
    Friend WithEvents TextBoxLocalSaveUserIdleTime As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLocalSaveUserIdle As System.Windows.Forms.CheckBox
    Friend WithEvents LabelFTPMinutes As System.Windows.Forms.Label
    Friend WithEvents TextBoxFTPUserIdleTime As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxFTPUserIdle As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSaveCamPos As System.Windows.Forms.Button
    Friend WithEvents GroupBoxLocalSaveLatest As System.Windows.Forms.GroupBox
    Friend WithEvents LabelLocalSaveLastSave As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelFTPLastSave As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelLocalSaveCurrentValue As System.Windows.Forms.Label
    Friend WithEvents LabelFTPCurrentMotionValue As System.Windows.Forms.Label
    Friend WithEvents LabelVideoSaveCurrentMotionValue As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Value outside Minimum..Maximum throws ArgumentOutOfRangeException, so a zoom reading
    ''' has to be clamped to that range before it is shown here.
    ''' </summary>
    Friend WithEvents ProgressBarZoom As System.Windows.Forms.ProgressBar
    Friend WithEvents CheckBoxEnableHighres As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ButtonConfigureVServer As System.Windows.Forms.Button
    Friend WithEvents CheckBoxLocalSaveAutoTrigger As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFTPAutoTrigger As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxVideoSaveAutoTrigger As System.Windows.Forms.CheckBox
    Friend WithEvents LabelVideoServerInfo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxVideoInputs As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMultiInput As System.Windows.Forms.Label
    Friend WithEvents CheckBoxFollowMotion As System.Windows.Forms.CheckBox


    Private SelectedTabText As String
    ''' <summary>
    ''' RaiseEvent on CamOnOff does nothing when no handler is attached, so raising it is harmless
    ''' before an owner subscribes.
    ''' </summary>
    Public Event CamOnOff As CamOnOffEventHandler

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents ButtonSaveDevices As System.Windows.Forms.Button


#End Region


    Friend WithEvents GroupBoxCaptureDevice As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxPreviewAudio As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxVoutputsize As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxShowFramerate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxNoLimit As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCaption As System.Windows.Forms.Button
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMaxmjpeg As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A user can drag or click an HScrollBar only up to Maximum - LargeChange + 1. For example,
    ''' Maximum 100 with LargeChange 10 stops at 91. Code can still set Value up to Maximum, so a
    ''' value read back here may not have come from the user.
    ''' </summary>
    Friend WithEvents HScrollBarQuality As System.Windows.Forms.HScrollBar
    Friend WithEvents GroupBoxDriverOptions As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonSource As System.Windows.Forms.Button
    Friend WithEvents ButtonFormat As System.Windows.Forms.Button
    Friend WithEvents ButtonTuner As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents picturequality As System.Windows.Forms.Label
    Friend WithEvents comboboxVideoSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents FrameRate As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LabelTVTuner As System.Windows.Forms.Label
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents GroupBoxMotionDetection As System.Windows.Forms.GroupBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Labelf2 As System.Windows.Forms.Label
    Friend WithEvents Labelf1 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents buttontimersave As System.Windows.Forms.Button
    Friend WithEvents GroupBoxLocalSave As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLocalSaveFile As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLocalSaveTimeFile As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLocalSave As System.Windows.Forms.CheckBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLocalSaveDir As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSaveDir As System.Windows.Forms.Button
    Friend WithEvents DevicePage As System.Windows.Forms.TabPage
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents ButtonZoomIn As System.Windows.Forms.Button
    Friend WithEvents ButtonZoomOut As System.Windows.Forms.Button
    Friend WithEvents LabelZMax As System.Windows.Forms.Label
    Friend WithEvents LabelZMin As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRestorePos As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSavePos As System.Windows.Forms.CheckBox
    Friend WithEvents LabelVertt As System.Windows.Forms.Label

    Friend WithEvents CheckBoxSizeLimit As System.Windows.Forms.CheckBox
    Friend WithEvents LabelCaptureRate As System.Windows.Forms.Label
    Friend WithEvents LabelSeconds As System.Windows.Forms.Label
    Friend WithEvents CheckBoxTimeLimit As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBoxVideoSaveDir As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxVideoOptions As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxAvi As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonVideoCodec As System.Windows.Forms.Button
    Friend WithEvents ButtonAudioCodec As System.Windows.Forms.Button
    Friend WithEvents LabelQualityValue As System.Windows.Forms.Label
    Friend WithEvents LabelQuality As System.Windows.Forms.Label
    Friend WithEvents ComboBoxVideoCodec As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxAudioCodec As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxCaptureAudio As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' AVI and WMV follow the same rule: within one parent container, checking one clears the
    ''' other.
    ''' </summary>
    Friend WithEvents RadioButtonAVI As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonWMV As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Same reach rule as HScrollBarQuality: user input tops out at Maximum - LargeChange + 1, so
    ''' the video quality never reaches Maximum by dragging unless LargeChange is 1.
    ''' </summary>
    Friend WithEvents HScrollBarVideoQuality As System.Windows.Forms.HScrollBar
    Friend WithEvents CheckBoxVideoSaveCaption As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonVideoSaveDir As System.Windows.Forms.Button
    Friend WithEvents TextBoxVideoFilename As System.Windows.Forms.TextBox
    Friend WithEvents LabelVideoSaveFileName As System.Windows.Forms.Label
    Friend WithEvents TextBoxVideoSizeLimit As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxVideoSeconds As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxVideoKeepRecording As System.Windows.Forms.TextBox
    Friend WithEvents ButtonVideoSave As System.Windows.Forms.Button
    Friend WithEvents TextBoxVideoCaptureRate As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFtpdir As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFTPfile As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLocalSaveCaption As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxLocalSaveInterval As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFTPSaveInterval As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxFTPSaveCaption As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFTPmotionSound As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonFTPBrowseMusic As System.Windows.Forms.Button
    Friend WithEvents CheckBoxLocalSaveSupressMotionDetection As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonLocalSaveEmailSend As System.Windows.Forms.Button
    Friend WithEvents LocalSaveReplayFramerate As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLocalSaveReplay As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLocalSaveMotionIgnoreFirst As System.Windows.Forms.TextBox
    Friend WithEvents ButtonLocalSaveSoundTest As System.Windows.Forms.Button
    Friend WithEvents ButtonLocalSaveBrowseMusic As System.Windows.Forms.Button
    Friend WithEvents LocalSavemusicfile As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLocalSaveMotionTrigger As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLocalSaveMotionDetection As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLocalSaveMotionBeep As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLocalSaveSaveOnWeb As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents LabelReadingCodecs As System.Windows.Forms.Label
    Friend WithEvents PTZ As System.Windows.Forms.TabPage
    Friend WithEvents LabelReadingCodecs2 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxUseAlternativeHoming As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxRestoreOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonURL As System.Windows.Forms.Button
    Friend WithEvents LabelmotionlevelFTPUpload As System.Windows.Forms.Label
    Friend WithEvents LabelMotionLevelLocalSave As System.Windows.Forms.Label
    Friend WithEvents TextBoxMaxZoom As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMinZoom As System.Windows.Forms.TextBox
    Friend WithEvents LabelVideoSaveMotionTrigger As System.Windows.Forms.Label
    Friend WithEvents TextBoxVideoSaveMotionTrigger As System.Windows.Forms.TextBox
    Friend WithEvents LabelMotionLevelVideoSave As System.Windows.Forms.Label
End Class
