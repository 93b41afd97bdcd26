Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListViewDevices As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TextBoxText As System.Windows.Forms.TextBox
    Friend WithEvents tbURL As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxListed As System.Windows.Forms.CheckBox
    Friend WithEvents tbCURL As System.Windows.Forms.TextBox
    Friend WithEvents tbPURL As System.Windows.Forms.TextBox
    Friend WithEvents ButtonTestCam As System.Windows.Forms.Button
    Friend WithEvents ButtonTestPicture As System.Windows.Forms.Button
    Friend WithEvents ButtonTestServer As System.Windows.Forms.Button
    Friend WithEvents ButtonDefaults As System.Windows.Forms.Button
    Friend WithEvents TextBoxCommand As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCommandAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents rbCommandReturn As System.Windows.Forms.RadioButton
    Friend WithEvents rbCommandHtml As System.Windows.Forms.RadioButton
    Friend WithEvents rbCommandText As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxCommandName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSaveCommandPage As System.Windows.Forms.Button
    Friend WithEvents ButtonCommandTest As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveCommand As System.Windows.Forms.Button
    Friend WithEvents ButtonCommandDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonNew As System.Windows.Forms.Button
    Friend WithEvents CommandList As System.Windows.Forms.ListBox
    Friend WithEvents ButtonSecurity As System.Windows.Forms.Button
    Friend WithEvents CheckBoxAudio As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOrigin As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLogfile As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonLogFile As System.Windows.Forms.Button
    Friend WithEvents TextBoxLogFile As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxServer As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAutohost As System.Windows.Forms.Button
    Friend WithEvents ButtonLicense As System.Windows.Forms.Button
    Friend WithEvents TextBoxHost As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDir As System.Windows.Forms.TextBox
    Friend WithEvents textport As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxPublicScreen As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSaveServer As System.Windows.Forms.Button
    Friend WithEvents CheckBoxRunOnStartUp As System.Windows.Forms.CheckBox
    Friend WithEvents LabelVserverRunning As System.Windows.Forms.Label
    Friend WithEvents Labelptzrunning As System.Windows.Forms.Label
    Friend WithEvents LrenreNexrunning As System.Windows.Forms.Label
    Friend WithEvents PictureBoxPreview As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxStartMinimized As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTray As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutoUpdateListed As System.Windows.Forms.CheckBox
    Friend WithEvents textportexternal As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ButtonSaveProxy As System.Windows.Forms.Button
    Friend WithEvents LinkLabelConfigDir As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelProgramDir As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonSaveMain As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveMessages As System.Windows.Forms.Button
    Friend WithEvents CheckBoxDebug As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxPHP As System.Windows.Forms.PictureBox
    Friend WithEvents CountryLookupControl1 As ctrlCountryLookup
    Friend WithEvents ListBoxProxies As System.Windows.Forms.ListBox
    Friend WithEvents ButtonProxyNew As System.Windows.Forms.Button
    Friend WithEvents ButtonProxyDelete As System.Windows.Forms.Button
    Friend WithEvents TextBoxProxyAddress As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxProxyName As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBoxProxyURL As System.Windows.Forms.TextBox
    Friend WithEvents ButtonProxySave As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ButtonProxyTest As System.Windows.Forms.Button
    Friend WithEvents TextBoxParameter As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxAutohost As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxChat As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents DevicesPage As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxDevices As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxListViewDevices As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonRemoveCam As System.Windows.Forms.Button
    Friend WithEvents ButtonAddCam As System.Windows.Forms.Button
    Friend WithEvents GroupBoxFvcxStatus As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxCamControls As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDevice As System.Windows.Forms.Button
    Friend WithEvents GroupBoxServerMsg As System.Windows.Forms.GroupBox
    Friend WithEvents ServerPage As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxStartupOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Labellicense As System.Windows.Forms.Label
    Friend WithEvents GroupBoxWebServer As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxChat As MyPictureBox
    Friend WithEvents PictureBoxKeys As MyPictureBox
    Friend WithEvents ButtonDataDirBrowse As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxRenreNex As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Commands As System.Windows.Forms.TabPage
    Friend WithEvents GroupCommandEdit As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CommandNumber As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents GroupCommandList As System.Windows.Forms.GroupBox
    Friend WithEvents LabelScriptWarning As System.Windows.Forms.Label
    Friend WithEvents Proxy As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxProxyEdit As System.Windows.Forms.GroupBox
    Friend WithEvents ProxyNumber As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxProxyList As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents TimerManager As System.Timers.Timer
    Friend WithEvents TimerSelfCheck As System.Timers.Timer
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ListViewDevices = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextBoxText = New System.Windows.Forms.TextBox()
        Me.tbURL = New System.Windows.Forms.TextBox()
        Me.CheckBoxListed = New System.Windows.Forms.CheckBox()
        Me.tbCURL = New System.Windows.Forms.TextBox()
        Me.tbPURL = New System.Windows.Forms.TextBox()
        Me.ButtonTestCam = New System.Windows.Forms.Button()
        Me.ButtonTestPicture = New System.Windows.Forms.Button()
        Me.ButtonTestServer = New System.Windows.Forms.Button()
        Me.ButtonDefaults = New System.Windows.Forms.Button()
        Me.TextBoxCommand = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TextBoxCommandAddress = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.rbCommandReturn = New System.Windows.Forms.RadioButton()
        Me.rbCommandHtml = New System.Windows.Forms.RadioButton()
        Me.rbCommandText = New System.Windows.Forms.RadioButton()
        Me.TextBoxCommandName = New System.Windows.Forms.TextBox()
        Me.ButtonSaveCommandPage = New System.Windows.Forms.Button()
        Me.ButtonCommandTest = New System.Windows.Forms.Button()
        Me.ButtonSaveCommand = New System.Windows.Forms.Button()
        Me.ButtonCommandDelete = New System.Windows.Forms.Button()
        Me.ButtonNew = New System.Windows.Forms.Button()
        Me.CommandList = New System.Windows.Forms.ListBox()
        Me.ButtonSecurity = New System.Windows.Forms.Button()
        Me.CheckBoxAudio = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOrigin = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLogfile = New System.Windows.Forms.CheckBox()
        Me.ButtonLogFile = New System.Windows.Forms.Button()
        Me.TextBoxLogFile = New System.Windows.Forms.TextBox()
        Me.CheckBoxServer = New System.Windows.Forms.CheckBox()
        Me.ButtonAutohost = New System.Windows.Forms.Button()
        Me.ButtonLicense = New System.Windows.Forms.Button()
        Me.TextBoxHost = New System.Windows.Forms.TextBox()
        Me.TextBoxDir = New System.Windows.Forms.TextBox()
        Me.textport = New System.Windows.Forms.TextBox()
        Me.CheckBoxPublicScreen = New System.Windows.Forms.CheckBox()
        Me.ButtonSaveServer = New System.Windows.Forms.Button()
        Me.CheckBoxRunOnStartUp = New System.Windows.Forms.CheckBox()
        Me.LabelVserverRunning = New System.Windows.Forms.Label()
        Me.Labelptzrunning = New System.Windows.Forms.Label()
        Me.LrenreNexrunning = New System.Windows.Forms.Label()
        Me.PictureBoxPreview = New System.Windows.Forms.PictureBox()
        Me.CheckBoxStartMinimized = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTray = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutoUpdateListed = New System.Windows.Forms.CheckBox()
        Me.textportexternal = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ButtonSaveProxy = New System.Windows.Forms.Button()
        Me.LinkLabelConfigDir = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelProgramDir = New System.Windows.Forms.LinkLabel()
        Me.ButtonSaveMain = New System.Windows.Forms.Button()
        Me.ButtonSaveMessages = New System.Windows.Forms.Button()
        Me.CheckBoxDebug = New System.Windows.Forms.CheckBox()
        Me.PictureBoxPHP = New System.Windows.Forms.PictureBox()
        Me.CountryLookupControl1 = New ctrlCountryLookup()
        Me.ListBoxProxies = New System.Windows.Forms.ListBox()
        Me.ButtonProxyNew = New System.Windows.Forms.Button()
        Me.ButtonProxyDelete = New System.Windows.Forms.Button()
        Me.TextBoxProxyAddress = New System.Windows.Forms.TextBox()
        Me.TextBoxProxyName = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBoxProxyURL = New System.Windows.Forms.TextBox()
        Me.ButtonProxySave = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ButtonProxyTest = New System.Windows.Forms.Button()
        Me.TextBoxParameter = New System.Windows.Forms.TextBox()
        Me.CheckBoxAutohost = New System.Windows.Forms.CheckBox()
        Me.CheckBoxChat = New System.Windows.Forms.CheckBox()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.DevicesPage = New System.Windows.Forms.TabPage()
        Me.GroupBoxDevices = New System.Windows.Forms.GroupBox()
        Me.GroupBoxListViewDevices = New System.Windows.Forms.GroupBox()
        Me.ButtonRemoveCam = New System.Windows.Forms.Button()
        Me.ButtonAddCam = New System.Windows.Forms.Button()
        Me.GroupBoxFvcxStatus = New System.Windows.Forms.GroupBox()
        Me.GroupBoxCamControls = New System.Windows.Forms.GroupBox()
        Me.ButtonDevice = New System.Windows.Forms.Button()
        Me.GroupBoxServerMsg = New System.Windows.Forms.GroupBox()
        Me.ServerPage = New System.Windows.Forms.TabPage()
        Me.GroupBoxStartupOptions = New System.Windows.Forms.GroupBox()
        Me.Labellicense = New System.Windows.Forms.Label()
        Me.GroupBoxWebServer = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBoxChat = New MyPictureBox()
        Me.PictureBoxKeys = New MyPictureBox()
        Me.ButtonDataDirBrowse = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBoxRenreNex = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Commands = New System.Windows.Forms.TabPage()
        Me.GroupCommandEdit = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CommandNumber = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.GroupCommandList = New System.Windows.Forms.GroupBox()
        Me.LabelScriptWarning = New System.Windows.Forms.Label()
        Me.Proxy = New System.Windows.Forms.TabPage()
        Me.GroupBoxProxyEdit = New System.Windows.Forms.GroupBox()
        Me.ProxyNumber = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBoxProxyList = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TimerManager = New System.Timers.Timer()
        Me.TimerSelfCheck = New System.Timers.Timer()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        CType(Me.PictureBoxPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPHP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.DevicesPage.SuspendLayout()
        Me.GroupBoxDevices.SuspendLayout()
        Me.GroupBoxListViewDevices.SuspendLayout()
        Me.GroupBoxFvcxStatus.SuspendLayout()
        Me.GroupBoxCamControls.SuspendLayout()
        Me.GroupBoxServerMsg.SuspendLayout()
        Me.ServerPage.SuspendLayout()
        Me.GroupBoxStartupOptions.SuspendLayout()
        Me.GroupBoxWebServer.SuspendLayout()
        CType(Me.PictureBoxChat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRenreNex.SuspendLayout()
        Me.Commands.SuspendLayout()
        Me.GroupCommandEdit.SuspendLayout()
        Me.GroupCommandList.SuspendLayout()
        Me.Proxy.SuspendLayout()
        Me.GroupBoxProxyEdit.SuspendLayout()
        Me.GroupBoxProxyList.SuspendLayout()
        CType(Me.TimerManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimerSelfCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListViewDevices
        '
        Me.ListViewDevices.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListViewDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListViewDevices.CausesValidation = False
        Me.ListViewDevices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewDevices.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ListViewDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewDevices.FullRowSelect = True
        Me.ListViewDevices.GridLines = True
        Me.ListViewDevices.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.HelpProvider1.SetHelpKeyword(Me.ListViewDevices, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ListViewDevices, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListViewDevices.HideSelection = False
        Me.ListViewDevices.Location = New System.Drawing.Point(3, 16)
        Me.ListViewDevices.MultiSelect = False
        Me.ListViewDevices.Name = "ListViewDevices"
        Me.ListViewDevices.ShowGroups = False
        Me.HelpProvider1.SetShowHelp(Me.ListViewDevices, True)
        Me.ListViewDevices.Size = New System.Drawing.Size(384, 152)
        Me.ListViewDevices.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.ListViewDevices, "Click to select cam, double click for a camera preview")
        Me.ListViewDevices.UseCompatibleStateImageBehavior = False
        Me.ListViewDevices.View = System.Windows.Forms.View.SmallIcon
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 384
        '
        'TextBoxText
        '
        Me.TextBoxText.Location = New System.Drawing.Point(88, 120)
        Me.TextBoxText.Name = "TextBoxText"
        Me.TextBoxText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxText.Size = New System.Drawing.Size(488, 20)
        Me.TextBoxText.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.TextBoxText, "short description - what can be seen?")
        '
        'tbURL
        '
        Me.tbURL.Location = New System.Drawing.Point(88, 42)
        Me.tbURL.Name = "tbURL"
        Me.tbURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbURL.Size = New System.Drawing.Size(328, 20)
        Me.tbURL.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.tbURL, "Your Server URL")
        '
        'CheckBoxListed
        '
        Me.CheckBoxListed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxListed.Location = New System.Drawing.Point(11, 14)
        Me.CheckBoxListed.Name = "CheckBoxListed"
        Me.CheckBoxListed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBoxListed.Size = New System.Drawing.Size(64, 24)
        Me.CheckBoxListed.TabIndex = 0
        Me.CheckBoxListed.Text = "Liste&d"
        Me.ToolTip1.SetToolTip(Me.CheckBoxListed, "check here if you want this cam to be listed on the RenreNex Camera page")
        '
        'tbCURL
        '
        Me.tbCURL.Location = New System.Drawing.Point(88, 94)
        Me.tbCURL.Name = "tbCURL"
        Me.tbCURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbCURL.Size = New System.Drawing.Size(328, 20)
        Me.tbCURL.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.tbCURL, "This is the URL for your Webcam")
        '
        'tbPURL
        '
        Me.tbPURL.Location = New System.Drawing.Point(88, 68)
        Me.tbPURL.Name = "tbPURL"
        Me.tbPURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbPURL.Size = New System.Drawing.Size(328, 20)
        Me.tbPURL.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.tbPURL, "current webcam picture")
        '
        'ButtonTestCam
        '
        Me.ButtonTestCam.Enabled = False
        Me.ButtonTestCam.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonTestCam.Location = New System.Drawing.Point(424, 94)
        Me.ButtonTestCam.Name = "ButtonTestCam"
        Me.ButtonTestCam.Size = New System.Drawing.Size(56, 20)
        Me.ButtonTestCam.TabIndex = 12
        Me.ButtonTestCam.Text = "Test &3"
        Me.ToolTip1.SetToolTip(Me.ButtonTestCam, "click here to see your start page")
        '
        'ButtonTestPicture
        '
        Me.ButtonTestPicture.Enabled = False
        Me.ButtonTestPicture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonTestPicture.Location = New System.Drawing.Point(424, 68)
        Me.ButtonTestPicture.Name = "ButtonTestPicture"
        Me.ButtonTestPicture.Size = New System.Drawing.Size(56, 20)
        Me.ButtonTestPicture.TabIndex = 9
        Me.ButtonTestPicture.Text = "Test &2"
        Me.ToolTip1.SetToolTip(Me.ButtonTestPicture, "click here to see your webcam picture")
        '
        'ButtonTestServer
        '
        Me.ButtonTestServer.Enabled = False
        Me.ButtonTestServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonTestServer.Location = New System.Drawing.Point(424, 42)
        Me.ButtonTestServer.Name = "ButtonTestServer"
        Me.ButtonTestServer.Size = New System.Drawing.Size(56, 20)
        Me.ButtonTestServer.TabIndex = 6
        Me.ButtonTestServer.Text = "Test &1"
        Me.ToolTip1.SetToolTip(Me.ButtonTestServer, "click here to start browsing your server")
        '
        'ButtonDefaults
        '
        Me.ButtonDefaults.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonDefaults.Location = New System.Drawing.Point(494, 45)
        Me.ButtonDefaults.Name = "ButtonDefaults"
        Me.ButtonDefaults.Size = New System.Drawing.Size(80, 64)
        Me.ButtonDefaults.TabIndex = 15
        Me.ButtonDefaults.Text = "Reset to De&fault URLs"
        Me.ToolTip1.SetToolTip(Me.ButtonDefaults, "set all URLs to defaults")
        '
        'TextBoxCommand
        '
        Me.TextBoxCommand.Location = New System.Drawing.Point(112, 68)
        Me.TextBoxCommand.Name = "TextBoxCommand"
        Me.TextBoxCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxCommand.Size = New System.Drawing.Size(336, 20)
        Me.TextBoxCommand.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.TextBoxCommand, "command to execute")
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label29.Size = New System.Drawing.Size(96, 20)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "&Name"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Label29, "Command name")
        '
        'TextBoxCommandAddress
        '
        Me.TextBoxCommandAddress.Location = New System.Drawing.Point(112, 42)
        Me.TextBoxCommandAddress.Name = "TextBoxCommandAddress"
        Me.TextBoxCommandAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxCommandAddress.Size = New System.Drawing.Size(336, 20)
        Me.TextBoxCommandAddress.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TextBoxCommandAddress, "Address as seen on web server without leading /")
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(456, 16)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(40, 20)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Nr."
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label31, "Command name")
        '
        'rbCommandReturn
        '
        Me.rbCommandReturn.Location = New System.Drawing.Point(39, 120)
        Me.rbCommandReturn.Name = "rbCommandReturn"
        Me.rbCommandReturn.Size = New System.Drawing.Size(136, 24)
        Me.rbCommandReturn.TabIndex = 10
        Me.rbCommandReturn.Text = "Return nothing"
        Me.ToolTip1.SetToolTip(Me.rbCommandReturn, "The command will be executed, server wont wait for completion")
        '
        'rbCommandHtml
        '
        Me.rbCommandHtml.Location = New System.Drawing.Point(343, 120)
        Me.rbCommandHtml.Name = "rbCommandHtml"
        Me.rbCommandHtml.Size = New System.Drawing.Size(104, 24)
        Me.rbCommandHtml.TabIndex = 12
        Me.rbCommandHtml.Text = "Return HTML"
        Me.ToolTip1.SetToolTip(Me.rbCommandHtml, "Command output is html code")
        '
        'rbCommandText
        '
        Me.rbCommandText.Location = New System.Drawing.Point(207, 120)
        Me.rbCommandText.Name = "rbCommandText"
        Me.rbCommandText.Size = New System.Drawing.Size(104, 24)
        Me.rbCommandText.TabIndex = 11
        Me.rbCommandText.Text = "Return Text"
        Me.ToolTip1.SetToolTip(Me.rbCommandText, "Command output will be returned as plain  text")
        '
        'TextBoxCommandName
        '
        Me.TextBoxCommandName.Location = New System.Drawing.Point(112, 16)
        Me.TextBoxCommandName.Name = "TextBoxCommandName"
        Me.TextBoxCommandName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxCommandName.Size = New System.Drawing.Size(336, 20)
        Me.TextBoxCommandName.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TextBoxCommandName, "Name of command in list above")
        '
        'ButtonSaveCommandPage
        '
        Me.ButtonSaveCommandPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSaveCommandPage, "commands.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSaveCommandPage, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSaveCommandPage.Location = New System.Drawing.Point(472, 440)
        Me.ButtonSaveCommandPage.Name = "ButtonSaveCommandPage"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSaveCommandPage, True)
        Me.ButtonSaveCommandPage.Size = New System.Drawing.Size(104, 24)
        Me.ButtonSaveCommandPage.TabIndex = 2
        Me.ButtonSaveCommandPage.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonSaveCommandPage, "Save common settings (no camera configuration)")
        '
        'ButtonCommandTest
        '
        Me.ButtonCommandTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCommandTest.Location = New System.Drawing.Point(470, 90)
        Me.ButtonCommandTest.Name = "ButtonCommandTest"
        Me.ButtonCommandTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtonCommandTest.Size = New System.Drawing.Size(104, 24)
        Me.ButtonCommandTest.TabIndex = 13
        Me.ButtonCommandTest.Text = "&Test"
        Me.ToolTip1.SetToolTip(Me.ButtonCommandTest, "test command ")
        '
        'ButtonSaveCommand
        '
        Me.ButtonSaveCommand.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSaveCommand.Location = New System.Drawing.Point(470, 120)
        Me.ButtonSaveCommand.Name = "ButtonSaveCommand"
        Me.ButtonSaveCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtonSaveCommand.Size = New System.Drawing.Size(104, 24)
        Me.ButtonSaveCommand.TabIndex = 14
        Me.ButtonSaveCommand.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonSaveCommand, "store command")
        '
        'ButtonCommandDelete
        '
        Me.ButtonCommandDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCommandDelete.Location = New System.Drawing.Point(424, 56)
        Me.ButtonCommandDelete.Name = "ButtonCommandDelete"
        Me.ButtonCommandDelete.Size = New System.Drawing.Size(104, 24)
        Me.ButtonCommandDelete.TabIndex = 2
        Me.ButtonCommandDelete.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.ButtonCommandDelete, "delete selected command")
        '
        'ButtonNew
        '
        Me.ButtonNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonNew.Location = New System.Drawing.Point(424, 24)
        Me.ButtonNew.Name = "ButtonNew"
        Me.ButtonNew.Size = New System.Drawing.Size(104, 24)
        Me.ButtonNew.TabIndex = 1
        Me.ButtonNew.Text = "&New"
        Me.ToolTip1.SetToolTip(Me.ButtonNew, "create a new command")
        '
        'CommandList
        '
        Me.CommandList.Location = New System.Drawing.Point(8, 16)
        Me.CommandList.Name = "CommandList"
        Me.CommandList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandList.Size = New System.Drawing.Size(392, 160)
        Me.CommandList.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.CommandList, "command list")
        '
        'ButtonSecurity
        '
        Me.ButtonSecurity.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSecurity.Location = New System.Drawing.Point(478, 15)
        Me.ButtonSecurity.Name = "ButtonSecurity"
        Me.ButtonSecurity.Size = New System.Drawing.Size(96, 24)
        Me.ButtonSecurity.TabIndex = 15
        Me.ButtonSecurity.Text = "&Passwords"
        Me.ToolTip1.SetToolTip(Me.ButtonSecurity, "click here to set and edit passwords")
        '
        'CheckBoxAudio
        '
        Me.CheckBoxAudio.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxAudio.Location = New System.Drawing.Point(456, 72)
        Me.CheckBoxAudio.Name = "CheckBoxAudio"
        Me.CheckBoxAudio.Size = New System.Drawing.Size(112, 20)
        Me.CheckBoxAudio.TabIndex = 17
        Me.CheckBoxAudio.Text = "&Audio feedback"
        Me.ToolTip1.SetToolTip(Me.CheckBoxAudio, "check this to hear a click on every web server access")
        '
        'CheckBoxOrigin
        '
        Me.CheckBoxOrigin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxOrigin.Location = New System.Drawing.Point(456, 46)
        Me.CheckBoxOrigin.Name = "CheckBoxOrigin"
        Me.CheckBoxOrigin.Size = New System.Drawing.Size(126, 20)
        Me.CheckBoxOrigin.TabIndex = 16
        Me.CheckBoxOrigin.Text = "Show &request country"
        Me.ToolTip1.SetToolTip(Me.CheckBoxOrigin, "check this to see the caller country on the server page")
        '
        'CheckBoxLogfile
        '
        Me.CheckBoxLogfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxLogfile.Location = New System.Drawing.Point(24, 120)
        Me.CheckBoxLogfile.Name = "CheckBoxLogfile"
        Me.CheckBoxLogfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBoxLogfile.Size = New System.Drawing.Size(64, 16)
        Me.CheckBoxLogfile.TabIndex = 12
        Me.CheckBoxLogfile.Text = "&Logfile"
        Me.CheckBoxLogfile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.CheckBoxLogfile, "check this to activate access logging")
        '
        'ButtonLogFile
        '
        Me.ButtonLogFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonLogFile.Location = New System.Drawing.Point(416, 120)
        Me.ButtonLogFile.Name = "ButtonLogFile"
        Me.ButtonLogFile.Size = New System.Drawing.Size(24, 20)
        Me.ButtonLogFile.TabIndex = 14
        Me.ButtonLogFile.Text = "..."
        Me.ToolTip1.SetToolTip(Me.ButtonLogFile, "set log file directory")
        '
        'TextBoxLogFile
        '
        Me.TextBoxLogFile.Location = New System.Drawing.Point(96, 120)
        Me.TextBoxLogFile.Name = "TextBoxLogFile"
        Me.TextBoxLogFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxLogFile.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxLogFile.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.TextBoxLogFile, "web server log file")
        '
        'CheckBoxServer
        '
        Me.CheckBoxServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxServer.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxServer.Name = "CheckBoxServer"
        Me.CheckBoxServer.Size = New System.Drawing.Size(96, 24)
        Me.CheckBoxServer.TabIndex = 0
        Me.CheckBoxServer.Text = "&Web Server"
        Me.ToolTip1.SetToolTip(Me.CheckBoxServer, "check this to start the server")
        '
        'ButtonAutohost
        '
        Me.ButtonAutohost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonAutohost.Location = New System.Drawing.Point(272, 46)
        Me.ButtonAutohost.Name = "ButtonAutohost"
        Me.ButtonAutohost.Size = New System.Drawing.Size(56, 20)
        Me.ButtonAutohost.TabIndex = 3
        Me.ButtonAutohost.Text = "Auto&host"
        Me.ToolTip1.SetToolTip(Me.ButtonAutohost, "request your IP number as seen by the RenreNex server")
        '
        'ButtonLicense
        '
        Me.ButtonLicense.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonLicense, "web.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonLicense, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonLicense.Location = New System.Drawing.Point(8, 440)
        Me.ButtonLicense.Name = "ButtonLicense"
        Me.HelpProvider1.SetShowHelp(Me.ButtonLicense, True)
        Me.ButtonLicense.Size = New System.Drawing.Size(144, 24)
        Me.ButtonLicense.TabIndex = 3
        Me.ButtonLicense.Text = "&User and License"
        Me.ToolTip1.SetToolTip(Me.ButtonLicense, "Enter User and License Information")
        '
        'TextBoxHost
        '
        Me.TextBoxHost.Location = New System.Drawing.Point(96, 46)
        Me.TextBoxHost.Name = "TextBoxHost"
        Me.TextBoxHost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxHost.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxHost.TabIndex = 2
        Me.TextBoxHost.Text = "localhost"
        Me.ToolTip1.SetToolTip(Me.TextBoxHost, "Enter your host name or ip here")
        '
        'TextBoxDir
        '
        Me.TextBoxDir.Location = New System.Drawing.Point(96, 96)
        Me.TextBoxDir.Name = "TextBoxDir"
        Me.TextBoxDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxDir.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxDir.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.TextBoxDir, "Your Server Files directory")
        '
        'textport
        '
        Me.textport.Location = New System.Drawing.Point(96, 72)
        Me.textport.Name = "textport"
        Me.textport.Size = New System.Drawing.Size(48, 20)
        Me.textport.TabIndex = 6
        Me.textport.Text = "8080"
        Me.ToolTip1.SetToolTip(Me.textport, "Enter the port number here")
        '
        'CheckBoxPublicScreen
        '
        Me.CheckBoxPublicScreen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxPublicScreen, "web.html")
        Me.CheckBoxPublicScreen.Location = New System.Drawing.Point(456, 120)
        Me.CheckBoxPublicScreen.Name = "CheckBoxPublicScreen"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxPublicScreen, True)
        Me.CheckBoxPublicScreen.Size = New System.Drawing.Size(120, 20)
        Me.CheckBoxPublicScreen.TabIndex = 19
        Me.CheckBoxPublicScreen.Text = "Screen Capture"
        Me.ToolTip1.SetToolTip(Me.CheckBoxPublicScreen, "check this to enable screen capture (/screen.jpg)")
        '
        'ButtonSaveServer
        '
        Me.ButtonSaveServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSaveServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSaveServer, "web.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSaveServer, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSaveServer.Location = New System.Drawing.Point(472, 440)
        Me.ButtonSaveServer.Name = "ButtonSaveServer"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSaveServer, True)
        Me.ButtonSaveServer.Size = New System.Drawing.Size(104, 24)
        Me.ButtonSaveServer.TabIndex = 5
        Me.ButtonSaveServer.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonSaveServer, "Save common settings (no camera configuration)")
        '
        'CheckBoxRunOnStartUp
        '
        Me.CheckBoxRunOnStartUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxRunOnStartUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxRunOnStartUp, "options.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxRunOnStartUp, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxRunOnStartUp.Location = New System.Drawing.Point(9, 19)
        Me.CheckBoxRunOnStartUp.Name = "CheckBoxRunOnStartUp"
        Me.CheckBoxRunOnStartUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxRunOnStartUp, True)
        Me.CheckBoxRunOnStartUp.Size = New System.Drawing.Size(105, 17)
        Me.CheckBoxRunOnStartUp.TabIndex = 0
        Me.CheckBoxRunOnStartUp.Text = "Autostart"
        Me.ToolTip1.SetToolTip(Me.CheckBoxRunOnStartUp, "Check this to start RenreNex after logging in")
        '
        'LabelVserverRunning
        '
        Me.LabelVserverRunning.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelVserverRunning.Location = New System.Drawing.Point(120, 12)
        Me.LabelVserverRunning.Name = "LabelVserverRunning"
        Me.LabelVserverRunning.Size = New System.Drawing.Size(40, 24)
        Me.LabelVserverRunning.TabIndex = 2
        Me.LabelVserverRunning.Text = "WMV"
        Me.LabelVserverRunning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.LabelVserverRunning, "click here to start/stop video server")
        '
        'Labelptzrunning
        '
        Me.Labelptzrunning.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Labelptzrunning.Location = New System.Drawing.Point(64, 12)
        Me.Labelptzrunning.Name = "Labelptzrunning"
        Me.Labelptzrunning.Size = New System.Drawing.Size(40, 24)
        Me.Labelptzrunning.TabIndex = 1
        Me.Labelptzrunning.Text = "PTZ"
        Me.Labelptzrunning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Labelptzrunning, "click here to start/stop ptz device")
        '
        'LrenreNexrunning
        '
        Me.LrenreNexrunning.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LrenreNexrunning.Location = New System.Drawing.Point(8, 12)
        Me.LrenreNexrunning.Name = "LrenreNexrunning"
        Me.LrenreNexrunning.Size = New System.Drawing.Size(40, 24)
        Me.LrenreNexrunning.TabIndex = 0
        Me.LrenreNexrunning.Text = "Cam"
        Me.LrenreNexrunning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.LrenreNexrunning, "Click here to start/stop capture device")
        '
        'PictureBoxPreview
        '
        Me.PictureBoxPreview.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxPreview.Location = New System.Drawing.Point(32, 24)
        Me.PictureBoxPreview.Name = "PictureBoxPreview"
        Me.PictureBoxPreview.Size = New System.Drawing.Size(107, 80)
        Me.PictureBoxPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxPreview.TabIndex = 16
        Me.PictureBoxPreview.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBoxPreview, "Camera Preview")
        '
        'CheckBoxStartMinimized
        '
        Me.CheckBoxStartMinimized.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxStartMinimized.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxStartMinimized, "options.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxStartMinimized, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxStartMinimized.Location = New System.Drawing.Point(159, 19)
        Me.CheckBoxStartMinimized.Name = "CheckBoxStartMinimized"
        Me.CheckBoxStartMinimized.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxStartMinimized, True)
        Me.CheckBoxStartMinimized.Size = New System.Drawing.Size(105, 17)
        Me.CheckBoxStartMinimized.TabIndex = 1
        Me.CheckBoxStartMinimized.Text = "Start Minimized"
        Me.ToolTip1.SetToolTip(Me.CheckBoxStartMinimized, "Check this to start RenreNex minimized")
        '
        'CheckBoxTray
        '
        Me.CheckBoxTray.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxTray.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxTray, "options.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxTray, System.Windows.Forms.HelpNavigator.Topic)
        Me.CheckBoxTray.Location = New System.Drawing.Point(309, 19)
        Me.CheckBoxTray.Name = "CheckBoxTray"
        Me.CheckBoxTray.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxTray, True)
        Me.CheckBoxTray.Size = New System.Drawing.Size(105, 17)
        Me.CheckBoxTray.TabIndex = 2
        Me.CheckBoxTray.Text = "Minimize to tra&y"
        Me.ToolTip1.SetToolTip(Me.CheckBoxTray, "Check this add RenreNex to the tray and remove it from the task bar when minimized")
        '
        'CheckBoxAutoUpdateListed
        '
        Me.CheckBoxAutoUpdateListed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxAutoUpdateListed.Location = New System.Drawing.Point(424, 17)
        Me.CheckBoxAutoUpdateListed.Name = "CheckBoxAutoUpdateListed"
        Me.CheckBoxAutoUpdateListed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBoxAutoUpdateListed.Size = New System.Drawing.Size(136, 16)
        Me.CheckBoxAutoUpdateListed.TabIndex = 3
        Me.CheckBoxAutoUpdateListed.Text = "Listed Auto&Update"
        Me.ToolTip1.SetToolTip(Me.CheckBoxAutoUpdateListed, "When listed, update device changes")
        '
        'textportexternal
        '
        Me.HelpProvider1.SetHelpKeyword(Me.textportexternal, "")
        Me.HelpProvider1.SetHelpString(Me.textportexternal, "In case you use portforwarding on your firewall and that port number differs from the port used by the RenreNex web server, enter the external port here")
        Me.textportexternal.Location = New System.Drawing.Point(272, 72)
        Me.textportexternal.Name = "textportexternal"
        Me.HelpProvider1.SetShowHelp(Me.textportexternal, True)
        Me.textportexternal.Size = New System.Drawing.Size(48, 20)
        Me.textportexternal.TabIndex = 8
        Me.textportexternal.Text = "8080"
        Me.ToolTip1.SetToolTip(Me.textportexternal, "Enter the port number here")
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(424, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 24)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.Button1, "delete selected command")
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(424, 24)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(104, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "&New"
        Me.ToolTip1.SetToolTip(Me.Button2, "create a new command")
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(8, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBox1.Size = New System.Drawing.Size(392, 160)
        Me.ListBox1.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ListBox1, "command list")
        '
        'ButtonSaveProxy
        '
        Me.ButtonSaveProxy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSaveProxy, "proxy.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSaveProxy, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSaveProxy.Location = New System.Drawing.Point(472, 440)
        Me.ButtonSaveProxy.Name = "ButtonSaveProxy"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSaveProxy, True)
        Me.ButtonSaveProxy.Size = New System.Drawing.Size(104, 24)
        Me.ButtonSaveProxy.TabIndex = 3
        Me.ButtonSaveProxy.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonSaveProxy, "Save common settings (no camera configuration)")
        '
        'LinkLabelConfigDir
        '
        Me.LinkLabelConfigDir.AutoSize = True
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelConfigDir, "web.html")
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelConfigDir, System.Windows.Forms.HelpNavigator.Topic)
        Me.LinkLabelConfigDir.Location = New System.Drawing.Point(8, 402)
        Me.LinkLabelConfigDir.Name = "LinkLabelConfigDir"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelConfigDir, True)
        Me.LinkLabelConfigDir.Size = New System.Drawing.Size(101, 13)
        Me.LinkLabelConfigDir.TabIndex = 9
        Me.LinkLabelConfigDir.TabStop = True
        Me.LinkLabelConfigDir.Text = "Configuration Folder"
        Me.ToolTip1.SetToolTip(Me.LinkLabelConfigDir, "Click here to open the Configuration Directory")
        '
        'LinkLabelProgramDir
        '
        Me.LinkLabelProgramDir.AutoSize = True
        Me.HelpProvider1.SetHelpKeyword(Me.LinkLabelProgramDir, "web.html")
        Me.HelpProvider1.SetHelpNavigator(Me.LinkLabelProgramDir, System.Windows.Forms.HelpNavigator.Topic)
        Me.LinkLabelProgramDir.Location = New System.Drawing.Point(8, 384)
        Me.LinkLabelProgramDir.Name = "LinkLabelProgramDir"
        Me.HelpProvider1.SetShowHelp(Me.LinkLabelProgramDir, True)
        Me.LinkLabelProgramDir.Size = New System.Drawing.Size(78, 13)
        Me.LinkLabelProgramDir.TabIndex = 8
        Me.LinkLabelProgramDir.TabStop = True
        Me.LinkLabelProgramDir.Text = "Program Folder"
        Me.ToolTip1.SetToolTip(Me.LinkLabelProgramDir, "Click here to open the Program Directory")
        '
        'ButtonSaveMain
        '
        Me.ButtonSaveMain.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSaveMain, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSaveMain, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSaveMain.Location = New System.Drawing.Point(472, 440)
        Me.ButtonSaveMain.Name = "ButtonSaveMain"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSaveMain, True)
        Me.ButtonSaveMain.Size = New System.Drawing.Size(104, 24)
        Me.ButtonSaveMain.TabIndex = 4
        Me.ButtonSaveMain.Text = "&Save Configuration"
        Me.ToolTip1.SetToolTip(Me.ButtonSaveMain, "Save common settings (no camera configuration)")
        '
        'ButtonSaveMessages
        '
        Me.ButtonSaveMessages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSaveMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonSaveMessages, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonSaveMessages, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonSaveMessages.Location = New System.Drawing.Point(448, 6)
        Me.ButtonSaveMessages.Name = "ButtonSaveMessages"
        Me.HelpProvider1.SetShowHelp(Me.ButtonSaveMessages, True)
        Me.ButtonSaveMessages.Size = New System.Drawing.Size(96, 19)
        Me.ButtonSaveMessages.TabIndex = 4
        Me.ButtonSaveMessages.Text = "Save &Messages"
        Me.ToolTip1.SetToolTip(Me.ButtonSaveMessages, "Click here to save the Messages && Events to a text file")
        '
        'CheckBoxDebug
        '
        Me.CheckBoxDebug.AutoSize = True
        Me.CheckBoxDebug.Location = New System.Drawing.Point(459, 19)
        Me.CheckBoxDebug.Name = "CheckBoxDebug"
        Me.CheckBoxDebug.Size = New System.Drawing.Size(105, 17)
        Me.CheckBoxDebug.TabIndex = 3
        Me.CheckBoxDebug.Text = "Write Debug File"
        Me.ToolTip1.SetToolTip(Me.CheckBoxDebug, "Check this to write debug information to a text file")
        '
        'PictureBoxPHP
        '
        Me.PictureBoxPHP.Location = New System.Drawing.Point(260, 431)
        Me.PictureBoxPHP.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBoxPHP.Name = "PictureBoxPHP"
        Me.PictureBoxPHP.Size = New System.Drawing.Size(60, 33)
        Me.PictureBoxPHP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxPHP.TabIndex = 10
        Me.PictureBoxPHP.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBoxPHP, "if the PHP logo is shown here, PHP support is enabled")
        '
        'CountryLookupControl1
        '
        Me.HelpProvider1.SetHelpKeyword(Me.CountryLookupControl1, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.CountryLookupControl1, System.Windows.Forms.HelpNavigator.Topic)
        Me.CountryLookupControl1.Location = New System.Drawing.Point(0, 432)
        Me.CountryLookupControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.CountryLookupControl1.Name = "CountryLookupControl1"
        Me.CountryLookupControl1.setIpAddress = ""
        Me.HelpProvider1.SetShowHelp(Me.CountryLookupControl1, True)
        Me.CountryLookupControl1.Size = New System.Drawing.Size(452, 38)
        Me.CountryLookupControl1.TabIndex = 2
        Me.CountryLookupControl1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CountryLookupControl1, "Shows your viewers country information")
        Me.CountryLookupControl1.UseCompatibleTextRendering = True
        '
        'ListBoxProxies
        '
        Me.ListBoxProxies.Location = New System.Drawing.Point(8, 16)
        Me.ListBoxProxies.Name = "ListBoxProxies"
        Me.ListBoxProxies.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxProxies.Size = New System.Drawing.Size(392, 160)
        Me.ListBoxProxies.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ListBoxProxies, "Proxy List")
        '
        'ButtonProxyNew
        '
        Me.ButtonProxyNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonProxyNew.Location = New System.Drawing.Point(424, 24)
        Me.ButtonProxyNew.Name = "ButtonProxyNew"
        Me.ButtonProxyNew.Size = New System.Drawing.Size(104, 24)
        Me.ButtonProxyNew.TabIndex = 1
        Me.ButtonProxyNew.Text = "&New"
        Me.ToolTip1.SetToolTip(Me.ButtonProxyNew, "create a new proxy entry")
        '
        'ButtonProxyDelete
        '
        Me.ButtonProxyDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonProxyDelete.Location = New System.Drawing.Point(424, 56)
        Me.ButtonProxyDelete.Name = "ButtonProxyDelete"
        Me.ButtonProxyDelete.Size = New System.Drawing.Size(104, 24)
        Me.ButtonProxyDelete.TabIndex = 2
        Me.ButtonProxyDelete.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.ButtonProxyDelete, "delete selected proxy entry")
        '
        'TextBoxProxyAddress
        '
        Me.TextBoxProxyAddress.Location = New System.Drawing.Point(112, 42)
        Me.TextBoxProxyAddress.Name = "TextBoxProxyAddress"
        Me.TextBoxProxyAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxProxyAddress.Size = New System.Drawing.Size(336, 20)
        Me.TextBoxProxyAddress.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TextBoxProxyAddress, "Address as seen on web server without leading /")
        '
        'TextBoxProxyName
        '
        Me.TextBoxProxyName.Location = New System.Drawing.Point(112, 16)
        Me.TextBoxProxyName.Name = "TextBoxProxyName"
        Me.TextBoxProxyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxProxyName.Size = New System.Drawing.Size(336, 20)
        Me.TextBoxProxyName.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TextBoxProxyName, "Name of proxy entry in list above")
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label15.Size = New System.Drawing.Size(96, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "&Name"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Label15, "Command name")
        '
        'TextBoxProxyURL
        '
        Me.TextBoxProxyURL.Location = New System.Drawing.Point(112, 68)
        Me.TextBoxProxyURL.Name = "TextBoxProxyURL"
        Me.TextBoxProxyURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxProxyURL.Size = New System.Drawing.Size(336, 20)
        Me.TextBoxProxyURL.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.TextBoxProxyURL, "URL to call")
        '
        'ButtonProxySave
        '
        Me.ButtonProxySave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonProxySave.Location = New System.Drawing.Point(456, 98)
        Me.ButtonProxySave.Name = "ButtonProxySave"
        Me.ButtonProxySave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtonProxySave.Size = New System.Drawing.Size(104, 24)
        Me.ButtonProxySave.TabIndex = 12
        Me.ButtonProxySave.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.ButtonProxySave, "store proxy entry")
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(456, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(40, 20)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Nr."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label10, "Command name")
        '
        'ButtonProxyTest
        '
        Me.ButtonProxyTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonProxyTest.Location = New System.Drawing.Point(456, 68)
        Me.ButtonProxyTest.Name = "ButtonProxyTest"
        Me.ButtonProxyTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtonProxyTest.Size = New System.Drawing.Size(104, 24)
        Me.ButtonProxyTest.TabIndex = 8
        Me.ButtonProxyTest.Text = "&Test"
        Me.ToolTip1.SetToolTip(Me.ButtonProxyTest, "test proxy URL")
        '
        'TextBoxParameter
        '
        Me.TextBoxParameter.Location = New System.Drawing.Point(112, 94)
        Me.TextBoxParameter.Name = "TextBoxParameter"
        Me.TextBoxParameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxParameter.Size = New System.Drawing.Size(336, 20)
        Me.TextBoxParameter.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.TextBoxParameter, "fixed parameters for the command above")
        '
        'CheckBoxAutohost
        '
        Me.CheckBoxAutohost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxAutohost.Location = New System.Drawing.Point(334, 44)
        Me.CheckBoxAutohost.Name = "CheckBoxAutohost"
        Me.CheckBoxAutohost.Size = New System.Drawing.Size(82, 24)
        Me.CheckBoxAutohost.TabIndex = 4
        Me.CheckBoxAutohost.Text = "&On Startup"
        Me.ToolTip1.SetToolTip(Me.CheckBoxAutohost, "Autohost on WebServer Start")
        '
        'CheckBoxChat
        '
        Me.CheckBoxChat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxChat.Location = New System.Drawing.Point(456, 96)
        Me.CheckBoxChat.Name = "CheckBoxChat"
        Me.CheckBoxChat.Size = New System.Drawing.Size(120, 20)
        Me.CheckBoxChat.TabIndex = 18
        Me.CheckBoxChat.Text = "Chat enabled"
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.DevicesPage)
        Me.TabControl.Controls.Add(Me.ServerPage)
        Me.TabControl.Controls.Add(Me.Commands)
        Me.TabControl.Controls.Add(Me.Proxy)
        Me.HelpProvider1.SetHelpKeyword(Me.TabControl, "program.html")
        Me.HelpProvider1.SetHelpNavigator(Me.TabControl, System.Windows.Forms.HelpNavigator.Topic)
        Me.TabControl.HotTrack = True
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.HelpProvider1.SetShowHelp(Me.TabControl, True)
        Me.TabControl.Size = New System.Drawing.Size(598, 500)
        Me.TabControl.TabIndex = 0
        '
        'DevicesPage
        '
        Me.DevicesPage.BackColor = System.Drawing.SystemColors.Window
        Me.DevicesPage.Controls.Add(Me.ButtonSaveMain)
        Me.DevicesPage.Controls.Add(Me.CountryLookupControl1)
        Me.DevicesPage.Controls.Add(Me.GroupBoxDevices)
        Me.DevicesPage.Controls.Add(Me.GroupBoxServerMsg)
        Me.HelpProvider1.SetHelpKeyword(Me.DevicesPage, "devices.html")
        Me.HelpProvider1.SetHelpNavigator(Me.DevicesPage, System.Windows.Forms.HelpNavigator.Topic)
        Me.DevicesPage.Location = New System.Drawing.Point(4, 22)
        Me.DevicesPage.Name = "DevicesPage"
        Me.DevicesPage.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpProvider1.SetShowHelp(Me.DevicesPage, True)
        Me.DevicesPage.Size = New System.Drawing.Size(590, 474)
        Me.DevicesPage.TabIndex = 2
        Me.DevicesPage.Text = "Main"
        Me.DevicesPage.ToolTipText = "Settings Webserver and URLs"
        '
        'GroupBoxDevices
        '
        Me.GroupBoxDevices.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxDevices.Controls.Add(Me.GroupBoxListViewDevices)
        Me.GroupBoxDevices.Controls.Add(Me.ButtonRemoveCam)
        Me.GroupBoxDevices.Controls.Add(Me.ButtonAddCam)
        Me.GroupBoxDevices.Controls.Add(Me.GroupBoxFvcxStatus)
        Me.GroupBoxDevices.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxDevices, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxDevices, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxDevices.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxDevices.Name = "GroupBoxDevices"
        Me.GroupBoxDevices.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBoxDevices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxDevices, True)
        Me.GroupBoxDevices.Size = New System.Drawing.Size(584, 224)
        Me.GroupBoxDevices.TabIndex = 0
        Me.GroupBoxDevices.TabStop = False
        Me.GroupBoxDevices.Text = "Devices"
        '
        'GroupBoxListViewDevices
        '
        Me.GroupBoxListViewDevices.Controls.Add(Me.ListViewDevices)
        Me.GroupBoxListViewDevices.Location = New System.Drawing.Point(8, 16)
        Me.GroupBoxListViewDevices.Name = "GroupBoxListViewDevices"
        Me.GroupBoxListViewDevices.Size = New System.Drawing.Size(390, 171)
        Me.GroupBoxListViewDevices.TabIndex = 0
        Me.GroupBoxListViewDevices.TabStop = False
        '
        'ButtonRemoveCam
        '
        Me.ButtonRemoveCam.Enabled = False
        Me.ButtonRemoveCam.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonRemoveCam, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonRemoveCam, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonRemoveCam.Location = New System.Drawing.Point(96, 192)
        Me.ButtonRemoveCam.Name = "ButtonRemoveCam"
        Me.HelpProvider1.SetShowHelp(Me.ButtonRemoveCam, True)
        Me.ButtonRemoveCam.Size = New System.Drawing.Size(96, 24)
        Me.ButtonRemoveCam.TabIndex = 3
        Me.ButtonRemoveCam.Text = "&Remove Cam"
        '
        'ButtonAddCam
        '
        Me.ButtonAddCam.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonAddCam, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonAddCam, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonAddCam.Location = New System.Drawing.Point(8, 192)
        Me.ButtonAddCam.Name = "ButtonAddCam"
        Me.HelpProvider1.SetShowHelp(Me.ButtonAddCam, True)
        Me.ButtonAddCam.Size = New System.Drawing.Size(80, 24)
        Me.ButtonAddCam.TabIndex = 2
        Me.ButtonAddCam.Text = "&Add Cam"
        '
        'GroupBoxFvcxStatus
        '
        Me.GroupBoxFvcxStatus.Controls.Add(Me.GroupBoxCamControls)
        Me.GroupBoxFvcxStatus.Controls.Add(Me.ButtonDevice)
        Me.GroupBoxFvcxStatus.Controls.Add(Me.PictureBoxPreview)
        Me.GroupBoxFvcxStatus.Enabled = False
        Me.GroupBoxFvcxStatus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxFvcxStatus, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxFvcxStatus, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxFvcxStatus.Location = New System.Drawing.Point(400, 16)
        Me.GroupBoxFvcxStatus.Name = "GroupBoxFvcxStatus"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxFvcxStatus, True)
        Me.GroupBoxFvcxStatus.Size = New System.Drawing.Size(176, 200)
        Me.GroupBoxFvcxStatus.TabIndex = 1
        Me.GroupBoxFvcxStatus.TabStop = False
        Me.GroupBoxFvcxStatus.Text = "&Cam Status"
        '
        'GroupBoxCamControls
        '
        Me.GroupBoxCamControls.Controls.Add(Me.LabelVserverRunning)
        Me.GroupBoxCamControls.Controls.Add(Me.Labelptzrunning)
        Me.GroupBoxCamControls.Controls.Add(Me.LrenreNexrunning)
        Me.GroupBoxCamControls.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupBoxCamControls.Enabled = False
        Me.GroupBoxCamControls.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxCamControls, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxCamControls, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxCamControls.Location = New System.Drawing.Point(4, 112)
        Me.GroupBoxCamControls.Name = "GroupBoxCamControls"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxCamControls, True)
        Me.GroupBoxCamControls.Size = New System.Drawing.Size(168, 48)
        Me.GroupBoxCamControls.TabIndex = 0
        Me.GroupBoxCamControls.TabStop = False
        Me.GroupBoxCamControls.Text = "Controls"
        '
        'ButtonDevice
        '
        Me.ButtonDevice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonDevice, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonDevice, System.Windows.Forms.HelpNavigator.Topic)
        Me.ButtonDevice.Location = New System.Drawing.Point(40, 170)
        Me.ButtonDevice.Name = "ButtonDevice"
        Me.HelpProvider1.SetShowHelp(Me.ButtonDevice, True)
        Me.ButtonDevice.Size = New System.Drawing.Size(104, 24)
        Me.ButtonDevice.TabIndex = 1
        Me.ButtonDevice.Text = "&Config"
        '
        'GroupBoxServerMsg
        '
        Me.GroupBoxServerMsg.Controls.Add(Me.ButtonSaveMessages)
        Me.GroupBoxServerMsg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxServerMsg, "main.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxServerMsg, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxServerMsg.Location = New System.Drawing.Point(0, 224)
        Me.GroupBoxServerMsg.Name = "GroupBoxServerMsg"
        Me.GroupBoxServerMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxServerMsg, True)
        Me.GroupBoxServerMsg.Size = New System.Drawing.Size(584, 208)
        Me.GroupBoxServerMsg.TabIndex = 1
        Me.GroupBoxServerMsg.TabStop = False
        Me.GroupBoxServerMsg.Text = "Server Messages && Events"
        '
        'ServerPage
        '
        Me.ServerPage.BackColor = System.Drawing.SystemColors.Window
        Me.ServerPage.Controls.Add(Me.PictureBoxPHP)
        Me.ServerPage.Controls.Add(Me.LinkLabelConfigDir)
        Me.ServerPage.Controls.Add(Me.LinkLabelProgramDir)
        Me.ServerPage.Controls.Add(Me.GroupBoxStartupOptions)
        Me.ServerPage.Controls.Add(Me.ButtonSaveServer)
        Me.ServerPage.Controls.Add(Me.Labellicense)
        Me.ServerPage.Controls.Add(Me.GroupBoxWebServer)
        Me.ServerPage.Controls.Add(Me.GroupBoxRenreNex)
        Me.ServerPage.Controls.Add(Me.ButtonLicense)
        Me.HelpProvider1.SetHelpKeyword(Me.ServerPage, "web.html")
        Me.HelpProvider1.SetHelpNavigator(Me.ServerPage, System.Windows.Forms.HelpNavigator.Topic)
        Me.ServerPage.Location = New System.Drawing.Point(4, 22)
        Me.ServerPage.Name = "ServerPage"
        Me.HelpProvider1.SetShowHelp(Me.ServerPage, True)
        Me.ServerPage.Size = New System.Drawing.Size(590, 474)
        Me.ServerPage.TabIndex = 1
        Me.ServerPage.Text = "Web"
        '
        'GroupBoxStartupOptions
        '
        Me.GroupBoxStartupOptions.Controls.Add(Me.CheckBoxDebug)
        Me.GroupBoxStartupOptions.Controls.Add(Me.CheckBoxStartMinimized)
        Me.GroupBoxStartupOptions.Controls.Add(Me.CheckBoxRunOnStartUp)
        Me.GroupBoxStartupOptions.Controls.Add(Me.CheckBoxTray)
        Me.GroupBoxStartupOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxStartupOptions, "web.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxStartupOptions, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxStartupOptions.Location = New System.Drawing.Point(0, 317)
        Me.GroupBoxStartupOptions.Name = "GroupBoxStartupOptions"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxStartupOptions, True)
        Me.GroupBoxStartupOptions.Size = New System.Drawing.Size(584, 47)
        Me.GroupBoxStartupOptions.TabIndex = 2
        Me.GroupBoxStartupOptions.TabStop = False
        Me.GroupBoxStartupOptions.Text = "Options"
        '
        'Labellicense
        '
        Me.Labellicense.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Labellicense.Location = New System.Drawing.Point(351, 384)
        Me.Labellicense.Name = "Labellicense"
        Me.Labellicense.Size = New System.Drawing.Size(225, 48)
        Me.Labellicense.TabIndex = 4
        Me.Labellicense.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxWebServer
        '
        Me.GroupBoxWebServer.Controls.Add(Me.CheckBoxAutohost)
        Me.GroupBoxWebServer.Controls.Add(Me.Label3)
        Me.GroupBoxWebServer.Controls.Add(Me.textportexternal)
        Me.GroupBoxWebServer.Controls.Add(Me.PictureBoxChat)
        Me.GroupBoxWebServer.Controls.Add(Me.PictureBoxKeys)
        Me.GroupBoxWebServer.Controls.Add(Me.ButtonSecurity)
        Me.GroupBoxWebServer.Controls.Add(Me.CheckBoxOrigin)
        Me.GroupBoxWebServer.Controls.Add(Me.CheckBoxChat)
        Me.GroupBoxWebServer.Controls.Add(Me.CheckBoxLogfile)
        Me.GroupBoxWebServer.Controls.Add(Me.ButtonLogFile)
        Me.GroupBoxWebServer.Controls.Add(Me.TextBoxLogFile)
        Me.GroupBoxWebServer.Controls.Add(Me.CheckBoxServer)
        Me.GroupBoxWebServer.Controls.Add(Me.ButtonDataDirBrowse)
        Me.GroupBoxWebServer.Controls.Add(Me.ButtonAutohost)
        Me.GroupBoxWebServer.Controls.Add(Me.Label14)
        Me.GroupBoxWebServer.Controls.Add(Me.TextBoxHost)
        Me.GroupBoxWebServer.Controls.Add(Me.TextBoxDir)
        Me.GroupBoxWebServer.Controls.Add(Me.Label17)
        Me.GroupBoxWebServer.Controls.Add(Me.Label2)
        Me.GroupBoxWebServer.Controls.Add(Me.textport)
        Me.GroupBoxWebServer.Controls.Add(Me.CheckBoxPublicScreen)
        Me.GroupBoxWebServer.Controls.Add(Me.CheckBoxAudio)
        Me.GroupBoxWebServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxWebServer, "web.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxWebServer, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxWebServer.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxWebServer.Name = "GroupBoxWebServer"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxWebServer, True)
        Me.GroupBoxWebServer.Size = New System.Drawing.Size(584, 152)
        Me.GroupBoxWebServer.TabIndex = 0
        Me.GroupBoxWebServer.TabStop = False
        Me.GroupBoxWebServer.Text = "Web Server "
        '
        'Label3
        '
        Me.HelpProvider1.SetHelpKeyword(Me.Label3, "")
        Me.HelpProvider1.SetHelpString(Me.Label3, "In case you use portforwarding on your firewall and that port number differs from the port used by the RenreNex web server, enter the external port here")
        Me.Label3.Location = New System.Drawing.Point(150, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.Label3, True)
        Me.Label3.Size = New System.Drawing.Size(114, 20)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "&External Server Port"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBoxChat
        '
        Me.PictureBoxChat.Image = CType(resources.GetObject("PictureBoxChat.Image"), System.Drawing.Image)
        Me.PictureBoxChat.Location = New System.Drawing.Point(554, 96)
        Me.PictureBoxChat.MyImage = CType(resources.GetObject("PictureBoxChat.MyImage"), System.Drawing.Image)
        Me.PictureBoxChat.Name = "PictureBoxChat"
        Me.PictureBoxChat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBoxChat.Size = New System.Drawing.Size(24, 24)
        Me.PictureBoxChat.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxChat.TabIndex = 18
        Me.PictureBoxChat.TabStop = False
        Me.PictureBoxChat.Visible = False
        '
        'PictureBoxKeys
        '
        Me.PictureBoxKeys.Image = CType(resources.GetObject("PictureBoxKeys.Image"), System.Drawing.Image)
        Me.PictureBoxKeys.Location = New System.Drawing.Point(448, 16)
        Me.PictureBoxKeys.MyImage = CType(resources.GetObject("PictureBoxKeys.MyImage"), System.Drawing.Image)
        Me.PictureBoxKeys.Name = "PictureBoxKeys"
        Me.PictureBoxKeys.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBoxKeys.Size = New System.Drawing.Size(24, 24)
        Me.PictureBoxKeys.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxKeys.TabIndex = 17
        Me.PictureBoxKeys.TabStop = False
        Me.PictureBoxKeys.Visible = False
        '
        'ButtonDataDirBrowse
        '
        Me.ButtonDataDirBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonDataDirBrowse.Location = New System.Drawing.Point(416, 96)
        Me.ButtonDataDirBrowse.Name = "ButtonDataDirBrowse"
        Me.ButtonDataDirBrowse.Size = New System.Drawing.Size(24, 20)
        Me.ButtonDataDirBrowse.TabIndex = 11
        Me.ButtonDataDirBrowse.Text = "..."
        '
        'Label14
        '
        Me.Label14.CausesValidation = False
        Me.Label14.Location = New System.Drawing.Point(24, 46)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(64, 20)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "H&ost name"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 96)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(70, 20)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Data &Dir"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(64, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "&Server Port"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxRenreNex
        '
        Me.GroupBoxRenreNex.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxRenreNex.Controls.Add(Me.CheckBoxAutoUpdateListed)
        Me.GroupBoxRenreNex.Controls.Add(Me.Label13)
        Me.GroupBoxRenreNex.Controls.Add(Me.TextBoxName)
        Me.GroupBoxRenreNex.Controls.Add(Me.ButtonDefaults)
        Me.GroupBoxRenreNex.Controls.Add(Me.ButtonTestCam)
        Me.GroupBoxRenreNex.Controls.Add(Me.ButtonTestPicture)
        Me.GroupBoxRenreNex.Controls.Add(Me.ButtonTestServer)
        Me.GroupBoxRenreNex.Controls.Add(Me.Label9)
        Me.GroupBoxRenreNex.Controls.Add(Me.tbCURL)
        Me.GroupBoxRenreNex.Controls.Add(Me.tbPURL)
        Me.GroupBoxRenreNex.Controls.Add(Me.Label1)
        Me.GroupBoxRenreNex.Controls.Add(Me.TextBoxText)
        Me.GroupBoxRenreNex.Controls.Add(Me.Label7)
        Me.GroupBoxRenreNex.Controls.Add(Me.tbURL)
        Me.GroupBoxRenreNex.Controls.Add(Me.Label4)
        Me.GroupBoxRenreNex.Controls.Add(Me.CheckBoxListed)
        Me.GroupBoxRenreNex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxRenreNex, "web.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxRenreNex, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxRenreNex.Location = New System.Drawing.Point(0, 160)
        Me.GroupBoxRenreNex.Name = "GroupBoxRenreNex"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxRenreNex, True)
        Me.GroupBoxRenreNex.Size = New System.Drawing.Size(584, 151)
        Me.GroupBoxRenreNex.TabIndex = 1
        Me.GroupBoxRenreNex.TabStop = False
        Me.GroupBoxRenreNex.Text = "My RenreNex on the internet"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(88, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(70, 20)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Cam &Name"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxName
        '
        Me.TextBoxName.Location = New System.Drawing.Point(168, 16)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxName.Size = New System.Drawing.Size(248, 20)
        Me.TextBoxName.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 68)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(70, 20)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Pic&ture URL"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "&Cam URL"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(70, 20)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Description"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(70, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Ser&ver URL"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Commands
        '
        Me.Commands.BackColor = System.Drawing.SystemColors.Window
        Me.Commands.Controls.Add(Me.ButtonSaveCommandPage)
        Me.Commands.Controls.Add(Me.GroupCommandEdit)
        Me.Commands.Controls.Add(Me.GroupCommandList)
        Me.Commands.Controls.Add(Me.LabelScriptWarning)
        Me.HelpProvider1.SetHelpKeyword(Me.Commands, "commands.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Commands, System.Windows.Forms.HelpNavigator.Topic)
        Me.Commands.Location = New System.Drawing.Point(4, 22)
        Me.Commands.Name = "Commands"
        Me.HelpProvider1.SetShowHelp(Me.Commands, True)
        Me.Commands.Size = New System.Drawing.Size(590, 474)
        Me.Commands.TabIndex = 4
        Me.Commands.Text = "Commands"
        '
        'GroupCommandEdit
        '
        Me.GroupCommandEdit.Controls.Add(Me.Label8)
        Me.GroupCommandEdit.Controls.Add(Me.TextBoxParameter)
        Me.GroupCommandEdit.Controls.Add(Me.rbCommandReturn)
        Me.GroupCommandEdit.Controls.Add(Me.rbCommandHtml)
        Me.GroupCommandEdit.Controls.Add(Me.rbCommandText)
        Me.GroupCommandEdit.Controls.Add(Me.ButtonCommandTest)
        Me.GroupCommandEdit.Controls.Add(Me.CommandNumber)
        Me.GroupCommandEdit.Controls.Add(Me.Label31)
        Me.GroupCommandEdit.Controls.Add(Me.ButtonSaveCommand)
        Me.GroupCommandEdit.Controls.Add(Me.Label11)
        Me.GroupCommandEdit.Controls.Add(Me.TextBoxCommand)
        Me.GroupCommandEdit.Controls.Add(Me.Label29)
        Me.GroupCommandEdit.Controls.Add(Me.Label30)
        Me.GroupCommandEdit.Controls.Add(Me.TextBoxCommandName)
        Me.GroupCommandEdit.Controls.Add(Me.TextBoxCommandAddress)
        Me.GroupCommandEdit.Enabled = False
        Me.GroupCommandEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupCommandEdit, "commands.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupCommandEdit, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupCommandEdit.Location = New System.Drawing.Point(0, 190)
        Me.GroupCommandEdit.Name = "GroupCommandEdit"
        Me.HelpProvider1.SetShowHelp(Me.GroupCommandEdit, True)
        Me.GroupCommandEdit.Size = New System.Drawing.Size(584, 157)
        Me.GroupCommandEdit.TabIndex = 1
        Me.GroupCommandEdit.TabStop = False
        Me.GroupCommandEdit.Text = "Edit Command"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 94)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label8.Size = New System.Drawing.Size(96, 20)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "&Parameter"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CommandNumber
        '
        Me.CommandNumber.Location = New System.Drawing.Point(504, 16)
        Me.CommandNumber.Name = "CommandNumber"
        Me.CommandNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandNumber.Size = New System.Drawing.Size(48, 20)
        Me.CommandNumber.TabIndex = 3
        Me.CommandNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 68)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label11.Size = New System.Drawing.Size(96, 20)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "&Command"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 42)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label30.Size = New System.Drawing.Size(96, 20)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "&Address"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupCommandList
        '
        Me.GroupCommandList.Controls.Add(Me.ButtonCommandDelete)
        Me.GroupCommandList.Controls.Add(Me.ButtonNew)
        Me.GroupCommandList.Controls.Add(Me.CommandList)
        Me.GroupCommandList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupCommandList, "commands.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupCommandList, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupCommandList.Location = New System.Drawing.Point(0, 0)
        Me.GroupCommandList.Name = "GroupCommandList"
        Me.HelpProvider1.SetShowHelp(Me.GroupCommandList, True)
        Me.GroupCommandList.Size = New System.Drawing.Size(584, 184)
        Me.GroupCommandList.TabIndex = 0
        Me.GroupCommandList.TabStop = False
        Me.GroupCommandList.Text = "External Commands"
        '
        'LabelScriptWarning
        '
        Me.HelpProvider1.SetHelpKeyword(Me.LabelScriptWarning, "commands.html")
        Me.HelpProvider1.SetHelpNavigator(Me.LabelScriptWarning, System.Windows.Forms.HelpNavigator.Topic)
        Me.LabelScriptWarning.Location = New System.Drawing.Point(16, 350)
        Me.LabelScriptWarning.Name = "LabelScriptWarning"
        Me.HelpProvider1.SetShowHelp(Me.LabelScriptWarning, True)
        Me.LabelScriptWarning.Size = New System.Drawing.Size(552, 98)
        Me.LabelScriptWarning.TabIndex = 3
        Me.LabelScriptWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Proxy
        '
        Me.Proxy.BackColor = System.Drawing.SystemColors.Window
        Me.Proxy.Controls.Add(Me.ButtonSaveProxy)
        Me.Proxy.Controls.Add(Me.GroupBoxProxyEdit)
        Me.Proxy.Controls.Add(Me.GroupBoxProxyList)
        Me.HelpProvider1.SetHelpKeyword(Me.Proxy, "proxy.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Proxy, System.Windows.Forms.HelpNavigator.Topic)
        Me.Proxy.Location = New System.Drawing.Point(4, 22)
        Me.Proxy.Name = "Proxy"
        Me.HelpProvider1.SetShowHelp(Me.Proxy, True)
        Me.Proxy.Size = New System.Drawing.Size(590, 474)
        Me.Proxy.TabIndex = 5
        Me.Proxy.Text = "Proxy"
        '
        'GroupBoxProxyEdit
        '
        Me.GroupBoxProxyEdit.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxProxyEdit.Controls.Add(Me.ButtonProxyTest)
        Me.GroupBoxProxyEdit.Controls.Add(Me.ProxyNumber)
        Me.GroupBoxProxyEdit.Controls.Add(Me.Label10)
        Me.GroupBoxProxyEdit.Controls.Add(Me.ButtonProxySave)
        Me.GroupBoxProxyEdit.Controls.Add(Me.Label12)
        Me.GroupBoxProxyEdit.Controls.Add(Me.TextBoxProxyURL)
        Me.GroupBoxProxyEdit.Controls.Add(Me.Label15)
        Me.GroupBoxProxyEdit.Controls.Add(Me.Label16)
        Me.GroupBoxProxyEdit.Controls.Add(Me.TextBoxProxyName)
        Me.GroupBoxProxyEdit.Controls.Add(Me.TextBoxProxyAddress)
        Me.GroupBoxProxyEdit.Enabled = False
        Me.GroupBoxProxyEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxProxyEdit, "proxy.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxProxyEdit, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxProxyEdit.Location = New System.Drawing.Point(0, 190)
        Me.GroupBoxProxyEdit.Name = "GroupBoxProxyEdit"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxProxyEdit, True)
        Me.GroupBoxProxyEdit.Size = New System.Drawing.Size(584, 136)
        Me.GroupBoxProxyEdit.TabIndex = 2
        Me.GroupBoxProxyEdit.TabStop = False
        Me.GroupBoxProxyEdit.Text = "Edit Proxy Entry"
        '
        'ProxyNumber
        '
        Me.ProxyNumber.Location = New System.Drawing.Point(504, 16)
        Me.ProxyNumber.Name = "ProxyNumber"
        Me.ProxyNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ProxyNumber.Size = New System.Drawing.Size(48, 20)
        Me.ProxyNumber.TabIndex = 3
        Me.ProxyNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 68)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label12.Size = New System.Drawing.Size(96, 20)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "&Remote URL"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 42)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label16.Size = New System.Drawing.Size(96, 20)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "&Address"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxProxyList
        '
        Me.GroupBoxProxyList.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBoxProxyList.Controls.Add(Me.ButtonProxyDelete)
        Me.GroupBoxProxyList.Controls.Add(Me.ButtonProxyNew)
        Me.GroupBoxProxyList.Controls.Add(Me.ListBoxProxies)
        Me.GroupBoxProxyList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBoxProxyList, "proxy.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBoxProxyList, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBoxProxyList.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxProxyList.Name = "GroupBoxProxyList"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxProxyList, True)
        Me.GroupBoxProxyList.Size = New System.Drawing.Size(584, 184)
        Me.GroupBoxProxyList.TabIndex = 1
        Me.GroupBoxProxyList.TabStop = False
        Me.GroupBoxProxyList.Text = "Proxy List"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 23)
        Me.Label6.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 0
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        '
        'TimerManager
        '
        Me.TimerManager.SynchronizingObject = Me
        '
        'TimerSelfCheck
        '
        Me.TimerSelfCheck.SynchronizingObject = Me
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "RenreNex.chm"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(590, 492)
        Me.Controls.Add(Me.TabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "RenreNex"
        CType(Me.PictureBoxPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPHP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.DevicesPage.ResumeLayout(False)
        Me.GroupBoxDevices.ResumeLayout(False)
        Me.GroupBoxListViewDevices.ResumeLayout(False)
        Me.GroupBoxFvcxStatus.ResumeLayout(False)
        Me.GroupBoxCamControls.ResumeLayout(False)
        Me.GroupBoxServerMsg.ResumeLayout(False)
        Me.ServerPage.ResumeLayout(False)
        Me.ServerPage.PerformLayout()
        Me.GroupBoxStartupOptions.ResumeLayout(False)
        Me.GroupBoxStartupOptions.PerformLayout()
        Me.GroupBoxWebServer.ResumeLayout(False)
        Me.GroupBoxWebServer.PerformLayout()
        CType(Me.PictureBoxChat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRenreNex.ResumeLayout(False)
        Me.GroupBoxRenreNex.PerformLayout()
        Me.Commands.ResumeLayout(False)
        Me.GroupCommandEdit.ResumeLayout(False)
        Me.GroupCommandEdit.PerformLayout()
        Me.GroupCommandList.ResumeLayout(False)
        Me.Proxy.ResumeLayout(False)
        Me.GroupBoxProxyEdit.ResumeLayout(False)
        Me.GroupBoxProxyEdit.PerformLayout()
        Me.GroupBoxProxyList.ResumeLayout(False)
        CType(Me.TimerManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimerSelfCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
