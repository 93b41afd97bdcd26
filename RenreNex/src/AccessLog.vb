' Appends one line per request to a text file, in a combined web-server log layout: client
' address, user, a bracketed local timestamp with a numeric UTC offset, the quoted GET request
' line, status, size, the quoted referer and the quoted browser. The constructor works out the
' offset once and opens the file for appending, write locks the shared writer for each line, and
' close releases the file.
Imports System.IO
Public Class AccessLog
    Dim logfile As String = ""

    Dim opened As Boolean = False
    Dim writer As TextWriter
    Dim offset As String
    ''' <summary>
    ''' Index 0 is a filler so that Month(Now), which runs from 1 to 12, picks the month name
    ''' directly.
    ''' </summary>
    Dim months() As String = {"XXX", "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}


    Public Sub New(ByVal filename As String)
        Dim z As Integer
        Dim minutes As Integer
        Dim tz As TimeZone = TimeZone.CurrentTimeZone
        minutes = CInt(tz.GetUtcOffset(Now).TotalMinutes.ToString)
        ' Turns the offset in minutes into hhmm form: -330 gives -5*100 + -30 = -530, which
        ' becomes "-0530"; +60 gives 100, which becomes "+0100".
        z = (minutes \ 60) * 100 + minutes Mod 60
        If z < 0 Then
            z = z * -1
            If z < 1000 Then
                offset = "-0" & Trim(Str(z))
            Else
                offset = "-" & Trim(Str(z))
            End If
        Else
            If z < 1000 Then
                offset = "+0" & Trim(Str(z))
            Else
                offset = "+" & Trim(Str(z))
            End If
        End If

        Try
            logfile = filename
            ' Append mode keeps earlier entries; if opening fails, the message is shown and End
            ' stops the program.
            writer = New StreamWriter(logfile, True)
            opened = True
        Catch ex As Exception
            RenreNex.utils.myMsgBox("Could not open access log file " & logfile & " " & ex.Message, MsgBoxStyle.Critical, "Write Failure")
            End
        End Try

    End Sub

    Public Sub write(ByVal ip As String, ByVal what As String, ByVal httpversion As String, ByVal retcode As String, ByVal size As String, ByVal referer As String, ByVal browser As String, ByVal who As String)
        ' Any non-empty address compares greater than "", so only calls with an empty address skip
        ' logging.
        If ip > "" Then
            If opened Then
                Try
                    ' Locking the writer keeps lines from concurrent callers from mixing.
                    SyncLock writer
                        writer.WriteLine(ip & " " & who & " - [" & Trim(Str(Microsoft.VisualBasic.Day(Now))) & "/" & months(Month(Now)) & "/" & Trim(Str(Year(Now))) & ":" & TimeString & " " & offset & "] " & Chr(34) & "GET " & what & " " & httpversion & Chr(34) & " " & retcode & " " & Trim(size) & " " & Chr(34) & referer & Chr(34) & " " & Chr(34) & browser & Chr(34))
                    End SyncLock
                Catch ex As Exception
                    If RenreNex.globals.debugactive Then RenreNex.globals.logger.write("access log write error " & ex.Message)
                End Try
            End If
        End If
    End Sub

    Public Sub close()
        Try
            writer.Close()
        Catch
        End Try
    End Sub

End Class
