' Builds and tears down the main form. The constructor sets up shared globals, builds the server
' log, hooks the listed-update and stop events and runs myinit. It then waits for each configured
' active camera to report running, and deactivates any that stay silent. After that it adjusts the
' tabs, chat and server checkbox and records the start time. Dispose stops the application and the
' server, then releases the tray icon and components. The closing handler never cancels a close.
#Region " Imports "
Imports System.IO
Imports System.io.file
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.Net
Imports System.Timers
Imports System.Web
Imports RenreNex.RenreNex


#End Region


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Fields "
    Private scriptwarning As String = "Using external commands can be dangerous. " & vbCrLf & "Avoid scripts which allow too much to be executed - even format C:" & vbCrLf & vbCrLf &
"RenreNex does not accept " & vbCrLf & "> and && " & vbCrLf & "in command URLs to prevent " & vbCrLf & "overwriting of existing files with redirection and " & vbCrLf & "execution of multiple commands."
    Private listedpopup As String = "You would like to have your webcam listed on" & vbCrLf & "http://www.webcamlist.example/en/cameras/" & vbCrLf & vbCrLf & "if you start the webserver, listserver.webcamlist.example will" & vbCrLf & "- connect back to you" & vbCrLf & "- inform you about connection problems (if any)" & vbCrLf & "- access your URLs to make sure they work" & vbCrLf
    ''' <summary>
    ''' Resolved while fields initialize, before the constructor body runs; the address used is
    ''' whichever the resolver lists first.
    ''' </summary>
    Private addrtemp As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName)
    Private strIPAddress As String = CType(addrtemp.AddressList.GetValue(0), IPAddress).ToString
    Private initdone As Boolean = False
    ''' <summary>
    ''' Formatted with the current culture, so the separators depend on the machine's regional
    ''' settings.
    ''' </summary>
    Private NumString As String = (123456780.9D).ToString
    Private liclimit As Integer = 21600
    Private demolimit As Integer = 1800
    Private stepsize As Integer = 5
    ''' <summary>
    ''' Read during field initialization, so fvcx must already exist when the form is created.
    ''' </summary>
    Private fvcxavailable As Integer = fvcx.Length
    Private fvcxused As Integer = 0
    Private currentcamnr As Integer = -1
    ''' <summary>
    ''' A VB array bound of 10 gives 11 slots, indices 0 to 10.
    ''' </summary>
    Private videoform(10) As frmCamForm
#End Region
#Region " Windows Form Designer generated code "

    Public Sub New()
        app = New appclass
        mimetypes = New Hashtable

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Str writes a positive 0.1 as a leading space followed by ".1", so the character at index
        ' 1 is the decimal separator Str produces.
        dot = Str(0.1).Substring(1, 1)
        If debugactive Then logger.write("InitializeComponent()")
        Me.InitializeComponent()

        ' Created after InitializeComponent because it is hosted inside GroupBoxServerMsg, which
        ' exists only from then on.
        FormGlobals.ServerLog = New MyRichtextAutoScroll(GroupBoxServerMsg, GroupBoxServerMsg.Size, System.Windows.Forms.BorderStyle.None, True, System.Windows.Forms.RichTextBoxScrollBars.Vertical, DockStyle.Fill, True, 200)
        If debugactive Then logger.write("start myinit")
        AddHandler ListedUpdate, AddressOf OnListedUpdate
        AddHandler StopApplication, AddressOf stop_application
        Me.MaximizeBox = False
        Me.Enabled = False
        Call myinit()
        myinitdone = True

        For v As Integer = configured.GetLowerBound(0) To configured.GetUpperBound(0)
            Try
                If configured(v).device > "" Then
                    If fvcx(configured(v).fvcxnr).cam_property.active And Not fvcx(configured(v).fvcxnr).cam_property.camrunning Then
                        ' Each pass sleeps 100 ms; because the loop test is count <= tries, up to
                        ' 301 passes run, about 30.1 s in all.
                        Dim tries As Integer = 300 ' 30 s
                        Dim count As Integer = 0
                        CurrentCamConfiguring = fvcx(configured(v).fvcxnr).camName
                        If debugactive Then logger.write("Waiting for " & fvcx(configured(v).fvcxnr).camName & " to get ready")
                        Activity = "Waiting..."
                        Do While count <= tries And Not fvcx(configured(v).fvcxnr).cam_property.camrunning
                            count += 1
                            ' Pumps messages so the UI and camera windows keep working while this
                            ' thread waits.
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(100)
                        Loop
                        If fvcx(configured(v).fvcxnr).cam_property.camrunning Then
                            If debugactive Then logger.write(fvcx(configured(v).fvcxnr).camName & " ok")
                            Activity = "ok"
                        Else
                            Activity = "failed to start"
                            If debugactive Then logger.write(fvcx(configured(v).fvcxnr).camName & " failed to start")
                            ' The property value is copied into a local, changed and assigned
                            ' back, so the inactive flag reaches fvcx through the property setter.
                            Dim camprop As frmvcx.camstruc = fvcx(configured(v).fvcxnr).cam_property
                            camprop.active = False
                            fvcx(configured(v).fvcxnr).cam_property = camprop
                        End If
                    End If
                End If
            Catch ex As Exception
                ' A failure on one entry is only logged; the loop goes on with the next configured
                ' device.
                If debugactive Then logger.write("Readycheck error on v " & v.ToString & " " & ex.Message)
            End Try
        Next
        ' Cleared once every camera has been checked, so later code sees no camera as being
        ' configured.
        CurrentCamConfiguring = ""

        ' With no saved config.xml, the form opens on the second tab instead of the first.
        If Not File.Exists(configdir() & "/config.xml") Then
            TabControl.SelectedIndex = 1
        End If

        If chat IsNot Nothing Then
            chat.Show()
            chat.BringToFront()
            chat.shift()
            config.ChatEnabled = True
        End If
        'add your own Initialization after InitializeComponent()
        initdone = True

        CheckBoxServer.Checked = config.UseServer

        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' Milliseconds since system start, taken only after all camera waits have finished.
        starttime = Environment.TickCount
        started = True
        settingschanged = False
        Activity = "Startup completed"
        ' The startup marker file is removed only after startup has fully completed.
        If File.Exists(configdir() & "/startup.txt") Then File.Delete(configdir() & "/startup.txt")

        set_visibility()


    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Order matters: the application is stopped and abort is set before the server is shut
        ' down. Errors inside this block are swallowed so that base disposal still runs. The outer
        ' catch only logs.
        Try
            If disposing Then
                Try
                    stop_application()
                    abort = True

                    Application.DoEvents()
                    manage_server(False)
                    Application.DoEvents()
                    NotifyIcon1.Dispose()
                    Application.DoEvents()

                    If Not components Is Nothing Then
                        components.Dispose()
                        Application.DoEvents()
                    End If
                Catch ex As Exception
                End Try
                MyBase.Dispose(disposing)
            End If
        Catch ex As Exception
            If debugactive Then logger.write("error on ending prog " & ex.Message & " " & ex.StackTrace)
        End Try
    End Sub



    ' Mono validates every box before a form closes; Windows only the one with focus.
    Public Overrides Function ValidateChildren() As Boolean
        Return utils.ValidateFocusedBox(Me)
    End Function

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' abort is set by Dispose; in that case the application is stopped before closing, and the
        ' close itself is never cancelled.
        If abort Then
            stop_application()
            If debugactive Then logger.write("Ending application because of session shutdown")
        End If
        e.Cancel = False
    End Sub


#Region "form design"

#End Region

#End Region

End Class
