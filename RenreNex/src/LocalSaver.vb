' Saves camera frames to disk on a timer, optionally only when motion was detected, and can email
' the saved picture. Setting the localsave property starts or stops the timer through
' manage_localsave whenever the active flag changes. Each Elapsed tick checks the startup delay,
' the global started flag, the active flag and a reentry flag before it saves. With motion
' checking, the frame and level come from the camera's shared motion picture record, and the level
' is reset to zero after a save so the grabber can raise it again. Without it, doLocalSave() grabs
' the current image and writes it through the byte-array overload.
Imports VIDEOCAPXLib
Imports System.Drawing
Imports System.IO
Imports System.Timers

Public Class LocalSaver

    ''' <summary>
    ''' Elapsed is raised on a thread-pool thread rather than the UI thread, and its interval is
    ''' saveinterval seconds times 1000.
    ''' </summary>
    Friend WithEvents TimerGrabFrame As New System.Timers.Timer
    Private localsave As New frmvcx.localsavestruc
    Private errmsg As String
    Private fvcxnr As Integer
    Private motionpic As frmvcx.motionpicturestruc
    ''' <summary>
    ''' Environment.TickCount value before which ticks only reset the motion level; it stays zero
    ''' until manage_localsave starts the timer.
    ''' </summary>
    Private dontSaveUntil As Integer = 0
    ''' <summary>
    ''' nr indexes the global fvcx array, which supplies the camera, its name, its images and the
    ''' motion data that every method here uses.
    ''' </summary>
    Sub New(ByVal nr As Integer)
        fvcxnr = nr
    End Sub
    Public Property localsave_property() As frmvcx.localsavestruc
        Get
            Return localsave
        End Get
        Set(ByVal Value As frmvcx.localsavestruc)
            Dim prevactive As Boolean
            prevactive = localsave.active
            localsave = Value

            ' Only a change in the active flag starts or stops the timer; assigning the same state
            ' just updates the settings.
            If prevactive <> localsave.active Then
                If localsave.active Then
                    ' Activation is refused when the camera itself is inactive; active then reads
                    ' False, and manage_localsave stops the timer.
                    If Not RenreNex.globals.fvcx(fvcxnr).cam_property.active Then localsave.active = False
                End If
                manage_localsave()
            End If

            ' An interval of zero or less keeps the previous timer interval; for example, 5
            ' seconds gives 5000 ms.
            If localsave.saveinterval > 0 Then
                TimerGrabFrame.Interval = localsave.saveinterval * 1000
            End If
        End Set
    End Property

    Public Property errormessage() As String
        Get
            Return errmsg
        End Get
        Set(ByVal Value As String)
            errmsg = Value
        End Set
    End Property
    Public Sub manage_localsave()
        If localsave.active Then

            If localsave.saveinterval > 0 Then TimerGrabFrame.Interval = localsave.saveinterval * 1000
            ' Startup delay: with MotionIgnoreFirst set to 10, ticks during the next 10000 ms only
            ' clear the motion level, so motion seen while starting up does not trigger a save.
            dontSaveUntil = Environment.TickCount + localsave.motion.MotionIgnoreFirst * 1000
            ' AutoReset keeps the timer firing every interval until it is disabled here or by the
            ' Elapsed handler.
            TimerGrabFrame.AutoReset = True
            TimerGrabFrame.Enabled = True
            RenreNex.utils.UpdateServerLog = "Start Local Save timer " & RenreNex.globals.fvcx(fvcxnr).camName()
        Else
            RenreNex.utils.UpdateServerLog = "Stop Local Save timer " & RenreNex.globals.fvcx(fvcxnr).camName()
            TimerGrabFrame.Enabled = False
        End If

    End Sub

    Dim dm As Boolean
    Public Sub TimerGrabFrame_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerGrabFrame.Elapsed
        ' Does local save with motion controll
        If dontSaveUntil > Environment.TickCount Then
            If RenreNex.globals.debugactive Then RenreNex.globals.logger.write(RenreNex.globals.fvcx(fvcxnr).camName() & " Local Save not saving, not time yet")

            ' but reset motion level
            motionpic = RenreNex.globals.fvcx(fvcxnr).motionpiclocalsave
            ' The level is zeroed on the local copy and then assigned back to the camera, so the
            ' change takes effect there.
            motionpic.motionlevel = 0
            RenreNex.globals.fvcx(fvcxnr).motionpiclocalsave = motionpic
            Exit Sub
        End If

        ' Ticks that arrive before the program reports started do nothing and leave the timer
        ' running.
        If Not RenreNex.globals.started Then Exit Sub

        ' second test 
        If Not localsave.active Then
            If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("local save is not active, stop timer")
            ' Stops the timer from inside the handler when saving was deactivated without going
            ' through manage_localsave.
            TimerGrabFrame.Enabled = False
            Exit Sub
        End If

        ' third test 
        If dm Then
            ' seems that we get triggers faster than doLocalSave can be completed
            If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("Timer LocalSaver TimerGrabFrame still running?")
            Exit Sub
        End If
        ' Raised before saving and cleared only after the branch completes, so an overlapping tick
        ' returns early instead of saving a second time.
        dm = True
        If localsave.motion.motioncheck Then

            If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("local save timer motion check")
            motionpic = RenreNex.globals.fvcx(fvcxnr).motionpiclocalsave
            ' A save happens only when the level reaches MotionTrigger; for example, with a
            ' trigger of 50, a level of 72 saves and a level of 30 is left untouched.
            If motionpic.motionlevel >= localsave.motion.MotionTrigger Then
                'if motion above trigger level then store one image and reset tirgger
                motionpic.motionlevel = 0

                ' reset trigger so it can be set by the grabber
                RenreNex.globals.fvcx(fvcxnr).motionpiclocalsave_property = motionpic
                Dim mf As String

                ' Time-named files use the image's own capture time from the motion record rather
                ' than the current time.
                If localsave.LocalSaveTimeFile Then
                    mf = localsave.LocalSaveDir & "/" & motionpic.imagetime & ".jpg"
                    doLocalSave(motionpic.image, mf)
                Else
                    ' Otherwise the name comes from the byte-array overload, which returns an
                    ' empty string when writing failed.
                    mf = doLocalSave(RenreNex.utils.img2bytes(motionpic.image))
                End If
                ' Any non-empty file name compares greater than the empty string, so email is
                ' attempted only when a name exists.
                If (localsave.motion.motionemailonmotion) And (mf > "") Then
                    Try
                        RenreNex.globals.fvcx(fvcxnr).motionemail_send(mf, localsave.motion, True, "", "")
                        If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("sent picture by email to " & localsave.motion.motionemail)

                    Catch ex As Exception
                        RenreNex.utils.myMsgBox("Picture Email " & RenreNex.globals.fvcx(fvcxnr).camName() & " failed " & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Picture Email")
                        ' reset motionemailonmotion after failing
                        localsave.motion.motionemailonmotion = False
                        If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("failed to email picture " & ex.Message)
                    End Try
                End If
            End If
        Else
            If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("local save timer")
            doLocalSave()
        End If
        dm = False
    End Sub
    ''' <summary>
    ''' Writes an already captured image to a path chosen by the caller; errors go to the warning
    ''' log, and the last-save time and location are updated only after the write succeeds.
    ''' </summary>
    Private Sub doLocalSave(ByVal image As Image, ByVal f As String)
        Try
            Dim bw As New BinaryWriter(File.OpenWrite(f))

            RenreNex.utils.UpdateServerLog = RenreNex.globals.fvcx(fvcxnr).camName() & " saved " & f
            bw.Write(RenreNex.utils.img2bytes(image))
            bw.Close()
            bw = Nothing

            RenreNex.globals.fvcx(fvcxnr).localsavelastsave = Now
            RenreNex.globals.fvcx(fvcxnr).localsavelastloc = f
        Catch ex As Exception
            ' not really a const server log but an error
            RenreNex.utils.WarningServerLog = "Error saving picture: " & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Builds the target name and writes the raw bytes, returning the full path or an empty string
    ''' on any error. Example: directory cams with file front gives cams/front.jpg, while front.jpg
    ''' is used unchanged.
    ''' </summary>
    Public Function doLocalSave(ByVal b() As Byte) As String
        Dim bw As BinaryWriter
        Dim f As String

        ' saves byte to local file

        Try
            If localsave.LocalSaveTimeFile Then
                f = localsave.LocalSaveDir & "/" & frmMain.myDateString() & ".jpg"
            Else
                f = localsave.LocalSaveDir & "/" & localsave.localsavefile
                ' The check is case-sensitive and matches .jpg anywhere in the name, so front.JPG
                ' becomes front.JPG.jpg.
                If f.IndexOf(".jpg") < 0 Then
                    ' if no specification then file is jpg
                    f = f & ".jpg"
                End If
            End If

            bw = New BinaryWriter(File.OpenWrite(f))
            RenreNex.utils.UpdateServerLog = RenreNex.globals.fvcx(fvcxnr).camName() & " saved " & f
            bw.Write(b)
            bw.Close()
            bw = Nothing

            RenreNex.globals.fvcx(fvcxnr).localsavelastsave = Now
            RenreNex.globals.fvcx(fvcxnr).localsavelastloc = f
        Catch ex As Exception
            If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("local save error " & ex.Message)
            Return ""
        End Try

        Return f

    End Function
    ''' <summary>
    ''' Returns an empty string when the camera is inactive or when grabbing, overlaying or saving
    ''' throws; exceptions are logged only in debug mode.
    ''' </summary>
    Public Function doLocalSave() As String
        Dim image As Image
        Dim mf As String
        ' Does a local save regardless of motion
        mf = ""
        Try
            If RenreNex.globals.fvcx(fvcxnr).cam_property.active Then
                image = RenreNex.globals.fvcx(fvcxnr).getCurrentImage
                ' overlay if wanted
                If localsave.SaveCaption Then
                    ' The caption overlay is drawn on the grabbed image before encoding, so the
                    ' saved file contains the caption.
                    image = RenreNex.globals.fvcx(fvcxnr).Overlay.DoOverlay(image, RenreNex.globals.fvcx(fvcxnr).CaptionInfo_property, True)
                End If
                mf = doLocalSave(RenreNex.utils.img2bytes(image))
                image = Nothing
            End If

        Catch ex As Exception
            If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("doLocalSave Error " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        Return mf
    End Function
End Class
