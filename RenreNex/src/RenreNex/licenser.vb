Imports System.ComponentModel
Imports System.IO

Namespace RenreNex
Public Module licenser

    ''' <summary>
    ''' loopkp sets how many five-character groups check_cam_licenses tests in each camera key; each
    ''' group is read as three payload characters, one check character and one separator that is
    ''' skipped.
    ''' </summary>
    Public Const loopc As Integer = 4
    Public Const loopk As Integer = 4
    Public Const loopkp As Integer = 5
    ''' <summary>
    ''' holder and key are filled from license.txt by gepos, and calcpos or calcpos2 reset them to
    ''' "" and "DEMO" when the key does not verify; Sendlicense and licensestring report whatever
    ''' they hold at that moment.
    ''' </summary>
    Public key As String = ""
    Public holder As String = ""
    ''' <summary>
    ''' isflg and hasflg hold the outcome of the last calcpos or calcpos2 call. Both are True only
    ''' after calcpos accepts a full five-group key.
    ''' </summary>
    Public isflg As Boolean = False, hasflg As Boolean = False
    ''' <summary>
    ''' Eleven slots, indexes 0 to 10, filled in file order by read_cam_licenses. Unfilled slots
    ''' stay Nothing, and the loops below skip them by that test.
    ''' </summary>
    Private keys(10) As String

    Public Function get_holder() As String
        Return holder
    End Function

    Public Function get_key() As String
        ' In Visual Basic string comparison, Nothing counts as "", so an unset or empty key
        ' reports "DEMO".
        If key > "" Then
            Return key
        Else
            Return "DEMO"
        End If
    End Function

    ''' <summary>
    ''' Folds the holder name into two small wrap values used by the key checks. For each character,
    ''' c1 grows by its code plus its position and c2 by its code minus its position, and each is
    ''' then pulled back into its min..max range by repeated subtraction or addition. With holder
    ''' "A" and the ranges used by check_cam_licenses, c1 goes 66, 55, 44, 33, 22, 11 and c2 goes
    ''' 64, 55, 46, 37, 28, 19, 10. An empty holder leaves both inputs unchanged.
    ''' </summary>
    Public Sub kcd(ByRef c1%, ByRef c2%, ByVal c1min%, ByVal c1max%, ByVal c1minus%, ByVal c1plus%, ByVal c2min%, ByVal c2max%, ByVal c2minus%, ByVal c2plus%)
        Dim i, z As Integer
        For i = 1 To Len(holder)
            z = Asc(holder.Substring(i - 1, 1))
            c1 = c1 + z + i
            c2 = c2 + z - i
            While c1 > c1max
                c1 = c1 - c1minus
            End While
            While c1 < c1min
                c1 = c1 + c1plus
            End While
            While c2 > c2max
                c2 = c2 - c2minus
            End While
            While c2 < c2min
                c2 = c2 + c2plus
            End While
        Next
    End Sub

    ''' <summary>
    ''' Returns 1 plus the number of camera keys that pass the checksum against the current holder.
    ''' With no holder it returns 1 without reading any files.
    ''' </summary>
    Function check_cam_licenses() As Integer
        Dim c(4) As Integer
        Dim c1, c2, i, j, p, chk, q, maxk As Integer
        Dim matchflg As Boolean
        maxk = 1
        q = 1
        If holder = "" Then Return 1
        ' These ranges (1..15 with step 11 and 2..12 with step 9) differ from those in calcpos, so
        ' camera keys and the main key are checked against different wrap values.
        kcd(c1, c2, 1, 15, 11, 2, 2, 12, 9, 3)
        ' maxk becomes one more than the count of keys read. Slots past the last filled one are
        ' Nothing and are passed over.
        maxk += read_cam_licenses(keys)
        For j = 0 To maxk
            matchflg = True
            If keys(j) IsNot Nothing Then
                chk = 0
                ' chk is set to zero once per key and carries across all groups, so each check
                ' character depends on every earlier group. For example, with c1 = 11, a running
                ' chk of 95 becomes 84 and then stays, since it lies in 65..90.
                For p = 1 To loopkp
                    For i = 1 To 4
                        ' Group p starts at offset (p-1)*5, so five groups need at least 24
                        ' characters. A shorter key makes Substring throw, and nothing here
                        ' catches that.
                        c(i) = Asc(keys(j).Substring((p - 1) * 5 + i - 1, 1))
                    Next
                    For i = 1 To 3
                        chk = chk + c(i) - i + p
                        While chk > 90
                            chk = chk - c1
                        End While
                        While chk < 65
                            chk = chk + c2
                        End While
                    Next
                    ' A failed group clears matchflg, but the remaining groups are still computed.
                    If chk <> c(4) Then matchflg = False
                Next
                If matchflg Then q += 1
            End If
        Next
        Return q
    End Function

    ''' <summary>
    ''' Scans configdir for camlic*.txt files and collects each "Camera License = " value into keys
    ''' from index 0. A value already present in keys is reported and skipped. Returns how many
    ''' values were stored.
    ''' </summary>
    Function read_cam_licenses(ByRef keys() As String) As Integer
        Dim i As Integer
        Dim filenames(10) As String
        Dim dupflag As Boolean
        Dim x As Integer
        Dim tkey As String
        x = 0
        ' GetFiles returns a new array sized to the number of matches, which replaces the
        ' eleven-slot one declared above.
        filenames = Directory.GetFiles(configdir, "camlic*.txt")
        If debugactive Then logger.write("Reading " & configdir() & " files camlic*.txt")
        For i = 0 To filenames.GetUpperBound(0)
            If filenames(i) IsNot Nothing Then
                If filenames(i) > "" Then
                    Try
                        If debugactive Then logger.write("Read " & filenames(i))
                        ' The loop stops at UBound - 1, so the text after the last newline is not
                        ' examined. A final line without a trailing newline is therefore ignored.
                        Dim slines() As String = Split(read_file(filenames(i)), Environment.NewLine)
                        For j As Integer = 0 To UBound(slines) - 1
                            If slines(j).StartsWith("Camera License = ") Then
                                ' 17 is the length of the "Camera License = " prefix, so tkey is
                                ' the rest of the line.
                                tkey = slines(j).Substring(17, Len(slines(j)) - 17)
                                dupflag = False
                                For k = 0 To 10
                                    If keys(k) IsNot Nothing Then
                                        If keys(k) = tkey Then
                                            dupflag = True
                                            ' The duplicate is only reported. Because dupflag
                                            ' stays set, x does not advance for it.
                                            myMsgBox("Duplicated Cam License " & Environment.NewLine & tkey & Environment.NewLine & "Please don't try to cheat", MsgBoxStyle.Critical, "Camera License Error")
                                            Exit For
                                        End If
                                    End If
                                Next
                                If Not dupflag Then
                                    ' Any exception while handling a file, including one from
                                    ' writing past slot 10, is caught below, logged, and the next
                                    ' file is read.
                                    keys(x) = tkey
                                    x += 1
                                End If
                            End If
                        Next
                    Catch e As Exception
                        If debugactive Then logger.write("camlic file error " & e.Message & " " & e.StackTrace)
                    End Try
                End If
            End If
        Next
        Return x
    End Function

    ''' <summary>
    ''' Checks key against holder using four groups and its own fold of holder. Unlike kcd, c1 and
    ''' c2 are only reduced from above, by 10 past 15 and by 7 past 12, and have no lower bound. On
    ''' failure or exception, holder is cleared and key becomes "DEMO".
    ''' </summary>
    Public Function calcpos2() As Boolean
        Dim x As Boolean
        x = False
        Try
            Dim c1, c2, i, z As Integer
            For i = 1 To Len(holder)
                z = Asc(holder.Substring(i - 1, 1))
                c1 = c1 + z + i
                c2 = c2 + z - i
                While c1 > 15
                    c1 = c1 - 10
                End While
                While c2 > 12
                    c2 = c2 - 7
                End While
            Next
            Dim c(4) As Integer
            x = True
            ' x is True at this point, so isflg is always set False here. Only hasflg can report
            ' success from this function.
            isflg = Not x
            For i = 1 To 4
                ' chk restarts at zero for every group here, unlike calcpos and
                ' check_cam_licenses.
                Dim chk As Integer = 0
                For y = 1 To 4
                    c(y) = Asc(key.Substring((i - 1) * 5 + y - 1, 1))
                Next
                For y = 1 To 3
                    chk = chk + c(y) - y + i
                    While chk > 90
                        chk = chk - c1
                    End While
                    While chk < 65
                        chk = chk + c2
                    End While
                Next
                If chk <> c(4) Then x = False
            Next
            hasflg = x
        Catch e As Exception
            If debugactive Then logger.write("this error is intentional: " & e.Message)
            x = False
        End Try
        If Not x Then
            holder = ""
            key = "DEMO"
        End If
        Return x
    End Function
    ''' <summary>
    ''' Checks key against holder, first as a five-group key. If that attempt throws, it retries as
    ''' a four-group key. A five-group pass sets both flags; a four-group pass sets only hasflg. Any
    ''' failure clears holder and sets key to "DEMO".
    ''' </summary>
    Public Function calcpos() As Boolean
        Dim c1, c2, i, y As Integer
        Dim x As Boolean
        x = False
        Try
            ' The wrap values for the main key come from ranges 2..23 (step 7, raise 4) and 3..8
            ' (step 11, raise 6).
            kcd(c1, c2, 2, 23, 7, 4, 3, 8, 11, 6)
            Dim c(4) As Integer
            x = True
            Dim chk As Integer
            Try
                chk = 0
                For i = 1 To 5
                    For y = 1 To 4
                        c(y) = Asc(key.Substring((i - 1) * 5 + y - 1, 1))
                    Next
                    For y = 1 To 3
                        chk = chk + c(y) - y + i
                        While chk > 90
                            chk = chk - c1
                        End While
                        While chk < 65
                            chk = chk + c2
                        End While
                    Next
                    If chk <> c(4) Then x = False
                Next
                ' A mismatch leaves both flags as they were before the call; they are not cleared.
                If x Then
                    isflg = True
                    hasflg = True
                End If
            Catch e As Exception
                ' Reached when the five-group read throws, for example a key shorter than 24
                ' characters. The four-group retry needs 19 characters. If the key is shorter
                ' still, the outer handler turns the exception into a failure.
                x = True
                isflg = Not x
                chk = 0
                For i = 1 To 4
                    For y = 1 To 4
                        c(y) = Asc(key.Substring((i - 1) * 5 + y - 1, 1))
                    Next
                    For y = 1 To 3
                        chk = chk + c(y) - y + i
                        While chk > 90
                            chk = chk - c1
                        End While
                        While chk < 65
                            chk = chk + c2
                        End While
                    Next
                    If chk <> c(4) Then x = False
                Next
                hasflg = x
            End Try
        Catch e As Exception
            If debugactive Then logger.write("this error is intentional: " & e.Message)
            x = False
        End Try
        If Not x Then
            holder = ""
            key = "DEMO"
        End If
        Return x
    End Function
    ''' <summary>
    ''' Clears the license, optionally adopts an older sibling configuration folder by renaming it,
    ''' then loads holder and key from license.txt. Call it before calcpos, since the checks read
    ''' the values set here.
    ''' </summary>
    Public Sub gepos()
        holder = ""
        key = ""
        Dim acdir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/Mibera System Engineering/RenreNex"
        ' The sibling folder path is acdir with the product name swapped, under the same parent
        ' folder.
        Dim lsdir As String = acdir.Replace("RenreNex", "LogiSphere")

        If Directory.Exists(lsdir) Then
            If MsgBox("LogiSphere configuration discovered" & Environment.NewLine & "would you like to use it for RenreNex", MsgBoxStyle.YesNo, "Config Upgrade") = MsgBoxResult.Yes Then
                If Directory.Exists(acdir) Then
                    MsgBox("RenreNex config folder" & Environment.NewLine & acdir & Environment.NewLine & "exists already, using this config folder")
                Else
                    Try
                        ' RenameDirectory takes only the new name and keeps the parent, so on
                        ' success the old folder becomes acdir.
                        My.Computer.FileSystem.RenameDirectory(lsdir, "RenreNex")
                    Catch ex As Exception
                        If debugactive Then logger.write("Failed to rename " & lsdir & " to " & acdir)
                        ' A failed rename ends the whole process after the message, because End
                        ' follows it.
                        MsgBox("Failed renaming " & Environment.NewLine & lsdir & Environment.NewLine & " to " & Environment.NewLine & acdir & Environment.NewLine & " ...aborting", MsgBoxStyle.Critical, "Rename failed")
                        End
                    End Try
                End If
            End If
        End If

        Dim lfile As String = configdir() & "/license.txt"

        ' If configdir has no license.txt, the start folder is used. This is logged even when that
        ' file does not exist either.
        If Not File.Exists(lfile) Then
            lfile = startpath & "license.txt"
            If debugactive Then logger.write("license.txt found in " + startpath + " instead of " + configdir)
        End If
        If File.Exists(lfile) Then
            Try
                Dim slines() As String = Split(read_file(lfile), Environment.NewLine)
                ' As in read_cam_licenses, the last split piece is skipped. A later matching line
                ' overwrites an earlier one.
                For i As Integer = 0 To UBound(slines) - 1
                    If slines(i).StartsWith("License Holder = ") Then
                        ' 17 and 14 are the lengths of the "License Holder = " and "License Key =
                        ' " prefixes.
                        holder = slines(i).Substring(17, Len(slines(i)) - 17)
                    ElseIf slines(i).StartsWith("License Key = ") Then
                        key = slines(i).Substring(14, Len(slines(i)) - 14)
                    End If
                Next
            Catch e As Exception
                If debugactive Then logger.write("lic file error " & e.Message)
                myMsgBox("License Error in " & lfile, MsgBoxStyle.Information, "License Check")
            End Try
        End If
    End Sub
    Public Function licensestring() As String
        Return holder + " " + key
    End Function
    ''' <summary>
    ''' dl records that a start, list or unlist was sent, so a "stop" contacts the server only once
    ''' after a start.
    ''' </summary>
    Private dl As Boolean
    ''' <summary>
    ''' Posts a form-encoded status report to RenreNexcgi plus the status name and interprets the
    ''' reply. It returns 99 when the status needs no call, 10 on local or response errors, 1 or 25
    ''' on network failure, 40 when the license or handshake fails, the non-zero codes of show_msg,
    ''' and 0 otherwise. "firstrequest" is sent as "request" with an extra first flag.
    ''' </summary>
    Public Function Sendlicense(ByVal status As String) As Integer
        Dim timeout As Byte = 60
        Dim msge As Integer = 0
        Dim request0 As System.Net.WebRequest
        Dim s, decr, encr As String
        Dim enc As System.Text.ASCIIEncoding
        Dim bytes() As Byte
        Dim interv, multip As Integer
        Dim lbody, getparms, pcl, pcr, pui, pua, pmp As String
        Dim issueconnection As Boolean
        Dim tr As System.Net.WebResponse
        Dim mystream As Stream
        Dim mystreamreader As StreamReader
        Dim Webserveraddress As Uri
        Dim ostr As String
        Dim firstflag As Boolean = False
        Dim hash As Integer
        Dim listcams, listdevs, currdev, serials As String
        Dim nf, ndev, nvserver As Integer

        serials = ""

        encr = Uri.HexEscape("&")
        decr = Uri.HexEscape("\") + Uri.HexEscape("\")
        s = Uri.HexEscape("#")
        pcl = "\'"

        'define the message to send back to the webhost
        nf = 0
        ndev = 0
        nvserver = 0
        listcams = ""
        currdev = ""
        listdevs = ""
        pcr = ""
        issueconnection = False

        If status = "firstrequest" Then
            firstflag = True
            status = "request"
        End If

        pmp = get_key()
        ' Join separates entries with a space and turns Nothing slots into empty strings. Trim
        ' removes only the spaces at the ends.
        pui = Trim(Join(keys))

        ' IndexOf must be greater than 0, so "Pro" counts only when it appears after the first
        ' character of Projectinfo.
        If config.Projectinfo.IndexOf("Pro") > 0 Then
            pcr = "&pro=1"
        End If

        Dim tempnow As DateTime = Now
        ' hash, interv and multip come from the current second. interv is hash/10 rounded to an
        ' Integer, and multip is raised to at least 1 while hash rises with it. For second 37:
        ' interv = 4, multip = -3, and four steps give multip 1 and hash 41. For second 5: hash
        ' 15, interv 2, and hash ends at 21. For second 12: interv 1, multip 2, hash 12.
        hash = tempnow.Second
        If (hash < 10) Then 'single digit ser and msg from Tick
            hash = hash + 10
        End If
        interv = hash / 10
        multip = hash - (10 * interv)

        While (multip <= 0)
            multip = multip + 1
            hash = hash + 1
        End While
        ' hash is sent as the two-digit key value, and interv and multip are later used as the
        ' wrap values that verify_handshake uses on the reply.
        pua = String.Format("{0:D2}", hash)

        Try
            ' fvcx is walked over indexes 0 to 10, and empty slots are skipped.
            For cix As Integer = 0 To 10
                If fvcx(cix) IsNot Nothing Then
                    With fvcx(cix).cam_property
                        If .active Then
                            nf = nf + 1
                            listcams = listcams & Trim(Str(cix)) & ","
                            ' Keeps the device text before its last "-". A device string without
                            ' "-" makes Substring throw, which leads to the handler below and a
                            ' return of 10.
                            serials += fvcx(cix).cam_property.camdevice.Substring(0, fvcx(cix).cam_property.camdevice.LastIndexOf("-")) & ","
                        End If
                    End With
                    With fvcx(cix).ptz_property

                        If .ptzrunning Then
                            ndev = ndev + 1
                            currdev = fvcx(cix).ptz_property.tpdevice
                            ' These characters are replaced so they cannot break the form body.
                            ' The resulting spaces later become "+".
                            currdev = currdev.Replace("&", " ")
                            currdev = currdev.Replace("\", " ")
                            currdev = currdev.Replace("{", " ")
                            currdev = currdev.Replace("}", " ")
                            currdev = currdev.Replace("#", " ")
                            listdevs = listdevs & currdev & ","
                        End If
                    End With
                    With fvcx(cix).vserver_property
                        If .vserverrunning Then
                            nvserver = nvserver + 1
                        End If
                    End With
                End If
            Next
            ' The trailing comma is dropped only when the list is longer than two characters.
            ' listcams keeps its trailing comma.
            If serials.Length > 2 Then
                serials = serials.Substring(0, serials.Length - 1)
            End If
            If listdevs.Length > 2 Then
                listdevs = listdevs.Substring(0, listdevs.Length - 1)
            End If

            ' cs is the three counts written back to back. For example, two active cameras, one
            ' running ptz and no vserver give "210".
            getparms = "license=" & pmp & "&key=" & pua & "&ver=" & "2.1.0" & pcr & "&owner=" & get_holder() & "&cam=" & serials & "&dev=" & listdevs & "&ckeys=" & pui & "&email=" & config.Email & "&name=" & config.UserName & "&wcu=" & config.RenreNexURL & "&listed=" & config.Listed.ToString() & "&wch=" & config.WebCamPage & "&wct=" & config.WebCamText & "&wcp=" & config.WebCamPic & "&wcn=" & config.WebCamName & "&cs=" & Trim(Str(nf)) & Trim(Str(ndev)) & Trim(Str(nvserver)) & "&cams=" & listcams & "&id=" & machineid
            ' Null characters and spaces become "+", the form encoding for a space. No other
            ' characters in the values are escaped.
            getparms = getparms.Replace(vbNullChar, "+")
            getparms = getparms.Replace(" ", "+")

            ostr = RenreNexcgi + status
            Select Case status
                Case "start", "list", "unlist"
                    ' start, list and unlist mark the relays as started and add the release tag to
                    ' the body.
                    dl = True 'Relays are started
                    issueconnection = True
                    getparms = getparms + "&release=Release: 2007-02-27"

                Case "stop"
                    If dl = True Then
                        dl = False 'Relays are stopped
                        issueconnection = True
                    End If

                Case "request"
                    issueconnection = True
                    If config.GetRegistration Then
                        getparms = getparms & "&reg=1"
                        If firstflag Then
                            getparms = getparms & "&first=1"
                        End If
                    End If

                    If config.GetUpdateInfo Then
                        getparms = getparms & "&ui=1"
                    End If

                Case "continue"
                    'send registered status with every timed update
                    issueconnection = True

                ' Any other status leaves issueconnection False, so the call returns 99 without
                ' network traffic.
                Case Else
                    'nothing to do
            End Select

            If Not issueconnection Then
                If debugactive Then logger.write(status + " nothing to do")
                Return 99
            End If
            enc = New System.Text.ASCIIEncoding
            bytes = enc.GetBytes(getparms)
            ' A malformed server address makes the Uri constructor throw here, which shows the
            ' support message and returns 10.
            Webserveraddress = New Uri(ostr)

        Catch e As Exception
            If debugactive Then logger.write("lic send error " + e.Message)
            myMsgBox("Please inform support@vendor.example " + Environment.NewLine + "and include the following information " + Environment.NewLine + e.Message + Environment.NewLine + e.StackTrace, MsgBoxStyle.Critical, "Error processing ServerUrl")
            Return 10
        End Try

        Try
            'real connection starts here
            request0 = System.Net.WebRequest.Create(Webserveraddress)
            request0.Method = "POST"
            request0.ContentType = "application/x-www-form-urlencoded"
            ' stop uses a two-second timeout so that shutdown is not held up. Every other status
            ' waits up to 60 seconds.
            If status = "stop" Then
                request0.Timeout = 2000
            Else
                request0.Timeout = timeout * 1000
            End If
            mystream = request0.GetRequestStream()
            mystream.Write(bytes, 0, bytes.Length)
            mystream.Close()

            Try
                ' A failure to get a response is handled here and returns 10, before the
                ' WebException handler below can see it.
                tr = request0.GetResponse()
            Catch akey As Exception
                Sendlicense = 10
                If debugactive Then logger.write("SendLicense exception " + akey.Message)
                Exit Function
            End Try
            mystreamreader = New StreamReader(tr.GetResponseStream, System.Text.Encoding.ASCII)
            lbody = mystreamreader.ReadToEnd
            mystreamreader.Close()

        Catch uResp As System.Net.WebException
            ' Network errors while sending return 1, or 25 when a start was attempted with Listed
            ' set, after the user is told.
            UpdateServerLog = "Internet Access: " & uResp.Message
            If debugactive Then logger.write("lic streamreader web " + uResp.Message)
            msge = 1
            If status = "start" And config.Listed Then
                myMsgBox("Could not connect to " + Environment.NewLine + "licenses.vendor.example" + Environment.NewLine + Environment.NewLine + "Unable to list your camera" + Environment.NewLine + Environment.NewLine + "uncheck 'Listed' in 'Options' to " + Environment.NewLine + "run the webserver without " + Environment.NewLine + "a internet connection", MsgBoxStyle.Critical, "Not listed")
                msge = 25
            End If
            Return msge

        Catch uResp As Exception
            If debugactive Then logger.write("lic streamreader error " + uResp.Message)
            UpdateServerLog = "License verification: " & uResp.Message()
            Return 10
        End Try

        Try
            Select Case status
                Case "stop"
                    ' stop tears down the timer that start created. The timer must already exist,
                    ' or this throws and 10 is returned.
                    globals.FormMain.TimerContinue.Stop()
                    globals.FormMain.TimerContinue.Dispose()
                    globals.FormMain.TimerContinue = Nothing
                Case "start", "list", "unlist"
                    Dim ret As Integer
                    ' The handshake is checked whenever key is non-empty, and that includes
                    ' "DEMO".
                    If key > "" Then
                        ret = verify_handshake(lbody, interv, multip)
                        If ret > 0 Then
                            Return ret
                        End If
                    End If
                    Try
                        ret = show_msg(lbody)
                        If ret > 0 Then
                            Return ret
                        End If
                        ' A reply that mentions "License" without "License ok" is treated as a
                        ' failed confirmation. A reply that never mentions "License" passes.
                        If lbody.IndexOf("License") > -1 AndAlso lbody.IndexOf("License ok") <= -1 Then
                            If debugactive Then logger.write("license confirmation failed")
                            Return 40
                        End If
                        ' A new timer is created on every successful start, using
                        ' timercontinueinterval as its period.
                        globals.FormMain.TimerContinue = New System.Timers.Timer
                        globals.FormMain.TimerContinue.Interval = timercontinueinterval
                        globals.FormMain.TimerContinue.Start()
                        Return 0
                    Catch uResp As Exception
                        If debugactive Then logger.write("web start error " + uResp.Message)
                        Return 10
                    End Try

                ' request only surfaces server messages. continue falls through the Select, so the
                ' function returns the Integer default of 0.
                Case "request"
                    Dim ret As Integer
                    ret = show_msg(lbody)
                    If ret > 0 Then
                        Return ret
                    End If
                    Return 0
            End Select

        Catch uResp As Exception
            If debugactive Then logger.write("startup error " + uResp.Message)
            Return 10
        End Try

    End Function

    ''' <summary>
    ''' Shows the text between &lt;msg&gt; and &lt;/msg&gt;. Returns 50 when the server asks to
    ''' stop, 20 after an informational message, and 0 when there is no message or for a link with
    ''' "continue". A message that contains the vendor site address and " stop" or " continue" is
    ''' split on spaces: its first word is opened as an http or https link and its second word
    ''' decides the result.
    ''' </summary>
    Public Function show_msg(ByVal strTemp As String) As Integer
        Dim end_char, start_char As Short
        ' The +5 skips the "<msg>" tag. When the tag is missing, IndexOf gives -1 and start_char
        ' becomes 4, so only end_char decides whether a message is shown.
        start_char = strTemp.IndexOf("<msg>") + 5
        end_char = strTemp.IndexOf("</msg>")
        Dim s As String
        If end_char > -1 And start_char > -1 Then
            Try
                s = strTemp.Substring(start_char, end_char - start_char)
                If s.IndexOf("http://www.vendor.example") > -1 And (s.IndexOf(" stop") > 0 Or s.IndexOf(" continue") > 0) Then
                    Try
                        Dim ss(1) As String
                        ss = Split(s, " ")
                        Try
                            Dim target As Uri = Nothing
                            If Uri.TryCreate(ss(0), UriKind.Absolute, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                                OpenUrlOrFolder(target.AbsoluteUri)
                            Else
                                If debugactive Then logger.write("msg error: not a web address " + ss(0))
                                myMsgBox("I was not able to show " & ss(0), MsgBoxStyle.Information, "Error showing URL")
                            End If
                        Catch ak As Exception
                            If debugactive Then logger.write("msg error: ma(0) " + ak.Message)
                            myMsgBox("I was not able to show " & ss(0), MsgBoxStyle.Information, "Error showing URL")
                        End Try
                        ' ss(1) always exists here, because the text matched " stop" or "
                        ' continue", both of which contain a space.
                        If ss(1) = "stop" Then
                            Return 50
                        Else
                            'ignore for now
                        End If
                    Catch qk As Exception
                        If debugactive Then logger.write("msg1 error " + qk.Message)

                        Return 50
                    End Try
                Else
                    If debugactive Then logger.write("server msg " + s)
                    If s.EndsWith("stop") Then
                        ' Replace removes every occurrence of "stop" in the text, not only the
                        ' trailing one.
                        s = s.Replace("stop", "")
                        myMsgBox(s, MsgBoxStyle.Critical, "RenreNex Server Message")
                        Return 50
                    Else
                        myMsgBox(s, MsgBoxStyle.Information, "RenreNex Server Message")
                        Return 20
                    End If
                End If

            Catch qk As Exception
                If debugactive Then logger.write("msg2 error " + qk.Message)

                Return 50
            End Try
        End If
    End Function

    ''' <summary>
    ''' Checks the &lt;key&gt; value in the server reply against the per-call wrap values that
    ''' Sendlicense derived from the clock. Every character but the last is folded into a running
    ''' sum of its code minus its position, kept in 65..90 by subtracting c1 or adding c2, and the
    ''' result must equal the last character. For example, with c1 = 4, a running sum of 93 becomes
    ''' 89. Returns 40 on a mismatch, 10 on an exception, and 0 otherwise, including when there is
    ''' no key tag.
    ''' </summary>
    Public Function verify_handshake(ByVal strTemp As String, ByVal c1 As Integer, ByVal c2 As Integer) As Integer
        Dim chk As Integer
        Dim end_char, start_char As Short
        Try
            ' The +5 skips "<key>". As in show_msg, a missing tag leaves start_char at 4, so only
            ' end_char gates the check.
            start_char = strTemp.IndexOf("<key>") + 5
            end_char = strTemp.IndexOf("</key>")
            Dim s As String
            Dim kk() As Integer
            Dim lng As Integer
            If end_char > -1 And start_char > -1 Then
                s = strTemp.Substring(start_char, end_char - start_char)
                lng = s.Length
                ' kk is used from index 1 so that positions match the 1-based offsets in the sum,
                ' and index 0 is left at zero.
                ReDim kk(lng)
                For chk = 1 To lng
                    kk(chk) = Asc(s.Substring(chk - 1, 1))
                Next
                Dim pw As Integer = 0
                For chk = 1 To lng - 1
                    pw = pw + kk(chk) - chk
                    While pw > 90
                        pw = pw - c1
                    End While
                    While pw < 65
                        pw = pw + c2
                    End While
                Next
                If pw <> kk(lng) Then
                    If debugactive Then logger.write("failed key verification: " + Str(c1) + s + Str(c2))
                    myMsgBox("Please inform support@vendor.example " + Environment.NewLine + "and include your license key", MsgBoxStyle.Critical, "Error on key verification")
                    Return 40
                End If
            End If
        Catch ex As Exception
            If debugactive Then logger.write("failed key verification " + ex.Message)
            myMsgBox("Please inform support@vendor.example " + Environment.NewLine + "and include the following information " + Environment.NewLine + "failed key verification " + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace, MsgBoxStyle.Critical, "Error")
            Return 10
        End Try
    End Function
End Module
End Namespace
