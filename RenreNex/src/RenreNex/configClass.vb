' Holds the application's settings as a serializable class and converts to and from the
' globals.configstruc structure. The constructor copies every structure field into the field of
' the same name, and save returns a new structure built from the class fields. The only field save
' does not pass through is configchangedutc, which it replaces with the current UTC time. The
' permanent flag exists only here and is carried in neither direction. Passwords and other text
' are copied exactly as they are, with no conversion in either direction.
Namespace RenreNex
    <Serializable()> Public Class configClass
        ''' <summary>
        ''' Not part of configstruc, so it is False after construction until a caller sets it.
        ''' </summary>
        Public permanent As Boolean 'save preference
        Public Projectinfo As String 'project info
        Public UserName As String 'user name
        Public Email As String 'user email
        Public GetUpdateInfo As Boolean 'Receive information about new versions with updates 
        Public GetRegistration As Boolean 'Send anonymous registration information
        Public MinimizeToTray As Boolean 'Minimize to system tray
        Public StartMinimized As Boolean 'Start minimized
        ''' <summary>
        ''' AutoStart, AutoHost and StartHidden keep their structure values unchanged in both
        ''' directions.
        ''' </summary>
        Public AutoStart As Boolean
        Public AutoHost As Boolean
        Public StartHidden As Boolean
        Public HostName As String
        Public Port As Integer 'server port
        Public ExternalPort As Integer 'server port open on firewall
        Public UseServer As Boolean
        Public ServerProtected As Boolean
        Public ServerPassword As String
        ''' <summary>
        ''' Each of these password fields is copied as plain text to and from the structure of the
        ''' same name, with no change.
        ''' </summary>
        Public CameraPassword As String
        Public ScreenPassword As String
        Public ReplayPassword As String
        Public PTZPassword As String
        Public AdminPassword As String
        Public DataDir As String
        Public AutoDoc As String
        Public AutoSSI As Boolean
        Public ThreadSleepTime As Integer
        Public LogFile As String
        Public LogFileActive As Boolean
        Public ShowOrigin As Boolean
        Public AudioFeedback As Boolean
        Public PublicScreen As Boolean
        Public ChatEnabled As Boolean
        Public ChatUser As String
        Public ChatLog As Boolean
        Public ChatWindowPosition As String
        Public ChatPos As String
        Public ChatPosSave As String
        Public ChatLoginSound As String
        Public ChatInboundSound As String
        Public SelfCheckInterval As Integer
        Public Listed As Boolean
        Public AutoUpdateListed As Boolean
        Public RenreNexURL As String
        Public WebCamPage As String
        Public WebCamPic As String
        Public WebCamText As String
        Public WebCamName As String
        ''' <summary>
        ''' Arrays are reference types, so this class and the structure it came from share the same
        ''' array; changing an element through one is visible through the other.
        ''' </summary>
        Public WebCamDevices() As String
        Public Commands() As String
        Public Debug As Boolean
        ''' <summary>
        ''' Holds the structure's timestamp after construction; save ignores this value and writes
        ''' the current UTC time instead.
        ''' </summary>
        Public configchangedutc As Date
        ''' <summary>
        ''' The assignment order here has no effect, because each field is set independently from
        ''' its structure counterpart.
        ''' </summary>
        Sub New(ByVal config As globals.configstruc)
            Me.Projectinfo = config.Projectinfo
            Me.UserName = config.UserName
            Me.Email = config.Email
            Me.GetUpdateInfo = config.GetUpdateInfo
            Me.GetRegistration = config.GetRegistration
            Me.MinimizeToTray = config.MinimizeToTray
            Me.StartMinimized = config.StartMinimized
            Me.StartHidden = config.StartHidden
            Me.AutoStart = config.AutoStart
            Me.AutoHost = config.AutoHost
            Me.HostName = config.HostName
            Me.Port = config.Port
            Me.ExternalPort = config.ExternalPort
            Me.UseServer = config.UseServer
            Me.PublicScreen = config.PublicScreen
            Me.ServerPassword = config.ServerPassword
            Me.ServerProtected = config.ServerProtected
            Me.CameraPassword = config.CameraPassword
            Me.ScreenPassword = config.ScreenPassword
            Me.ReplayPassword = config.ReplayPassword
            Me.PTZPassword = config.PTZPassword
            Me.AdminPassword = config.AdminPassword
            Me.DataDir = config.DataDir
            Me.AutoDoc = config.AutoDoc
            Me.AutoSSI = config.AutoSSI
            Me.ThreadSleepTime = config.ThreadSleepTime
            Me.LogFile = config.LogFile
            Me.LogFileActive = config.LogFileActive
            Me.ShowOrigin = config.ShowOrigin
            Me.AudioFeedback = config.AudioFeedback
            Me.ChatEnabled = config.ChatEnabled
            Me.ChatUser = config.ChatUser
            Me.ChatLog = config.ChatLog
            Me.ChatWindowPosition = config.ChatWindowPosition
            Me.ChatPos = config.ChatPos
            Me.ChatPosSave = config.ChatPosSave
            Me.ChatLoginSound = config.ChatLoginSound
            Me.ChatInboundSound = config.ChatInboundSound
            Me.SelfCheckInterval = config.SelfCheckInterval
            Me.Listed = config.Listed
            Me.AutoUpdateListed = config.AutoUpdateListed
            Me.WebCamPage = config.WebCamPage
            Me.WebCamPic = config.WebCamPic
            Me.WebCamText = config.WebCamText
            Me.WebCamName = config.WebCamName
            Me.RenreNexURL = config.RenreNexURL
            ' Both arrays are assigned, not copied, which is the source of the sharing noted on
            ' the field declarations.
            Me.WebCamDevices = config.WebCamDevices
            Me.Commands = config.Commands
            Me.Debug = config.Debug
            Me.configchangedutc = config.configchangedutc
        End Sub
        ''' <summary>
        ''' Each call returns a new structure, so later edits to this object do not change a
        ''' structure that save already returned.
        ''' </summary>
        Public Function save() As globals.configstruc
            ' The lowercase .publicscreen and .debug still bind to PublicScreen and Debug, because
            ' Visual Basic names are not case-sensitive. WebCamDevices and Commands pass their
            ' array references into the returned structure, and configchangedutc takes the time of
            ' this call, so two saves a moment apart give different timestamps.
            Return New globals.configstruc With {.Projectinfo = Projectinfo, .UserName = UserName, .Email = Email, .GetUpdateInfo = GetUpdateInfo, .GetRegistration = GetRegistration, .MinimizeToTray = MinimizeToTray, .StartMinimized = StartMinimized, .StartHidden = StartHidden, .AutoStart = AutoStart, .AutoHost = AutoHost, .HostName = HostName, .Port = Port, .ExternalPort = ExternalPort, .UseServer = UseServer, .publicscreen = Me.PublicScreen, .ServerPassword = ServerPassword, .ServerProtected = ServerProtected, .CameraPassword = CameraPassword, .ScreenPassword = ScreenPassword, .ReplayPassword = ReplayPassword, .PTZPassword = PTZPassword, .AdminPassword = AdminPassword, .DataDir = DataDir, .AutoDoc = AutoDoc, .AutoSSI = AutoSSI, .ThreadSleepTime = ThreadSleepTime, .LogFile = LogFile, .LogFileActive = LogFileActive, .ShowOrigin = ShowOrigin, .AudioFeedback = AudioFeedback, .ChatEnabled = ChatEnabled, .ChatUser = ChatUser, .ChatLog = ChatLog, .ChatWindowPosition = ChatWindowPosition, .ChatPos = ChatPos, .ChatPosSave = ChatPosSave, .ChatLoginSound = ChatLoginSound, .ChatInboundSound = ChatInboundSound, .SelfCheckInterval = SelfCheckInterval, .Listed = Listed, .AutoUpdateListed = AutoUpdateListed, .WebCamPage = WebCamPage, .WebCamPic = WebCamPic, .WebCamText = WebCamText, .WebCamName = WebCamName, .RenreNexURL = RenreNexURL, .WebCamDevices = WebCamDevices, .Commands = Commands, .debug = Debug, .configchangedutc = Now.ToUniversalTime}
        End Function
    End Class
End Namespace
