' Holds program-wide defaults, limits, device identifiers and mutable shared state, plus two
' routines that act on it. Assigning config_property stores the new settings, stamps the change
' time, then compares against the previous copy to change window visibility, startup registration,
' the web server and listing. FormMain must be assigned before the setter runs, because the server
' and listing branches call it with no error handling. send_email splits an optional port off the
' server name, builds a plain-text view and an optional HTML view with inline pictures, sends, and
' reports the result through utils' server-log properties.
Imports Microsoft.Win32
Imports System.io
Imports Kennedy.ManagedHooks
Imports System.Net.Mail
Imports System.Net
Imports System.security.cryptography
Imports System.text
Imports System.Management
Imports System.Web

Namespace RenreNex

Public Module globals
    ''' <summary>
    ''' Ports, frame rates and sizes are strings, so their users parse them, for example "320x240"
    ''' into its width and height.
    ''' </summary>
    Public Const defaultport As String = "8080"
    Public Const defaultvclients As String = "2"
    Public Const defaulthost As String = "localhost"
    Public Const defaultlisted As Boolean = False
    Public Const defaultwebcampage As String = "http://localhost:8080/"
    Public Const defaultwebcampic As String = "http://localhost:8080/current.jpg"
    Public Const defaultRenreNexURL As String = "http://localhost:8080"
    Public Const defaultwebcamtext As String = "I am a RenreNex novice"
    Public Const defaultwebcamname As String = "RenreNex"
    Public Const defaultframerate As String = "5"
    Public Const defaultoutputsize As String = "320x240"
    Public Const defaultmaxzoom As Double = 2
    Public Const defaultminzoom As Double = 1
    Public Const defaultdevice As String = ""
    Public Const defaultuseserver As Boolean = False
    Public Const defaultlazydelay As Integer = 5000
    Public Const defaultpublicscreen As Boolean = False
    Public Const defaultdir As String = "wwwroot"
    Public Const defaultlogfile As String = "access.log"
    Public Const defaultlogfileactive As Boolean = False
    Public Const defaultautodoc As String = "index.html"
    Public Const defaultdelay As Integer = 30
    Public Const defaultmotionreplay As Integer = 50
    Public Const defaultshoworigin As Boolean = True

    Public Const WM_QUERYENDSESSION As Integer = &H11
    Public Const WM_SHOWWINDOW As Integer = &H18
    Public Const MaxDevices As Integer = 10

    Public Const TimerManagerinterval As Integer = 1000
    Public Const timerselfcheckintervaldefault As Integer = 600  ' in seconds 10 minutes
    Public Const timercontinueintervaldefault As Integer = 7200000  ' in milliseconds 2 hours

    Public Const hour As Integer = 3600

    Public Const soundhit As String = "hit.wav"
    Public Const soundwmvstart As String = "wmvstart.wav"
    Public Const soundwmvstop As String = "wmvstop.wav"

    ''' <summary>
    ''' 240 by 180 keeps the 4:3 ratio of the 320x240 default output size.
    ''' </summary>
    Public Const cheight As Integer = 180
    Public Const cwidth As Integer = 240

    Public Const maxcommands As Integer = 10
    Public Const maxproxies As Integer = 10

    Public Const kcd1min As Integer = 1
    Public Const kcd1max As Integer = 15
    Public Const kcd1plus As Integer = 2
    Public Const kcd1minus As Integer = 11
    Public Const kcd2min As Integer = 2
    Public Const kcd2max As Integer = 12
    Public Const kcd2plus As Integer = 3
    Public Const kcd2minus As Integer = 9

    Public Const lcd1min As Integer = 2
    Public Const lcd1max As Integer = 23
    Public Const lcd1plus As Integer = 4
    Public Const lcd1minus As Integer = 7
    Public Const lcd2min As Integer = 3
    Public Const lcd2max As Integer = 8
    Public Const lcd2plus As Integer = 6
    Public Const lcd2minus As Integer = 11

    Public Const WebVideoDeviceName As String = "Web Video"
    Public Const PTZOnlyDeviceName As String = "TPZOnly"

    ''' <summary>
    ''' A fixed Windows path, while phpcgi below picks a path by the platform's directory separator.
    ''' </summary>
    Public Const phpexe As String = "c:\php\php-cgi.exe"

    Public Const retok As Integer = 0
    Public Const retwebex As Integer = 1
    Public Const retex As Integer = 10
    Public Const retmsg As Integer = 20
    Public Const retintmsg As Integer = 25
    Public Const retnolic As Integer = 40
    Public Const retstopit As Integer = 50
    Public Const retnothing As Integer = 99

    ''' <summary>
    ''' The runtime copy, RenreNexcgi, repeats this URL as a literal, so the two must be changed
    ''' together.
    ''' </summary>
    Private Const defaultRenreNex As String = "http://VeldaliaServer.vendor.example/cgi/"
    Public Const buyRenreNex As String = "http://www.MultiCamServer.example/buySoftware"

    Private Const defaultstepdelay As Integer = 200
    Public Const frameratemax As Integer = 30
    Public Const showframe As Boolean = False
    Public Const webvideo As Integer = 1
    Public Const tpzonly As Integer = 1

    ''' <summary>
    ''' From here on the fields are mutable state shared by the whole program; nothing in this
    ''' module locks them.
    ''' </summary>
    Public SplashThread As Threading.Thread
    Public FormMain As frmMain
    Public Hooks As clsHooks
    Public machineid As String
    Public config As configstruc
    Public vcxversion As String
    Public mimetypes As Hashtable
    Public starttime As Integer
    Public hDevice As Long
    Public devicelist() As String
    Public TPdeviceslist() As String

    Public Const spherestring As String = "vid_046d&pid_08b5"
    Public Const spherestring2 As String = "vid_046d&pid_08c2"
    Public Const spherestring3 As String = "vid_046d&pid_08cc"
    Public Const livemostring As String = "vid_041e&pid_4041"
    Public Const vfwkey As String = "SOFTWARE\Microsoft\VfWWDM Mapper"
    Public Const spherename As String = "Logitech PTZ"
    Public Const spherename2 As String = "QuickCam Orbit/Sphere MP"
    Public Const LiMoname As String = "Creative Live! Motion"
    Public Const TraPoName As String = "TrackerPod"

    Public requestcount As Integer
    Public framesSent As Integer

    Public logger As log
    Public chat As frmChat
    Public securityform As frmSecurity
    Public hHwnd As Integer

    Public app As appclass
    Public ServerLogQueue As Queue
    Public noaudio As Boolean ' mark no more audio devices found
    Public dot As String
    Public tfvcx As frmvcx

    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_VISIBLE As Integer = &H10000000
    Private Const SWP_NOMOVE As Short = &H2
    Private Const SWP_NOSIZE As Short = 1
    Private Const SWP_NOZORDER As Short = &H4
    Private Const HWND_BOTTOM As Short = 1

    Public Const maxincludes As Integer = 150

    Public Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As IntPtr, ByVal hWnd2 As IntPtr, ByVal lpsz1 As String, ByVal lpsz2 As String) As IntPtr
    Public Declare Function strcpy Lib "kernel32" Alias "lstrcpyA" (ByVal lpString1 As String, ByVal lpString2 As IntPtr) As IntPtr

    ''' <summary>
    ''' Equals 1/300, one frame every 300 seconds (five minutes), the lower end of the range that
    ''' frameratemax closes at 30.
    ''' </summary>
    Public Const frameratemin As Decimal = 0.00333333333333333D

    Public myinitdone As Boolean = False
    Public doHookKeyboard As Boolean = False
    Public abort As Boolean = False
    Public runsAsService As Boolean = False
    ''' <summary>
    ''' Module field initializers run in declaration order, so projecturl and newuser further down
    ''' read this initial value. Later changes to Projectinfo don't reach them.
    ''' </summary>
    Public Projectinfo As String = "RenreNex  2.1.0"
    Public projecturl As String = "http://www.RenreNex.example/?" & Projectinfo
    ''' <summary>
    ''' VB array bounds are upper indexes, so maxcommands - 1 gives exactly maxcommands entries, 0
    ''' to 9; the same holds for CurrentProxies.
    ''' </summary>
    Public CurrentCommands(maxcommands - 1) As CommandEntry
    Public CurrentProxies(maxproxies - 1) As ProxyEntry
    ''' <summary>
    ''' Declared by upper bound, so this has 21 slots (0 to 20), fvcx and audiodevices have 11, and
    ''' audiochannels is 11 by 11.
    ''' </summary>
    Public TPdevicesnames(20) As String
    Public haveTrackerPod As Boolean = False
    Public TPdevicescount As Integer = 0
    Public gotspheredevices As Boolean = False
    Public fvcx(10) As frmvcx
    Public audiodevices(10) As String
    Public audiochannels(10, 10) As String
    Public maxcams As Integer = 0
    Public onlinecams As Integer = 0
    Public RenreNexcgi As String = "http://VeldaliaServer.vendor.example/cgi/"
    Public stepdelay As Integer = 200
    Public rebuildListViewDevices As Boolean = False
    Public serverrunning As Boolean = False
    Public debugactive As Boolean = False
    Public webthreadswindow As Boolean = False
    Public webphpsupport As Boolean = False
    ' php-cgi, which the web server starts for .php pages: the system's where paths use "/".
    Public phpcgi As String = If(IO.Path.DirectorySeparatorChar = "/"c, "/usr/bin/php-cgi", "c:\php\php-cgi.exe")
    Public started As Boolean = False
    ''' <summary>
    ''' Starts at the same values as the two defaults above, so the units differ too: seconds here,
    ''' milliseconds in timercontinueinterval.
    ''' </summary>
    Public timerselfcheckinterval As Integer = 600
    Public timercontinueinterval As Integer = 7200000

    Public Mainminimized As Boolean = False
    Public settingschanged As Boolean = False
    Public MainReconfigured As Boolean = False, MainWriteConfig As Boolean = False
    ''' <summary>
    ''' MaxDevices is the upper bound, giving 11 entries, indexes 0 through 10.
    ''' </summary>
    Public configured(MaxDevices) As camentry
    Public CamConfiguring As String = "", ActiveRegister As String = ""
    Public ActiveView As String = ""
    Public Active As Boolean = False
    Public dosave As Boolean = False  ' used to control save behavior
    Public doReconnect As Boolean = False
    Public caller_address As String = ""
    Public saveTranslator As Boolean = False, SaveWebTranslator As Boolean = False, SaveFormElements As Boolean = False
    Public StartupAutoStart As Boolean = True

    Public newuser As String = _
    "Thank you for using " & Projectinfo & "" & vbNewLine & vbNewLine & vbNewLine & _
    "Whenever you start the webserver within RenreNex" & vbNewLine & _
    "it will access the server VeldaliaServer.vendor.example and" & vbNewLine & _
    "transmit the following information:" & vbNewLine & _
    " - devices selected" & vbNewLine & _
    " - RenreNex version number" & vbNewLine & vbNewLine & _
    "    this will help me to improve the program" & vbNewLine & vbNewLine & _
    " - RenreNex user name and email" & vbNewLine & _
    " - RenreNex camera description and name" & vbNewLine & _
    " - the URLs entered" & vbNewLine & vbNewLine & _
    "   this information is needed if you want" & vbNewLine & _
    "   ° a free license" & vbNewLine & _
    "   ° your webcam to be listed on" & vbNewLine & _
    "     http://www.MultiCamServer.example/en/cameras" & vbNewLine & vbNewLine & _
    "We respect your privacy! Any and all information collected" & vbNewLine & _
    "will be kept strictly confidential and will not be sold, " & vbNewLine & _
    "reused, rented, loaned, or otherwise disclosed." & vbNewLine & vbNewLine & vbNewLine & _
    "this popup apears on program start" & vbNewLine & _
    "until you save the Options."

    ''' <summary>
    ''' 251 rows by two columns, indexes 0 to 250 and 0 to 1.
    ''' </summary>
    Public uml(250, 1) As String
    Public umlTranslator As clsTranslator = Nothing ' instance of translator class

    Public Const numstringD As Decimal = 123456780.9D

    Public Structure CommandEntry
        Dim name As String
        Dim address As String
        Dim command As String
        Dim parameter As String
        Dim show As String
    End Structure

    Public Structure ProxyEntry
        Dim name As String
        Dim address As String
        Dim URL As String
    End Structure

    Public Structure camentry
        Dim device As String
        Dim deviceidx As Integer
        Dim fvcxnr As Integer
        Dim configuring As Boolean
        Dim CamFormHandle As Integer
    End Structure

    ''' <summary>
    ''' As a Structure it is copied field by field on assignment, which lets the config_property
    ''' setter keep the old values for comparison. Its array fields are references, so a copy still
    ''' shares those arrays.
    ''' </summary>
    Public Structure configstruc
        Public Projectinfo As String
        Public UserName As String
        Public Email As String
        Public GetUpdateInfo As Boolean
        Public GetRegistration As Boolean
        Public MinimizeToTray As Boolean
        Public StartMinimized As Boolean
        Public StartHidden As Boolean
        Public AutoStart As Boolean
        Public AutoHost As Boolean
        Public HostName As String
        Public Port As Integer
        Public ExternalPort As Integer
        Public UseServer As Boolean
        Public PublicScreen As Boolean
        Public ServerProtected As Boolean
        Public ServerPassword As String
        Public CameraPassword As String
        Public ScreenPassword As String
        Public ReplayPassword As String
        Public PTZPassword As String
        Public AdminPassword As String
        Public DataDir As String
        Public AutoDoc As String
        Public AutoSSI As Boolean
        Public AllowCache As Boolean
        Public ThreadSleepTime As Integer
        Public LogFile As String
        Public LogFileActive As Boolean
        Public ShowOrigin As Boolean
        Public AudioFeedback As Boolean
        Public ChatEnabled As Boolean
        Public ChatUser As String
        Public ChatLog As Boolean
        Public ChatPopUp As Boolean
        Public ChatWindowPosition As String
        Public ChatPos As String
        Public ChatPosSave As String
        Public ChatLoginSound As String
        Public ChatInboundSound As String
        Public SelfCheckInterval As Integer
        Public Listed As Boolean
        Public AutoUpdateListed As Boolean
        Public WebCamPage As String
        Public WebCamPic As String
        Public WebCamText As String
        Public WebCamName As String
        Public RenreNexURL As String
        Public WebCamDevices() As String
        Public Commands() As String
        Public Proxies() As String
        Public Debug As Boolean
        ''' <summary>
        ''' Overwritten by the config_property setter with the UTC time of each assignment, so a
        ''' value supplied by the caller does not survive.
        ''' </summary>
        Public configchangedutc As Date
    End Structure

    ''' <summary>
    ''' The Get returns a copy of config, so changing a field of the result does not change the
    ''' stored settings; callers must assign a whole configstruc back through Set to apply changes
    ''' and trigger the side effects.
    ''' </summary>
    Public Property config_property() As configstruc
        Get
            config_property = config
        End Get

        Set(ByVal Value As configstruc)
            ' Captures the old settings before overwriting; every check below compares this copy
            ' with the new value.
            Dim preconfig As configstruc = config
            config = Value
            config.configchangedutc = Now.ToUniversalTime
            ' Visibility is reapplied only when StartHidden changes, and a failure there is
            ' swallowed, logged only in debug mode, so the remaining steps still run.
            If preconfig.StartHidden <> config.StartHidden Then
                Try
                    FormMain.set_visibility()
                Catch ex As Exception
                    If debugactive Then logger.write("config property set_visibility failed")
                End Try
            End If
            ' Or evaluates both sides; a change to either flag re-registers startup, always
            ' passing the new AutoStart value.
            If config.AutoStart <> preconfig.AutoStart Or _
            config.StartHidden <> preconfig.StartHidden Then utils.runonstartup(config.AutoStart)
            ' A change of UseServer takes this branch alone, so a Listed change made in the same
            ' assignment sends no list or unlist request here.
            If preconfig.UseServer <> config.UseServer Then
                FormMain.manage_server(config.UseServer)
            Else
                ' Listing requests are sent only while the server is in use. For example, Listed
                ' going from False to True with UseServer True sends "list" and passes the reply
                ' to FormMain.react.
                If config.Listed <> preconfig.Listed AndAlso config.UseServer Then
                    If config.Listed = True Then
                        FormMain.react(licenser.Sendlicense("list"))
                    Else
                        FormMain.react(licenser.Sendlicense("unlist"))
                    End If
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Returns False if the server port cannot be parsed, an address is not valid or sending fails,
    ''' and writes the reason to the server log.
    ''' </summary>
    Public Function send_email(ByVal sender As String, ByVal receiver As String, ByVal server As String, _
    ByVal MailUser As String, ByVal MailPassword As String, ByVal subject As String, ByVal body As String, _
    ByVal bodyhtml As String, ByVal filename As String) As Boolean
        ' Set to False only when Send throws; the earlier failures return directly.
        Dim allok As Boolean = True
        Dim mclient As New SmtpClient
        Dim msg As New MailMessage
        ' Stays an empty credential unless both user name and password are given below.
        Dim netc As New NetworkCredential
        ' Credentials are set only when both user and password are non-empty, and then the
        ' connection is secured (STARTTLS) before they are sent. Otherwise an empty
        ' NetworkCredential is assigned. In VB, Nothing compares as an empty string here.
        If MailUser > "" And MailPassword > "" Then
            netc = New NetworkCredential(MailUser, MailPassword)
            mclient.EnableSsl = True
        End If
        Dim port As Integer = 0
        ' Splits "host:port" at the first colon, so "mail.example:587" gives port 587 and host
        ' "mail.example". Text after the colon that is not a number, such as "host:" or
        ' "host:25:x", makes CInt throw, and the mail fails with a warning.
        If server.IndexOf(":") > -1 Then
            Try
                port = CInt(server.Substring(server.IndexOf(":") + 1))
                ' Must follow the port extraction, because it shortens server and the port would
                ' then be gone.
                server = server.Substring(0, server.IndexOf(":"))
            Catch ex As Exception
                utils.WarningServerLog = "Sending Email to " & receiver & ": Could not convert " & server & " to Server Name and Port"
                msg.Dispose()
                mclient.Dispose()
                Return False
            End Try
        End If
        mclient.Host = server
        ' A port of zero or less, including the case with no colon, leaves SmtpClient's default
        ' port in place.
        If port > 0 Then mclient.Port = port
        mclient.Credentials = netc

        ' An empty or malformed address, such as a sender with no e-mail under User and License,
        ' fails the mail as a bad port does.
        Try
            msg.To.Add(receiver)
            msg.From = New MailAddress(sender)
        Catch ex As Exception
            utils.WarningServerLog = "send email error : " & ex.Message
            msg.Dispose()
            mclient.Dispose()
            Return False
        End Try
        If bodyhtml > "" Then msg.IsBodyHtml = True
        msg.Subject = subject

        If bodyhtml > "" Then
            ' The footer's image refers to cid:icon, which matches the ContentId given to the icon
            ' resource below.
            bodyhtml = bodyhtml & "<hr>" & config.Projectinfo & "<a href=""http://www.RenreNex.example""><img src=""cid:icon"" border=""0""></a> by <a href=""http://www.vendor.example"">Mibera System Engineering</a> "
        End If

        Dim av As AlternateView = Nothing
        ' av exists only with an HTML body; every later use of av is guarded by the same bodyhtml
        ' test.
        If bodyhtml > "" Then av = AlternateView.CreateAlternateViewFromString(bodyhtml, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)
        Dim avplain As AlternateView = AlternateView.CreateAlternateViewFromString(body, Nothing, "text/plain")
        ' The file is attached as an inline JPEG with ContentId aPicture, so it shows only where
        ' the caller's HTML refers to cid:aPicture. Without an HTML body the file is ignored.
        If filename > "" And bodyhtml > "" Then
            ' image from file
            Dim lr2 As New LinkedResource(filename, "image/jpeg")
            lr2.ContentId = "aPicture"
            av.LinkedResources.Add(lr2)
        End If

        ' The icon resource is always created, then either linked into the HTML view or disposed
        ' right away.
        Dim lr As New LinkedResource(FormGlobals.startpath & "/img/icon.gif", "image/gif")
        lr.ContentId = "icon"
        If bodyhtml > "" Then av.LinkedResources.Add(lr) Else lr.Dispose()

        ' With an HTML body the plain-text view goes first and the HTML view with its pictures
        ' follows; Mono sends a lone view without its linked pictures.
        If bodyhtml > "" Then
            msg.AlternateViews.Add(avplain)
            msg.AlternateViews.Add(av)
        Else
            msg.AlternateViews.Add(avplain)
        End If

        ' The Finally block disposes the message and client on success and on failure alike; the
        ' early returns above dispose them themselves.
        Try
            mclient.Send(msg)
            ' Success goes to the normal server log and failure to the warning log; only the
            ' failure is also written to the debug logger.
            utils.UpdateServerLog = "Sent email to " & receiver
        Catch ex As Exception
            allok = False
            utils.WarningServerLog = "send email error : " & ex.Message
            If debugactive Then logger.write("problems sending email: " & ex.Message)
        Finally
            msg.Dispose()
            mclient.Dispose()
        End Try
        Return allok
    End Function

End Module

End Namespace
