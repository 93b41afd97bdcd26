' Drives a pan/tilt/zoom device of one of three kinds for one camera entry, chosen by a type
' letter "C", "L" or "T". Callers put text requests into movequeue. The WorkToDo thread turns
' relative moves, homing and zoom into MyMoveSphere calls, and hands absolute "pos-" requests to
' short-lived DoMove threads, which split them into relative steps or absolute axis moves.
' MyMoveSphere queues one direction and step and drains that queue at once on the calling thread,
' holding the movequeue lock while hardware calls run so moves from different threads don't
' interleave. Position is tracked in software as step counters hcpos/vcpos kept within per-type
' limits and mirrored into hpos/vpos scaled to the view range, while ismoving and lastmoving feed
' the busy checks callers use.
Option Strict Off
Option Explicit On
Imports System.Threading
Imports System.Timers
Imports RenreNex.RenreNex

''' <summary>
''' Lifecycle: construct, call OpenTiltPanDevice (which sets limits and creates the worker thread),
''' then start_mover; requests then go into movequeue; stop_mover ends the loops and CloseDevice
''' releases the handle. The worker, DoMove threads, MoveHome threads and the timer handler all read
''' and write the same fields.
''' </summary>
Public Class mover

    ''' <summary>
    ''' In movequeue, move holds command text such as "left-3", "home" or "pos-30,-20,50"; in the
    ''' internal queue it holds a plain direction keyword. stepsize is in device step units, or a
    ''' zoom percentage for zoom commands.
    ''' </summary>
    Public Structure movestruc ' these save the info for each move request
        Public move As String
        Public stepsize As Integer

    End Structure

    ''' <summary>
    ''' Created only for type "T" devices after a successful open; it fires every 30 seconds.
    ''' </summary>
    Private WithEvents movetimer As System.Timers.Timer
    Dim debugactive As Boolean
    Public ismoving As Boolean
    ''' <summary>
    ''' Environment.TickCount when the last move finished; spheremoving reports busy for
    ''' DelayIsMoving milliseconds after this.
    ''' </summary>
    Public lastmoving As Integer
    ''' <summary>
    ''' Handle returned by the open call; a value above 0 means the device is open.
    ''' </summary>
    Private hDevice As Integer
    ''' <summary>
    ''' Device string kept so TpReOpen can reopen the same device.
    ''' </summary>
    Private inDevice As String
    ''' <summary>
    ''' Type letter that selects which CamControl calls every move, zoom and close method uses.
    ''' </summary>
    Private tDevice As String
    Private Shared minstepdelay As Integer = 200 ' minimum step delay in milliseconds
    Public Shared Event MoveSphere(ByVal data As String, ByVal stepsize As Integer)
    Private Shared stepdelay As Integer
    Private Shared laststep As Integer
    Private workerRunning As Boolean = False
    ''' <summary>
    ''' Set on open: 7500 ms for type C, 5000 ms for types L and T.
    ''' </summary>
    Private DelayIsMoving As Integer
    Private CamControl As CamControl
    ''' <summary>
    ''' Public input queue read by WorkToDo; also the lock object that serializes hardware moves in
    ''' DoMyMoveSphere.
    ''' </summary>
    Public movequeue As MoveQueueClass
    ''' <summary>
    ''' Holds "pos-" requests for the DoMove threads.
    ''' </summary>
    Private doMoveQueue As MoveQueueClass
    ''' <summary>
    ''' Holds direction/step pairs that DoMyMoveSphere drains.
    ''' </summary>
    Private doMyMoveQueue As MoveQueueClass
    ''' <summary>
    ''' Set by stop_mover; checked by the worker loop, both queue drains and most busy-waits.
    ''' </summary>
    Private moverabort As Boolean = False
    Private Worker As Thread
    ''' <summary>
    ''' Default limits in step units for types L and T: pan and tilt ±100, finest step 5.
    ''' </summary>
    Private logihmin As Integer = -100
    Private logihmax As Integer = 100
    Private logivmin As Integer = -100
    Private logivmax As Integer = 100
    Private logiminstep As Integer = 5
    ''' <summary>
    ''' Default limits for type C: pan ±70, tilt ±30, finest step 10. OpenTiltPanDevice copies the
    ''' matching set into hmin..minstep.
    ''' </summary>
    Private limohmin As Integer = -70
    Private limohmax As Integer = 70
    Private limovmin As Integer = -30
    Private limovmax As Integer = 30
    Private limominstep As Integer = 10
    Private fvcxnr As Integer = -1
    Private camname As String = ""
    ''' <summary>
    ''' hpos/vpos are the position scaled into the view range hminv..hmaxv and vminv..vmaxv, as
    ''' opposed to the raw step counters below.
    ''' </summary>
    Public vpos As Integer
    Public hpos As Integer
    Public zpos As Double
    Private vcpos As Integer ' step count in the vertical direction
    Private hcpos As Integer ' step count in the horizontal direction
    ''' <summary>
    ''' Active limits for the step counters. OpenTiltPanDevice overwrites them by type, so
    ''' setboundaries must be called after opening to take effect.
    ''' </summary>
    Public vmin As Integer
    Public vmax As Integer
    Public hmin As Integer
    Public hmax As Integer
    Public minstep As Integer
    Public hminv As Integer = -100
    Public hmaxv As Integer = 100
    Public vminv As Integer = -100
    Public vmaxv As Integer = 100
    ''' <summary>
    ''' Computed once from the initializers at construction, giving 200 each; later changes to
    ''' hminv..vmaxv do not update them.
    ''' </summary>
    Public widthv As Integer = hmaxv - hminv
    Public heightv As Integer = vmaxv - vminv
    Public alternativeHoming As Boolean = False ' if set to TRUE uses the old Homing procedure
    Public active As Boolean
    Private workerassigned As Boolean
    Public invertleftright As Boolean = False
    Public invertupdown As Boolean = False
    Private thisspherename As String
    ''' <summary>
    ''' Arrow bits for the LEDs of type T devices; each move adds a duration value from
    ''' TPledduration.
    ''' </summary>
    Private tparrowup As Byte = 1
    Private tparrowdown As Byte = 2
    Private tparrowleft As Byte = 4
    Private tparrowright As Byte = 8
    Private timercounter As Integer = 10


    ''' <summary>
    ''' Stores the entry index used for fvcx lookups (camera name, zoom properties) and creates the
    ''' three queues. No device is opened and no thread is created here.
    ''' </summary>
    Public Sub New(ByVal myfvcxnr As Integer, ByVal debugflag As Boolean)

        debugactive = debugflag ' debugflag is passed in so that the user can toggle debugging on and off, and also be sure it is on for critical configuration activities
        fvcxnr = myfvcxnr
        camname = fvcx(fvcxnr).camName()
        CamControl = New CamControl()
        active = False
        ismoving = False
        workerassigned = False
        movequeue = New MoveQueueClass()
        doMoveQueue = New MoveQueueClass()
        doMyMoveQueue = New MoveQueueClass()
    End Sub

    ' provide the Alternative Homing Procedure flag
    Public Sub setAlternativeHoming(ByVal ah As Boolean)
        ' Chooses which branch the "home" case in DoMyMoveSphere takes.
        alternativeHoming = ah
    End Sub

    ' set the min and max distance for the stepper motor
    Public Sub setboundaries(ByVal xmin As Integer, ByVal xmax As Integer, ByVal ymin As Integer, ByVal ymax As Integer)

        ' x is taken as the horizontal range and y as the vertical.
        vmin = ymin
        vmax = ymax
        hmin = xmin
        hmax = xmax
    End Sub

    ' return the name of the selected Tilt/Pan device
    Public Function getSphereName() As String

        ' Set only when getSelected finds a match; stays Nothing until then.
        getSphereName = thisspherename
    End Function

    Public Function moving() As Boolean
        ' For type L the hardware busy flag also counts, so a move still running on the device
        ' after the software step returned reports True. Other types rely on ismoving alone.
        If tDevice = "L" Then
            moving = CamControl.LSBusy(hDevice) > 0 Or ismoving
        Else
            moving = ismoving
        End If
    End Function

    Public Sub TpReOpen()
        ' Closes and reopens the stored device string through TPOpen. Only on success does it mark
        ' the device active and restart the timer; the worker thread and limits are left as they
        ' were.
        CloseDevice()
        hDevice = CamControl.TPOpen(inDevice)
        If hDevice > 0 Then
            active = True
            If movetimer IsNot Nothing Then movetimer.Start()
        End If
    End Sub

    Public Sub OpenTiltPanDevice(ByVal device As String, ByVal camtype As String)

        ' An already-open device is closed first, so opening again replaces the handle.
        If active Then
            CloseDevice()

        End If
        tDevice = camtype
        inDevice = device

        ' Open the device depending on the type
        Select Case tDevice
            Case "T"
                ' On success, only type T gets the 30-second timer.
                hDevice = CamControl.TPOpen(inDevice)

                If hDevice > 0 Then
                    movetimer = New Timers.Timer()
                    movetimer.AutoReset = True
                    movetimer.Interval = 30000 ' 30 seconds
                    movetimer.Start()
                End If
            Case "C", "L"
                ' Types C and L share OpenDevice. Any other letter leaves hDevice unchanged.
                hDevice = CamControl.OpenDevice(device)
        End Select

        ' On success the limits, finest step and busy delay come from the type, and the busy
        ' window restarts from now.
        If hDevice > 0 Then
            active = True
            ismoving = False
            lastmoving = Environment.TickCount

            Select Case camtype
                Case "C"
                    vmin = limovmin
                    vmax = limovmax
                    hmin = limohmin
                    hmax = limohmax
                    minstep = limominstep
                    DelayIsMoving = 7500

                Case "L", "T"
                    vmin = logivmin
                    vmax = logivmax
                    hmin = logihmin
                    hmax = logihmax
                    minstep = logiminstep
                    DelayIsMoving = 5000

            End Select

            ' The worker is created but not started; start_mover starts it. A .NET thread can be
            ' started only once, so start_mover belongs after each successful open.
            Worker = New Thread(AddressOf WorkToDo)
            Worker.Name = "mover WorkToDo " + camname
        Else
            ' On failure the device stays inactive, no thread is created, and a warning goes to
            ' the server log.
            utils.WarningServerLog = "Opening Tilt/Pan Device for " + camname + " failed"
            If debugactive Then
                logger.write("Opening Tilt/Pan Device for " + camname + " failed")
            End If
        End If

    End Sub

    ' MyMoveSphere puts a move in the queue and carries it out
    Private Sub MyMoveSphere(ByVal direction As String, ByVal stepsize As Integer)
        ' Ignored while no device is open. The move is queued and then drained on the caller's
        ' thread, so the call normally returns after it has run. If another thread drains at the
        ' same time, either thread may take the entry.
        If Not active Then Exit Sub
        Dim thismove As New movestruc
        thismove.move = direction
        thismove.stepsize = stepsize

        ' put in the queue
        SyncLock (doMyMoveQueue)
            doMyMoveQueue.Enqueue(thismove)
        End SyncLock

        DoMyMoveSphere()

    End Sub


    ' DoMyMoveSphere works off the queued moves and sends them to the hardware
    Private Sub DoMyMoveSphere()

        Try
            Dim movestep As movestruc
            Dim direction As String
            ' delay is shared by the whole drain, so for type L the total wait for the device to
            ' go idle is capped at 5 seconds across all moves, not per move.
            Dim delay As Integer = 5000
            Dim stepsize As Integer
            While Not moverabort
                SyncLock (doMyMoveQueue)
                    If doMyMoveQueue.Count = 0 Then Exit While
                    ' The dequeue is under the doMyMoveQueue lock, but the move itself runs
                    ' outside it, so other threads can keep queuing meanwhile.
                    movestep = doMyMoveQueue.Dequeue
                End SyncLock

                direction = movestep.move
                stepsize = movestep.stepsize

                If tDevice = "L" Then
                    While CamControl.LSBusy(hDevice) > 0 And delay > 0 And Not moverabort
                        Thread.Sleep(100)
                        delay -= 100
                    End While
                End If

                utils.UpdateServerLog = camname + " move " + movestep.move

                ' Holding movequeue while the hardware calls run keeps moves from several threads
                ' from interleaving. It also makes WorkToDo wait before dequeuing its next
                ' request.
                SyncLock (movequeue)
                    Select Case direction
                        Case "up"
                            ' The requested step shrinks by minstep until it fits under the limit.
                            ' With vcpos 90, vmax 100, minstep 5 and step 25, the totals 115, 110
                            ' and 105 fail and 10 fits, so the device moves 10 and vcpos becomes
                            ' 100. If no step of at least minstep fits, nothing moves.
                            Do While stepsize >= minstep
                                If vcpos + stepsize <= vmax Then
                                    ' Inversion swaps only the hardware direction; the counter
                                    ' still follows the requested direction.
                                    If invertupdown Then
                                        MoveDown(stepsize)
                                    Else
                                        MoveUp(stepsize)
                                    End If
                                    vcpos += stepsize
                                    ' Scales the counter into the view range. For L/T both ranges
                                    ' are 200, so vpos equals vcpos. For C (range 60), vcpos 30
                                    ' gives 30*200/60 = 100. The Double result is rounded on
                                    ' assignment to Integer.
                                    vpos = (vcpos * widthv) / (vmax - vmin)
                                    Exit Do
                                End If
                                stepsize -= minstep
                            Loop


                        Case "down"
                            Do While stepsize >= minstep
                                ' Same shrinking rule as "up", checked against the lower limit
                                ' vmin.
                                If vcpos - stepsize >= vmin Then
                                    If invertupdown Then
                                        MoveUp(stepsize)
                                    Else
                                        MoveDown(stepsize)
                                    End If
                                    vcpos -= stepsize
                                    vpos = (vcpos * widthv) / (vmax - vmin)
                                    Exit Do
                                End If
                                stepsize -= minstep
                            Loop
                        Case "left"
                            Do While stepsize >= minstep
                                ' Horizontal moves are checked against hmin/hmax and scaled with
                                ' the horizontal range.
                                If hcpos - stepsize >= hmin Then
                                    If invertleftright Then
                                        MoveRight(stepsize)
                                    Else
                                        MoveLeft(stepsize)
                                    End If
                                    hcpos -= stepsize
                                    hpos = (hcpos * heightv) / (hmax - hmin)
                                    Exit Do
                                End If
                                stepsize -= minstep
                            Loop
                        Case "right"
                            Do While stepsize >= minstep
                                ' Mirror of "left" against the upper limit hmax.
                                If hcpos + stepsize <= hmax Then
                                    If invertleftright Then
                                        MoveLeft(stepsize)
                                    Else
                                        MoveRight(stepsize)
                                    End If
                                    hcpos += stepsize
                                    hpos = (hcpos * heightv) / (hmax - hmin)
                                    Exit Do
                                End If
                                stepsize -= minstep
                            Loop
                        Case "home"
                            If alternativeHoming Then
                                ' Moves down and right by more than the counted distance from the
                                ' current position, then up by vmax and left by hmax. The point
                                ' where it ends becomes zero on all counters.
                                MoveDown(vmax + vcpos)
                                MoveDown(vmax)
                                MoveRight(hmax - hcpos)
                                MoveRight(hmax)
                                MoveUp(vmax)
                                MoveLeft(hmax)
                                hpos = 0
                                vpos = 0
                                hcpos = 0
                                vcpos = 0
                            Else
                                ' MoveHome runs on its own thread, so this drain and the movequeue
                                ' lock are released at once. The counters reset only when that
                                ' thread finishes, and MoveHome does not take the lock.
                                Dim t As New Thread(AddressOf MoveHome)
                                t.Name = "MoveHome " + camname
                                t.Start()
                            End If

                        Case "zoom"
                            ' "zoom" also sets the view zoom through Zoom, while "zoom_internal"
                            ' only drives the device.
                            Zoom(stepsize)
                        Case "zoom_internal"
                            zoom_internal(stepsize)
                    End Select

                End SyncLock ' movequeue
            End While ' count > 0
            ' After an abort, remaining queued moves are discarded rather than run later.
            If moverabort Then
                SyncLock (doMyMoveQueue)
                    doMyMoveQueue.Clear()
                End SyncLock
            End If
        Catch ex As Exception
            ' Errors are logged under the global debug flag, not this instance's flag.
            If globals.debugactive Then
                logger.write(camname + " doMyMove Error: " + ex.Message)
            End If
        End Try
    End Sub

    Public Sub setDevice(ByVal device As Integer, ByVal camnr As Integer)
        hDevice = device
    End Sub

    Public Sub start_mover() 'starts the mover thread assigned, allows the thread to run

        ' Requires a Worker created by a successful OpenTiltPanDevice. moverabort is cleared
        ' before Start so the loop condition lets the thread run.
        moverabort = False
        Worker.Start()
        active = True
        ismoving = False

    End Sub

    ' stops the mover thread
    Public Sub stop_mover()

        ' Only flags are set. The worker leaves its loop at its next check, and drains and most
        ' busy-waits stop early. The device stays open and nothing waits for threads to end.
        workerRunning = False
        moverabort = True
        ismoving = False
    End Sub

    Public Sub CloseDevice()
        Try
            ' Type T stops its timer and releases the device before closing; other types use the
            ' generic close.
            Select Case tDevice
                Case "T"
                    If movetimer IsNot Nothing AndAlso movetimer.Enabled Then
                        movetimer.Stop()
                    End If
                    CamControl.TPRelax(hDevice)
                    CamControl.TPClose(hDevice)

                Case Else
                    CamControl.CloseDevice(hDevice)
            End Select
        Catch ex As Exception
            If debugactive Then
                logger.write("mover.CloseDevice Error: " + ex.Message)
            End If
        End Try

        ' Cleared even if closing threw, so later move requests are ignored.
        active = False
    End Sub

    ' WorkToDo runs continuously until the thread is stopped or the program closed. It pulls values off of the movequeue and carries them out
    Public Sub WorkToDo()
        Dim thismove As movestruc
        workerRunning = True

        ' Runs until the shared abort flag, stop_mover or a cleared workerRunning ends it.
        While Not abort And workerRunning And Not moverabort
            ' Count is read without the lock; only the dequeue is locked. While the device is
            ' inactive or the queue is empty, the thread sleeps config.ThreadSleepTime.
            If active And movequeue.Count > 0 Then
                SyncLock (movequeue)
                    thismove = movequeue.Dequeue
                    ismoving = True
                End SyncLock

                ' The first two characters pick relative moves ("le", "up", "do", "ri").
                ' Everything else is matched by substring in the Case Else branch.
                Select Case thismove.move.Substring(0, 2) ' where thismove.move is text showing direction, stepsize
                    Case "le", "up", "do", "ri"
                        Dim moveparms(1) As String
                        ' A suffix without a comma is read as a whole-number multiplier: "left-3"
                        ' with stepsize 10 becomes a 30-step move.
                        moveparms = thismove.move.Split("-")
                        ' if there is a config that amplifies the step size for each camera, we do it here
                        If moveparms.Length > 1 AndAlso moveparms(1).IndexOf(",") < 0 Then
                            thismove.stepsize = thismove.stepsize * CInt(moveparms(1))
                        End If
                        ' A move is issued only while the counter is not already at that limit. A
                        ' request at the limit is dropped, but ismoving and lastmoving are still
                        ' updated.
                        If moveparms(0).IndexOf("left") > -1 And hcpos > hmin Then
                            MyMoveSphere("left", thismove.stepsize)
                        ElseIf moveparms(0).IndexOf("right") > -1 And hcpos < hmax Then
                            MyMoveSphere("right", thismove.stepsize)
                        ElseIf moveparms(0).IndexOf("up") > -1 And vcpos < vmax Then
                            MyMoveSphere("up", thismove.stepsize)
                        ElseIf moveparms(0).IndexOf("down") > -1 And vcpos > vmin Then
                            MyMoveSphere("down", thismove.stepsize)
                        End If
                        If debugactive Then
                            logger.write(camname + " movetimer " + moveparms(0) + " " + Str(movequeue.Count))
                        End If
                        ' Stamping lastmoving keeps spheremoving reporting busy for DelayIsMoving
                        ' after the move.
                        ismoving = False
                        lastmoving = Environment.TickCount

                    Case Else
                        If thismove.move.IndexOf("home") > -1 Then
                            MyMoveSphere("home", thismove.stepsize)
                            ismoving = False
                            lastmoving = Environment.TickCount
                        ElseIf thismove.move.IndexOf("zoom_internal") > -1 Then
                            MyMoveSphere("zoom_internal", thismove.stepsize)
                            ismoving = False
                            lastmoving = Environment.TickCount
                        ElseIf thismove.move.IndexOf("zoom") > -1 Then
                            MyMoveSphere("zoom", thismove.stepsize)
                            ismoving = False
                            lastmoving = Environment.TickCount
                        ElseIf thismove.move.IndexOf("pos-") > -1 Then
                            If globals.debugactive Then
                                logger.write(camname + " DoMove Queue: " + thismove.move)
                            End If
                            SyncLock (doMoveQueue)
                                doMoveQueue.Enqueue(thismove.move)
                            End SyncLock

                            Dim t As New Thread(AddressOf DoMove)
                            t.Name = "DoMove " + camname
                            t.Start()
                        End If


                End Select
                If debugactive Then
                    logger.write(camname + "  moved")
                End If
            Else

                Thread.Sleep(config.ThreadSleepTime)
            End If

        End While

        ' Absolute moves still queued when the worker stops are discarded.
        SyncLock (doMoveQueue)
            doMoveQueue.Clear()
        End SyncLock

    End Sub

    ' DoMove moves to the absolute positions queued as pos-h,v[,zoom]
    Public Sub DoMove()
        Dim x As Integer
        Dim thismove As movestruc
        Dim pos As Integer = 0 ' Position on the y (vertical) axis
        Dim posh As Integer = 0 ' Position on the x (horizontal) axis
        ' This local shadows the zpos field, which Zoom updates. It is declared outside the loop,
        ' so within one drain an entry without a zoom part reuses the previous entry's value.
        Dim zpos As Integer = 0
        Dim vc As Integer = 0
        Dim hc As Integer = 0
        Dim ih1 As Integer = 0
        Dim ih2 As Integer = 0
        Try

            ' ismoving stays True for the whole drain, covering every queued absolute move.
            ismoving = True
            ' Count is read outside the lock each round; the loop stops when the queue is empty or
            ' on abort.
            Do While doMoveQueue.Count > 0 And Not moverabort


                SyncLock (doMoveQueue)
                    thismove = doMoveQueue.Dequeue

                End SyncLock


                ' The first dash searched for below is the one in "pos-" itself.
                x = thismove.move.IndexOf("pos-") ' X is a bookmarker for the beginning of the position information

                Dim yp As Integer = 0
                Dim xp As Integer = 0
                Dim zp As Integer = 5
                Dim x1 As Integer = 0
                Dim x2 As Integer = 0
                Dim x3 As Integer = 0

                ' separate the pos-(x, y, z) coordinates
                yp = thismove.move.IndexOf("-", x) + 1
                ' Trace for "pos-30,-20,50": x=0, yp=4, x1=7, x2=11, giving posh 30, pos -20 and
                ' zpos 50. Without a third value x2 is 0 (IndexOf -1 plus 1), so pos takes the
                ' rest of the text and zpos is not set.
                x1 = thismove.move.IndexOf(",", yp) + 1
                x2 = thismove.move.IndexOf(",", x1 + 1) + 1
                Try
                    posh = CInt(thismove.move.Substring(yp, x1 - yp - 1))
                    pos = CInt(thismove.move.Substring(x1, If(x2 > 1, x2 - x1 - 1, thismove.move.Length - x1)))
                    If x2 > 1 Then
                        zpos = CInt(thismove.move.Substring(x2, thismove.move.Length - x2))

                    End If
                Catch ex As Exception
                    ' On a parse error, values parsed before the failure and values left from an
                    ' earlier entry are used.
                    If debugactive Then
                        logger.write(camname + " position error " + thismove.move + " " + ex.Message + ex.StackTrace + ex.Source)
                    End If
                End Try

                ' Converts view-range coordinates to step counts and clamps them to the limits.
                ' For type C, pos 100 with heightv 200 and tilt range 60 gives 30. For L/T the
                ' ranges match, so the value passes through.
                ih1 = pos / heightv * (vmax - vmin)
                ih2 = posh / widthv * (hmax - hmin)
                If ih1 < vmin Then ih1 = vmin
                If ih1 > vmax Then ih1 = vmax
                If ih2 < hmin Then ih2 = hmin
                If ih2 > hmax Then ih2 = hmax
                ' A target of 0,0 is handled as homing instead of a move.
                If ih1 = 0 And ih2 = 0 Then
                    MyMoveSphere("home", 0) ' call our code that actually handles the commands
                Else
                    Select Case tDevice
                        Case "C"
                            dolimomove(ih1, ih2)
                        Case "L"
                            dologimove(ih1, ih2)
                        Case "T"
                            ' The LED value 2 is set before the move and cleared to 0 after it
                            ' returns.
                            CamControl.TPSetLEDsB(hDevice, 2)
                            dotrapomove(ih1, ih2)
                            CamControl.TPSetLEDsB(hDevice, 0)
                    End Select

                End If
                ' Zoom is applied after the position move; a zero zoom value leaves the zoom
                ' unchanged.
                If zpos <> 0 Then
                    Zoom(zpos)
                End If

            Loop
            lastmoving = Environment.TickCount
            ismoving = False
        Catch ex As Exception
            ' On an error the busy flag is cleared but lastmoving is not stamped.
            ismoving = False
            If globals.debugactive Then
                logger.write(camname + " DoMove Error: " + ex.Message)
            End If
        End Try
    End Sub

    ' dolimomove is the code for the limo camera to move
    Public Sub dolimomove(ByVal vc As Integer, ByVal hc As Integer)
        Dim ih As Integer

        ' Type C moves are absolute and rounded to multiples of 10. CInt rounds halves to even, so
        ' hc 25 becomes 20, 35 becomes 40 and 47 becomes 50. Each axis is sent only if it differs
        ' from the counter.
        hc = CInt(hc / 10) * 10
        vc = CInt(vc / 10) * 10
        If hc <> hcpos Then
            ih = hc
            ' Inversion negates the absolute target sent to the device, while the counter keeps
            ' the uninverted value.
            If invertleftright Then ih = -hc
            CamControl.LMMovePan(hDevice, ih)
            hcpos = hc
            ' With the defaults, hc 70 and a pan range of 140 give hpos 70*200/140 = 100.
            hpos = (hc * widthv) / (hmax - hmin)

        End If
        If vc <> vcpos Then
            ih = vc
            If invertupdown Then ih = -vc
            CamControl.LMMoveTilt(hDevice, ih)
            vcpos = vc
            vpos = (vc * heightv) / (vmax - vmin)

        End If
    End Sub

    ' dotrapomove moves the Tilt/Pan device with decreasing step sizes
    Public Sub dotrapomove(ByVal vc As Integer, ByVal hc As Integer)
        Dim dif, pdel As Integer
        Dim minpause As Integer = 5000
        Dim step_change As Integer
        If vc > vcpos Then
            dif = vc - vcpos
            ' Splits the distance greedily into steps from 200 down by minstep. With minstep 5 and
            ' dif 237 this gives one 200 step and one 35 step, leaving 2, which is below minstep
            ' and not moved. Each piece goes through MyMoveSphere, so its limit checks and counter
            ' updates apply.
            For pdel = 200 To minstep Step -minstep
                Do While (dif - pdel) >= 0
                    MyMoveSphere("up", pdel)
                    dif -= pdel
                Loop
            Next
        ElseIf vc < vcpos Then
            dif = vcpos - vc
            For pdel = 200 To minstep Step -minstep
                Do While (dif - pdel) >= 0
                    MyMoveSphere("down", pdel)

                    dif -= pdel
                Loop
            Next
        End If
        ' The vertical axis is handled first, then the horizontal one, within the same call.
        If hc > hcpos Then
            dif = hc - hcpos
            For pdel = 200 To minstep Step -minstep
                Do While (dif - pdel) >= 0
                    MyMoveSphere("right", pdel)

                    dif -= pdel
                Loop
            Next
        ElseIf hc < hcpos Then
            dif = hcpos - hc
            For pdel = 200 To minstep Step -minstep
                Do While (dif - pdel) >= 0
                    MyMoveSphere("left", pdel)

                    dif -= pdel
                Loop
            Next
        End If

    End Sub

    'dologimove is the code that sends the commands out to the logitech PTZ to control the camera
    Public Sub dologimove(ByVal vc As Integer, ByVal hc As Integer)
        Dim dif, pdel As Integer
        Dim minpause As Integer = 5000
        If vc > vcpos Then
            dif = vc - vcpos
            ' Same greedy split as dotrapomove, but after each piece it waits until the device
            ' reports idle. These waits have no time limit.
            For pdel = 200 To minstep Step -minstep
                Do While (dif - pdel) >= 0
                    MyMoveSphere("up", pdel)
                    While CamControl.LSBusy(hDevice) > 0 ' Wait for the previous move to stop before stacking the next one up
                        Thread.Sleep(100)
                    End While
                    dif -= pdel
                Loop
            Next
        ElseIf vc < vcpos Then
            dif = vcpos - vc
            For pdel = 200 To minstep Step -minstep
                Do While (dif - pdel) >= 0
                    MyMoveSphere("down", pdel)
                    While CamControl.LSBusy(hDevice) > 0
                        Thread.Sleep(100)
                    End While
                    dif -= pdel
                Loop
            Next
        End If
        If hc > hcpos Then
            dif = hc - hcpos

            For pdel = 200 To minstep Step -minstep
                Do While (dif - pdel) >= 0
                    MyMoveSphere("right", pdel)
                    While CamControl.LSBusy(hDevice) > 0
                        Thread.Sleep(100)
                    End While
                    dif -= pdel
                Loop
            Next
        ElseIf hc < hcpos Then
            dif = hcpos - hc
            For pdel = 200 To minstep Step -minstep
                Do While (dif - pdel) >= 0
                    MyMoveSphere("left", pdel)
                    ' Only this last wait also stops on abort.
                    While CamControl.LSBusy(hDevice) > 0 And Not moverabort
                        Thread.Sleep(100)
                    End While
                    dif -= pdel
                Loop
            Next
        End If

    End Sub

    'the code below determines what is going on in the move queue
    Public Function status() As String
        ' Counts movequeue plus the internal queue; doMoveQueue is not included. Str puts a
        ' leading space before non-negative numbers, so three pending gives "busy  3".
        Dim l As Integer = movequeue.Count + doMyMoveQueue.Count
        If l > 0 Then
            status = "busy " + Str(l)
        ElseIf ismoving Then
            status = "busy 0"
        Else
            status = "idle"
        End If
    End Function

    Public Function spheremoving() As Boolean
        ' Busy if a move is running, if requests are queued, or within DelayIsMoving ms of the
        ' last finished move. With lastmoving at T and a 5000 ms delay, it reports True until
        ' T+5000.
        Dim mymove As Boolean = ismoving
        If Not mymove AndAlso (movequeue.Count + doMyMoveQueue.Count) > 0 Then
            If debugactive Then
                logger.write("More moves in the queue: " + Trim(Str(movequeue.Count + doMyMoveQueue.Count)))
            End If
            mymove = True
        End If
        If Not mymove AndAlso lastmoving + DelayIsMoving > Environment.TickCount Then
            mymove = True
        End If
        spheremoving = mymove

    End Function

    ' getTPDevice finds the Tilt/Pan device for a display string like C-1 (device name and number) and returns its device id

    Public Function getTPDevice(ByVal dispstring As String) As String

        Dim dev As String ' The device we want to use like C-1
        Dim devnr, ix As Integer
        Dim devlookup As String
        Dim c As Integer

        ' "C-1" gives ix 2, devnr 1 and dev "C". Because the last dash is used, "A-B-2" gives dev
        ' "A-B" and devnr 2.
        ix = dispstring.LastIndexOf("-") + 1
        devnr = CInt(dispstring.Substring(ix, dispstring.Length - ix))
        dev = dispstring.Substring(0, ix - 1)

        getTPDevice = ""
        c = 1 ' start with counting the first device
        ' TPdevicesnames and TPdeviceslist are read as parallel arrays: the devnr-th name
        ' (counting from 1) that starts with dev yields the id at the same index. StartsWith also
        ' matches longer names with the same prefix. An empty string is returned when nothing
        ' matches.
        For i As Integer = 0 To TPdevicesnames.Length - 1
            'Check if the device-string begins with the camera string
            If TPdevicesnames(i).StartsWith(dev) Then

                'If the device number matches the camera number
                If c = devnr Then
                    'return the device id corresponding to the device name & number
                    getTPDevice = TPdeviceslist(i)
                    Exit For
                End If
                c = c + 1
            End If
        Next
        If debugactive Then
            logger.write("getTPDevice: " + dispstring + " -> " + getTPDevice)
        End If

        Exit Function

    End Function

    'the code below retrieves the index of the given Tilt/Pan device

    Public Function getSelected(ByVal tpdevice As String, ByRef selected As Integer) As Boolean
        Dim myindex As Integer = 0
        getSelected = False
        selected = -1 ' mark the selected (=-1 for not found)
        Try
            ' The first id containing tpdevice as a substring wins. It sets thisspherename, which
            ' getSphereName returns. If nothing matches, the result is False and selected stays
            ' -1; an exception is logged and leaves those values.
            For myindex = 0 To TPdevicescount
                If TPdeviceslist(myindex).IndexOf(tpdevice) > -1 Then
                    thisspherename = TPdevicesnames(myindex)
                    selected = myindex
                    getSelected = True

                    Exit For
                End If
            Next
        Catch ex As Exception
            If globals.debugactive Then
                logger.write(camname + " getSelected Error " + ex.Message + vbCrLf + ex.StackTrace)
            End If
        End Try
    End Function

    ' the timer keeps the Tilt/Pan device alive while it is not moving
    Public Sub MoverTimer_elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles movetimer.Elapsed

        Dim pos As Integer = 0
        ' Combines the four arrow bits 1, 2, 4, 8 with 16.
        Dim ledstate As Byte = 1 + 2 + 4 + 8 + 16
        ' Runs on a timer thread. It touches the device only while no move is in progress; the
        ' returned values are not used.
        If Not ismoving Then ' Only if the camera is not moving
            pos = CamControl.TPSetLEDsA(hDevice, ledstate)
            pos = CamControl.TPReadPan(hDevice, pos)
        End If

    End Sub

    ' moveleft, right, down, up, and home are used to move the camera by calling the device driver
    Public Sub MoveLeft(ByVal step_size As Integer)
        ' Local copies make the whole call use the handle and type as they were at entry, even if
        ' another thread reopens the device meanwhile.
        Dim hDevice As Integer = Me.hDevice
        Dim tDevice As String = Me.tDevice
        Dim delay As Integer = 5000
        Dim myleft As Integer
        Select Case tDevice
            Case "C"
                ' camera
                myleft = CamControl.LMReadPan(hDevice)
                myleft -= step_size
                myleft = CamControl.LMMovePan(hDevice, myleft)

            Case "L"
                ' logi
                While CamControl.LSBusy(hDevice) > 0 And delay > 0 And Not moverabort
                    Thread.Sleep(100)
                    delay -= 100
                End While
                myleft = CamControl.LSMove(hDevice, "L", step_size)
            Case "T"
                ' trapoflower
                Dim result As Integer = 0
                ' The LED value is the arrow bit plus a duration; a step of 50 gives 4 + 64 = 68.
                result = CamControl.TPSetLEDsA(hDevice, tparrowleft + TPledduration(step_size))
                ' The pan value passed through myleft has the step subtracted and is sent as an
                ' absolute target. A result of -999 is logged as a failed move.
                result = CamControl.TPReadPan(hDevice, myleft)
                myleft = myleft - step_size
                result = CamControl.TPMovePan(hDevice, myleft)
                If debugactive And result = -999 Then logger.write("TPMovePan failed, Device = " + Str(hDevice) + " pan = " + Str(myleft))
        End Select
    End Sub
    Public Sub MoveRight(ByVal step_size As Integer)
        ' Same three-way pattern as MoveLeft with the step added to pan; the snapshot of handle
        ' and type applies here too.
        Dim hDevice As Integer = Me.hDevice
        Dim tDevice As String = Me.tDevice
        Dim delay As Integer = 5000
        Dim myright As Integer
        Select Case tDevice
            Case "C"
                ' camera
                myright = CamControl.LMReadPan(hDevice)
                myright = myright + step_size
                myright = CamControl.LMMovePan(hDevice, myright)
            Case "L"
                ' logi
                While CamControl.LSBusy(hDevice) > 0 And delay > 0 And Not moverabort
                    Thread.Sleep(100)
                    delay -= 100
                End While
                myright = CamControl.LSMove(hDevice, "R", step_size)
            Case "T"
                ' trapoflower
                Dim result As Integer = 0
                result = CamControl.TPSetLEDsA(hDevice, tparrowright + TPledduration(step_size))
                result = CamControl.TPReadPan(hDevice, myright)
                myright = myright + step_size
                result = CamControl.TPMovePan(hDevice, myright)
                If debugactive And result = -999 Then logger.write("TPMovePan failed, Device = " + Str(hDevice) + " pan = " + Str(myright))

        End Select
    End Sub
    Public Sub MoveUp(ByVal step_size As Integer)
        ' Same pattern on the tilt axis with the step added.
        Dim hDevice As Integer = Me.hDevice
        Dim tDevice As String = Me.tDevice
        Dim delay As Integer = 5000
        Dim myup As Integer
        Select Case tDevice
            Case "C"
                ' camera
                myup = CamControl.LMReadTilt(hDevice)
                myup = myup + step_size
                myup = CamControl.LMMoveTilt(hDevice, myup)
            Case "L"
                ' logi
                While CamControl.LSBusy(hDevice) > 0 And delay > 0 And Not moverabort
                    Thread.Sleep(100)
                    delay -= 100
                End While
                myup = CamControl.LSMove(hDevice, "U", step_size)
            Case "T"
                ' trapoflower
                Dim result As Integer = 0
                result = CamControl.TPSetLEDsA(hDevice, tparrowup + TPledduration(step_size))
                result = CamControl.TPReadTilt(hDevice, myup)
                myup = myup + step_size
                result = CamControl.TPMoveTilt(hDevice, myup)
                If debugactive And result = -999 Then logger.write("TPMoveTilt failed, Device = " + Str(hDevice) + " pan = " + Str(myup))
        End Select
    End Sub
    Public Sub MoveDown(ByVal step_size As Integer)
        ' Same pattern on the tilt axis with the step subtracted.
        Dim hDevice As Integer = Me.hDevice
        Dim tDevice As String = Me.tDevice
        Dim delay As Integer = 5000
        Dim meup As Integer
        Select Case tDevice
            Case "C"
                ' camera
                meup = CamControl.LMReadTilt(hDevice)
                meup = meup - step_size
                CamControl.LMMoveTilt(hDevice, meup)
            Case "L"
                ' logi
                While CamControl.LSBusy(hDevice) > 0 And delay > 0 And Not moverabort
                    Thread.Sleep(100)
                    delay -= 100
                End While
                meup = CamControl.LSMove(hDevice, "D", step_size)
            Case "T"
                ' trapoflower
                Dim result As Integer = 0
                result = CamControl.TPSetLEDsA(hDevice, tparrowdown + TPledduration(step_size))
                result = CamControl.TPReadTilt(hDevice, meup)
                meup = meup - step_size
                result = CamControl.TPMoveTilt(hDevice, meup)
                If debugactive And result = -999 Then logger.write("TPMoveTilt failed, Device = " + Str(hDevice) + " pan = " + Str(meup))
        End Select
    End Sub


    Public Sub MoveHome()
        ' Snapshot of handle and type as in the move methods.
        Dim hDevice As Integer = Me.hDevice
        Dim tDevice As String = Me.tDevice
        Dim result As Integer
        Dim delay As Integer = 5000
        Select Case tDevice
            Case "C"
                ' camera
                result = CamControl.LMMoveHome(hDevice)
            Case "L"
                ' logi
                While CamControl.LSBusy(hDevice) > 0 And delay > 0 And Not moverabort
                    Thread.Sleep(100)
                    delay -= 100
                End While
                If moverabort Then Exit Sub
                CamControl.LSHome(hDevice)
                delay = 5000
                While CamControl.LSBusy(hDevice) > 0 And delay > 0 And Not moverabort
                    Thread.Sleep(100)
                    delay -= 100
                End While
            Case "T"
                ' trapoflower
                result = CamControl.TPSetLEDsB(hDevice, 255)
                result = CamControl.TPMoveHome(hDevice)
                result = CamControl.TPSetLEDsB(hDevice, 0)
        End Select
        ' The counters reset after the device call returns, whatever the type. The early exit on
        ' abort skips this reset.
        hpos = 0
        vpos = 0
        hcpos = 0
        vcpos = 0

    End Sub

    Public Sub zoom_internal(ByVal Zoomv As Integer)
        ' Drives only the device zoom; the view zoom is set by Zoom.
        If globals.debugactive Then
            logger.write(camname + " zoom_driver: " + Str(Zoomv))
        End If
        Dim returncode As Integer
        Select Case tDevice
            Case "C"
                ' camera
                returncode = 50 + (Zoomv / 2)
                ' Type C maps 0..100 onto 50..100: Zoomv 40 gives 70, and Zoomv 25 gives 62.5,
                ' which rounds half to even as 62.
                CamControl.LMMoveZoom(hDevice, returncode)
                returncode = CamControl.LMReadZoom(hDevice)

            Case "L"
                ' logi

                returncode = 50 + Zoomv
                ' Type L sends 50 plus Zoomv, so Zoomv 40 gives 90.
                CamControl.LSZoom(hDevice, returncode)

            Case "T"
                ' trapoflower
                ' no zoom with trapo flower, only manual with a zoom lever


        End Select


    End Sub


    ' Zoom is the code that controls the webcam zoom
    Public Sub Zoom(ByVal Zoomv As Integer)
        ' Zoomv is used as a percentage. Type T gets no device call, but the view zoom is still
        ' set.
        zpos = Zoomv
        If tDevice <> "T" Then
            zoom_internal(Zoomv)
        End If
        Dim dzoom As Double
        ' Interpolates between the camera's zoom limits: with minzoom 1, maxzoom 4 and Zoomv 50
        ' this gives 1 + 3/100*50 = 2.5.
        dzoom = fvcx(fvcxnr).cam_property.minzoom + ((fvcx(fvcxnr).cam_property.maxzoom - fvcx(fvcxnr).cam_property.minzoom) / 100 * Zoomv)
        fvcx(fvcxnr).zoomer.zoom = dzoom
    End Sub

    Public Function OrbitBusy(ByVal camnr As Integer) As Boolean
        Dim deviceNr As Integer = hDevice
        ' Uses this mover's handle and the type L busy call, whatever the device type.
        OrbitBusy = CamControl.LSBusy(deviceNr) > 0
    End Function

    Public Function ptzqueuecount() As Integer
        ' Counts only the input queue, not requests already handed on to the internal queues.
        ptzqueuecount = movequeue.Count
    End Function


    ' LED duration value for the Tilt/Pan device depending on the step size
    Public Function TPledduration(ByVal step_size As Integer) As Byte
        Dim d As Byte
        ' Longer steps give smaller duration values: above 100 gives 0, 61-100 gives 128, 31-60
        ' gives 64, and 30 or less gives 32. Added to an arrow bit, the largest sum is 8 + 128 =
        ' 136, which fits in a Byte.
        If step_size > 100 Then
            d = 0
        ElseIf step_size > 60 Then
            d = 128
        ElseIf step_size > 30 Then
            d = 64
        Else
            d = 32
        End If
        Return d
    End Function
End Class
