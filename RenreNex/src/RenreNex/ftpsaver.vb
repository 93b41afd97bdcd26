' Uploads camera frames to an FTP server on a timer, one ftpSaver per camera index into fvcx.
' Setting ftp_property stores the settings, and when the active flag changes it calls
' manage_ftpsave, which tests the login and starts or stops TimerGrabFrame. Each tick calls
' doFTPSave, which picks either the motion picture or the current frame. ftpsave then names the
' file and hands the bytes to an ftpworker on its own thread. The worker uploads to a temporary
' name and renames it, or raises UploadOneFrame when it holds no picture bytes.
Imports System.Timers
Namespace RenreNex
Public Class ftpSaver
    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread, not on the UI thread; its
    ''' interval comes from saveinterval, which is in seconds.
    ''' </summary>
    Friend WithEvents TimerGrabFrame As New System.Timers.Timer
    Dim ftp As New frmvcx.ftpstruc
    Dim errmsg As String
    Dim fvcxnr As Integer
    Dim motionpic As frmvcx.motionpicturestruc
    ''' <summary>
    ''' Tick count before which timer uploads are skipped; it is set when uploading is switched on.
    ''' </summary>
    Dim dontSaveUntil As Integer = 0

    Public Sub New(ByVal nr As Integer)
        fvcxnr = nr
    End Sub

    Public Property ftp_property() As frmvcx.ftpstruc
        Set(ByVal Value As frmvcx.ftpstruc)
            ' The previous active flag is kept so the timer is started or stopped only when the
            ' flag actually changes.
            Dim act As Boolean
            act = ftp.active
            ftp = Value
            ' Seconds are converted to milliseconds, e.g. 5 becomes 5000; zero or a negative value
            ' leaves the old interval in place.
            If ftp.saveinterval > 0 Then TimerGrabFrame.Interval = ftp.saveinterval * 1000
            If act <> ftp.active Then
                If ftp.active Then
                    ' Uploading cannot be switched on for an inactive camera; the flag is forced
                    ' back to False, and manage_ftpsave then stops the timer.
                    If Not fvcx(fvcxnr).cam_property.active Then
                        ftp.active = False
                    End If
                End If
                Call manage_ftpsave()
            End If
        End Set
        Get
            Return ftp
        End Get
    End Property

    Public Property errormessage() As String
        Set(ByVal Value As String)
            errmsg = Value
        End Set
        Get
            Return errmsg
        End Get
    End Property


    ''' <summary>
    ''' The timer starts only if a test login succeeds; a failed or throwing login is only logged,
    ''' and the timer is left as it was.
    ''' </summary>
    Public Sub manage_ftpsave()
        If ftp.active Then
            Dim FTPClient As New clsFTP
            FTPClient.RemoteHostFTPServer = ftp.ftphost
            FTPClient.RemotePassword = ftp.ftppassword
            FTPClient.RemoteUser = ftp.ftpuser
            FTPClient.RemotePath = ftp.ftpdir
            FTPClient.RemotePort = ftp.ftpport
            Try
                If FTPClient.Login Then
                    If ftp.saveinterval > 0 Then TimerGrabFrame.Interval = ftp.saveinterval * 1000
                    TimerGrabFrame.AutoReset = True
                    UpdateServerLog = "Start FTP Upload timer " & fvcx(fvcxnr).camName
                    TimerGrabFrame.Start()
                Else
                    If debugactive Then logger.write("ftp login failed during config read ")
                    UpdateServerLog = fvcx(fvcxnr).camName & " FTP login failed during config read!"
                End If
            Catch a As Exception
                If debugactive Then logger.write("ftp login failed during config read " & a.Message)
                UpdateServerLog = fvcx(fvcxnr).camName & " FTP login failed during config read: " & a.Message
            End Try
            FTPClient.CloseConnection()
            ' Motion uploads are held back after start, e.g. a MotionIgnoreFirst of 10 suppresses
            ' timer uploads for 10000 ms; this is set whether or not the login worked.
            dontSaveUntil = Environment.TickCount + ftp.motion.MotionIgnoreFirst * 1000
        Else
            UpdateServerLog = "Stop FTP Upload timer " & fvcx(fvcxnr).camName
            TimerGrabFrame.Stop()
        End If

    End Sub

    Public Sub TimerGrabFrame_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerGrabFrame.Elapsed
        ' The Static flag belongs to this instance and makes a tick that overlaps a still-running
        ' one only log and return.
        If Not started Then Exit Sub
        Static sem As Boolean
        If sem Then
            If debugactive Then logger.write("Timer ftpSaver TimerGrabFrame still running?")
        Else
            sem = True
            ' Ticks that fall within the dontSaveUntil period do nothing.
            If dontSaveUntil < Environment.TickCount Then
                Call doFTPSave()
            End If
            sem = False
        End If
    End Sub

    Public Sub doFTPSave()
        Try
            If fvcx(fvcxnr).cam_property.active Then
                Dim img As System.Drawing.Image
                ' In motion mode an upload happens only when the stored motion level has reached
                ' MotionTrigger.
                If ftp.motion.motioncheck Then
                    'its on motion detect
                    motionpic = fvcx(fvcxnr).motionpicftp
                    If motionpic.motionlevel >= ftp.motion.MotionTrigger Then
                        'detected, save
                        motionpic.motionlevel = 0
                        ' The level is reset to 0 and written back, so the same motion does not
                        ' trigger another upload on the next tick.
                        fvcx(fvcxnr).motionpicftp_property = motionpic
                        If ftp.FTPTimeFile Then
                            ' With time-named files the picture is stored under its own capture
                            ' time through the overload, which skips ftpsave and so does not
                            ' update ftplastsave.
                            If Not motionpic.image Is Nothing Then Call doFTPSave(motionpic.image, motionpic.imagetime & ".jpg") Else If debugactive Then logger.write("doFTPSave called with motionpic.image empty??")
                            Exit Sub
                        Else
                            img = motionpic.image
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    ' Without motion detection the current frame is uploaded on every tick, with
                    ' the caption drawn over it when SaveCaption is set.
                    img = fvcx(fvcxnr).PictureMemory.image
                    If ftp.SaveCaption Then img = fvcx(fvcxnr).Overlay.DoOverlay(img, fvcx(fvcxnr).CaptionInfo_property, True)
                End If
                Call ftpsave(img2bytes(img))
            End If
        Catch e As Exception
            ' Any failure while picking or converting the image is logged here; failures inside
            ' the upload thread are reported by ftpworker itself.
            If debugactive Then logger.write("doLocalSave Error " & e.Message & vbNewLine & e.StackTrace)
            UpdateServerLog = fvcx(fvcxnr).camName & " FTP upload failed: " & e.Message
        End Try
    End Sub

    ''' <summary>
    ''' Uploads an image under a caller-given file name, on a new thread, without recording
    ''' ftplastsave or ftplastloc.
    ''' </summary>
    Public Sub doFTPSave(ByVal image As Drawing.Image, ByVal f As String)
        UpdateServerLog = fvcx(fvcxnr).camName & " save " & f & " on " & ftp.ftphost
        Dim w As New ftpworker(ftp.ftphost, ftp.ftpuser, ftp.ftppassword, ftp.ftpdir, f, ftp.ftpport, fvcx(fvcxnr).cam_property.videoquality, fvcxnr, False)
        w.setpicture(utils.img2bytes(image))
        Dim work As New Threading.Thread(AddressOf w.upload) : work.Name = "worker " & DateAndTime.TimeString : work.Start()
    End Sub


    Public Sub doFTPSave(ByVal b() As Byte)
        ftpsave(b)
    End Sub

    Private Function ftpsave(ByVal b() As Byte) As Boolean
        Dim f As String
        ' Naming example: with FTPTimeFile off, an ftpfile of "cam" becomes "cam.jpg", while
        ' "cam.jpg" is left unchanged because ".jpg" already occurs in it.
        If ftp.FTPTimeFile Then
            f = frmMain.myDateString() & ".jpg"
        Else
            f = ftp.ftpfile
            If f.IndexOf(".jpg") < 0 Then
                f = f & ".jpg"
            End If
        End If
        UpdateServerLog = fvcx(fvcxnr).camName & " save " & f & " on " & ftp.ftphost
        Dim w As New ftpworker(ftp.ftphost, ftp.ftpuser, ftp.ftppassword, ftp.ftpdir, f, ftp.ftpport, fvcx(fvcxnr).cam_property.videoquality, fvcxnr, False)
        w.setpicture(b)
        ' The upload runs on its own thread, so this returns at once; the fields set below record
        ' the upload attempt, not its success.
        Dim work As New Threading.Thread(AddressOf w.upload) : work.Name = "worker " & DateAndTime.TimeString : work.Start()
        fvcx(fvcxnr).ftplastsave = Now
        fvcx(fvcxnr).ftplastloc = f
    End Function

End Class


Partial Friend Class ftpworker
    ''' <summary>
    ''' The worker keeps its own copies of the settings, so a later change to ftpSaver's settings
    ''' does not alter an upload already started.
    ''' </summary>
    Dim ftphost As String
    Dim ftpuser As String
    Dim ftppassword As String
    Dim ftpdir As String
    Dim ftpfile As String
    Dim ftpport As Integer
    Dim picturequality As Integer
    Dim fvcxnr As Integer
    Dim test As Boolean


    Private mypicture() As Byte
    Private havepicture As Boolean = False
    ''' <summary>
    ''' Raised by upload when no picture bytes were given, passing the settings to the camera's
    ''' UploadOneFrame handler.
    ''' </summary>
    Event UploadOneFrame(ByVal ftphost As String, ByVal ftpuser As String, ByVal ftppassword As String, ByVal ftpdir As String, ByVal ftpfile As String, ByVal ftpport As Integer, ByVal picturequality As Integer, ByVal test As Boolean)

    Public Sub New()
        ' Defaults are port 21 and quality 80; this constructor attaches no UploadOneFrame
        ' handler.
        ftphost = "" : ftpuser = "" : ftppassword = "" : ftpdir = "" : ftpfile = "" : ftpport = 21 : picturequality = 80 : test = False
    End Sub

    Public Sub New(ByVal host As String, ByVal user As String, ByVal password As String, ByVal dir As String, ByVal file As String, ByVal port As Integer, ByVal quality As Integer, ByVal camnr As Integer, ByVal testonly As Boolean)
        ftphost = host : ftpuser = user : ftppassword = password : ftpdir = dir : ftpfile = file : ftpport = port : picturequality = quality : fvcxnr = camnr : test = testonly
        AddHandler UploadOneFrame, AddressOf fvcx(camnr).UploadOneFrame
    End Sub

    Public Sub setpicture(ByVal picture() As Byte)
        mypicture = picture
        ' havepicture stays False for a Nothing or empty array, which sends upload down the event
        ' branch.
        If Not mypicture Is Nothing AndAlso mypicture.Length > 0 Then havepicture = True
    End Sub

    Sub upload()

        Dim errfound As Boolean = False
        Dim FTPClient As clsFTP = Nothing
        Try
            'first upload a temp file, then rename it
            Dim ftpfile2 As String = ftpfile & ".tmp"

            ' A test without a picture uploads the logo image from the program folder instead.
            If test AndAlso Not havepicture Then
                mypicture = img2bytes(New Bitmap(FormGlobals.startpath & "/img/sselogo.gif"))
                havepicture = True
            End If

            ' Uploading to ftpfile plus ".tmp" and then renaming means the final name only appears
            ' once all bytes have been sent.
            If havepicture Then ' internal upload
                FTPClient = New clsFTP(ftphost, ftpdir, ftpuser, ftppassword, ftpport)
                ' A failed directory change only shows a message; the upload still goes ahead in
                ' whatever directory the server is in.
                If Not FTPClient.ChangeDirectory(ftpdir) Then myMsgBox("FTP Change Directory failed", MsgBoxStyle.Exclamation, "FTP Upload")
                FTPClient.DeleteFile(ftpfile2)
                FTPClient.SetBinaryMode(True)
                FTPClient.UploadBytes(mypicture, ftpfile2)
                FTPClient.DeleteFile(ftpfile) ' delete, may or may not exist
                FTPClient.RenameFile(ftpfile2, ftpfile)
                ' In test mode, a file size that cannot be read or a size of 0 is turned into an
                ' IOException, which the outer Catch reports.
                If test Then
                    ' check uploaded file
                    Dim flen As Long = 0
                    Try
                        flen = FTPClient.GetFileSize(ftpfile)
                    Catch ex As Exception
                        Throw New System.IO.IOException("File upload failed")
                    End Try
                    If flen = 0 Then
                        Throw New System.IO.IOException("File either not uploaded or size = 0")
                    End If
                End If
                FTPClient.CloseConnection()
                If debugactive Then logger.write("ftp upload internal " & ftpfile)
            Else ' use ocx
                ' Clearing test here means no success message box is shown for this path.
                test = False
                RaiseEvent UploadOneFrame(ftphost, ftpuser, ftppassword, ftpdir, ftpfile, Val(ftpport), Val(picturequality), test)
                If debugactive Then logger.write("ftp upload ocx " & ftpfile)
            End If
        Catch e As Exception
            ' Errors are written to the log and to the server warning log; a message box is shown
            ' only in test mode.
            If debugactive Then logger.write("FTP Upload to " & ftphost & " as " & ftpuser & " on port " & ftpport & " failed, Error " & e.Message)
            WarningServerLog = "FTP Upload to " & ftphost & " as " & ftpuser & " on port " & ftpport & " failed, Error " & e.Message
            If test Then myMsgBox("Upload to " & ftphost & " as " & ftpuser & " failed " & e.Message, MsgBoxStyle.Critical, "FTP Upload")
            errfound = True
            ' The connection is closed on error, and any failure while closing is ignored so the
            ' error handling still finishes.
            If Not FTPClient Is Nothing Then
                Try
                    FTPClient.CloseConnection()
                Catch
                End Try
            End If
        End Try
        ' The success box appears only for a test upload that raised no exception.
        If test And Not errfound Then myMsgBox("Upload to " & ftphost & " as " & ftpuser & " succeeded ", MsgBoxStyle.Information, "FTP Upload")
    End Sub
End Class
End Namespace
