Imports System.Timers
Namespace RenreNex
''' <summary>
''' Records a camera's video, on the pattern of LocalSaver and ftpSaver: real time through the
''' capture control's capture to file, or single frames that dovideosave adds on motion or web access.
''' </summary>
Public Class VideoSaver
    Friend WithEvents TimerTimeLimit As New System.Timers.Timer
    Dim videosave As New frmvcx.videosavestruc
    Dim fvcxnr As Integer
    ''' <summary>
    ''' Environment.TickCount of the last frame added while keeping on recording after motion.
    ''' </summary>
    Dim lastframetick As Integer = 0
    ''' <summary>
    ''' The camera's picture that was added last.
    ''' </summary>
    Dim lastimage As Image

    Public Sub New(ByVal camnr As Integer)
        fvcxnr = camnr
    End Sub

    ''' <summary>
    ''' The saver holds the live state (svactive, lastsvactive, svcaptured, svkeeprecordinguntil);
    ''' a new value changes the settings only. Recording starts or stops when active changes.
    ''' </summary>
    Public Property videosave_property() As frmvcx.videosavestruc
        Get
            Return videosave
        End Get
        Set(ByVal value As frmvcx.videosavestruc)
            Dim live As frmvcx.videosavestruc = videosave
            videosave = value
            videosave.svactive = live.svactive
            videosave.lastsvactive = live.lastsvactive
            videosave.svcaptured = live.svcaptured
            videosave.svkeeprecordinguntil = live.svkeeprecordinguntil
            If live.active <> videosave.active Then
                ' Recording cannot be switched on for an inactive camera.
                If videosave.active AndAlso Not fvcx(fvcxnr).cam_property.active Then
                    UpdateServerLog = "Video Save " & fvcx(fvcxnr).camName & " needs an active camera"
                    videosave.active = False
                End If
                manage_savevideo(videosave.active)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starting opens svdirectory/svfilename (or a time-based name) with the file type's extension
    ''' when it has none, and arms the time limit; stopping closes the file. A recording that ends
    ''' by a limit also clears active.
    ''' </summary>
    Public Sub manage_savevideo(ByVal start As Boolean)
        Dim vcx As AxVIDEOCAPXLib.AxVideoCapX = fvcx(fvcxnr).vcx
        videosave.lastsvactive = videosave.svactive
        If start Then
            If videosave.svactive Then Exit Sub
            Dim ext As String = "." & LCase(videosave.svfiletype)
            Dim f As String
            If videosave.svfilenametimebased Then
                f = videosave.svdirectory & "/" & frmMain.myDateString() & ext
            Else
                f = videosave.svdirectory & "/" & videosave.svfilename
                If IO.Path.GetExtension(f) = "" Then f = f & ext
            End If
            Try
                vcx.CaptureFileName = f
                If videosave.svfiletype = "WMV" Then
                    If fvcx(fvcxnr).vserver.currentvsprofile >= 0 Then vcx.ProfileIndex = fvcx(fvcxnr).vserver.currentvsprofile
                Else
                    vcx.VideoCodecQuality = videosave.svcodecquality
                End If
                Dim ok As Boolean
                If videosave.svrecordtype = "RealTime" Then
                    vcx.CaptureAudio = videosave.svrecordaudio AndAlso vcx.AudioDeviceIndex >= 0
                    ok = vcx.StartCapture()
                Else
                    ok = vcx.StartSingleFrameCapture(videosave.svframerate)
                End If
                If Not ok Then Throw New IO.IOException("capture did not start")
                videosave.svactive = True
                videosave.svcaptured = 0
                videosave.svkeeprecordinguntil = 0
                If videosave.svtimelimitactive AndAlso videosave.svtimelimit > 0 Then
                    TimerTimeLimit.Interval = videosave.svtimelimit * 1000
                    TimerTimeLimit.AutoReset = False
                    TimerTimeLimit.Start()
                End If
                UpdateServerLog = "Start " & videosave.svrecordtype & " Video Save " & fvcx(fvcxnr).camName & " to " & f
            Catch ex As Exception
                If debugactive Then logger.write("video save start error " & ex.Message)
                WarningServerLog = "Video Save " & fvcx(fvcxnr).camName & " to " & f & " failed: " & ex.Message
                videosave.active = False
            End Try
        Else
            TimerTimeLimit.Stop()
            ' Cleared first, so dovideosave adds nothing to a file that is closing.
            Dim wasrecording As Boolean = videosave.svactive
            videosave.svactive = False
            videosave.svkeeprecordinguntil = 0
            videosave.active = False
            If wasrecording Then
                Try
                    If videosave.svrecordtype = "RealTime" Then
                        vcx.StopCapture()
                    Else
                        vcx.StopSingleFrameCapture()
                    End If
                Catch ex As Exception
                    If debugactive Then logger.write("video save stop error " & ex.Message)
                End Try
                UpdateServerLog = "Stop Video Save " & fvcx(fvcxnr).camName & " " & vcx.CaptureFileName
            End If
        End If
    End Sub

    Public Sub TimerTimeLimit_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerTimeLimit.Elapsed
        UpdateServerLog = "Video Save " & fvcx(fvcxnr).camName & " reached its time limit"
        ' Ended as the camera form's Stop ends it, so the camera lets go of this saver.
        Dim vs As frmvcx.videosavestruc = fvcx(fvcxnr).videosave_property
        vs.active = False
        fvcx(fvcxnr).videosave_property = vs
    End Sub

    ''' <summary>
    ''' Single-frame modes: SingleFrameMotion adds the camera's current picture, once, when level reaches the
    ''' trigger (the auto level with svautotrigger) and keeps adding at most two a second for
    ''' svkeeprecording seconds after; SingleFrameWeb adds one per call.
    ''' </summary>
    Public Sub dovideosave(ByVal level As Integer, ByVal autolevel As Integer)
        If Not videosave.svactive Or videosave.svrecordtype = "RealTime" Then Exit Sub
        Dim img As Image = fvcx(fvcxnr).getCurrentImage
        If img Is Nothing Then Exit Sub
        If videosave.svrecordtype = "SingleFrameMotion" Then
            ' The level stays until the next measurement, so each picture is added once only.
            If img Is lastimage Then Exit Sub
            Dim trigger As Integer = If(videosave.svautotrigger, autolevel, videosave.svmotiontrigger)
            If level >= trigger Then
                videosave.svkeeprecordinguntil = Environment.TickCount + videosave.svkeeprecording * 1000
            ElseIf Environment.TickCount > videosave.svkeeprecordinguntil OrElse Environment.TickCount < lastframetick + 500 Then
                Exit Sub
            End If
        End If
        Try
            lastimage = img
            If videosave.svstorecaption Then img = fvcx(fvcxnr).Overlay.DoOverlay(img, fvcx(fvcxnr).CaptionInfo_property, True)
            If fvcx(fvcxnr).vcx.CaptureSingleFrame(img) Then
                videosave.svcaptured += 1
                lastframetick = Environment.TickCount
            End If
        Catch ex As Exception
            If debugactive Then logger.write("dovideosave error " & ex.Message)
        End Try
    End Sub
End Class
End Namespace
