' Appends text lines, optionally timestamped, to a log file, either through its own StreamWriter
' or through a Trace listener chosen at construction. write opens the target lazily under a lock
' on first use. It then either counts an entry identical to the last one written within 60
' seconds, or writes it after first emitting a summary of the suppressed repeats. Setting file to
' a new name or calling close releases the stream, and close also clears the name, which silences
' write until a name is set again. In flush mode the writer is closed after each line and reopened
' in append mode by the next write.
Namespace RenreNex
Public Class log
    'This is a verbose log system 
    Dim logfile As String = "" ' holds filename, if empty then no logging
    Dim opened As Boolean = False
    Dim lastline As String
    Dim lasttime As Integer
    ''' <summary>
    ''' Count of suppressed identical entries since the last written line; repeatedtime holds the
    ''' time of the latest one.
    ''' </summary>
    Dim repeated As Integer
    Dim repeatedtime As String
    Dim isTrace As Boolean
    Dim writer As System.IO.StreamWriter
    Dim myTraceLog As System.IO.FileStream
    Private ReadOnly lockobj As New Object
    Public Property file() As String
        ' for setting and getting the filename
        Get
            Return logfile
        End Get
        Set(ByVal Value As String)
            'if changed then close file
            If (Value <> logfile) And opened Then
                ' Closing also empties logfile, but the new name is assigned right after, so the
                ' next write opens the new file.
                Me.close()
            End If
            logfile = Value
        End Set
    End Property

    Public Sub flush()
        ' writes the lines the writer holds to the file
        Try
            ' In trace mode AutoFlush is set when the listener is added, so only the writer path
            ' flushes here; any exception is swallowed.
            If opened AndAlso Not isTrace Then
                SyncLock writer
                    writer.Flush()
                End SyncLock
            End If
        Catch
        End Try
    End Sub
    Dim d As String
    Dim flushmode As Boolean
    Dim notime As Boolean = False
    Dim ignorerepeated As Boolean = True
    Public Sub setFlushmode(ByVal flush As Boolean)
        ' Flushmode true means file is closed after every entry
        flushmode = flush
    End Sub

    Public Sub write(ByVal entry As String)
        ' writes a line to the log, opens file if not opened
        Dim itime As Integer
        Dim needhandling As Boolean
        Try
            ' Nothing is logged while no file name is set or while the global abort flag is
            ' raised.
            If (logfile > "") AndAlso (Not RenreNex.globals.abort) Then
                SyncLock lockobj
                If Not opened Then
                    Try
                        If isTrace Then
                            myTraceLog = New System.IO.FileStream(logfile, System.IO.FileMode.Append)
                            If isTrace Then
                                ' set trace to be onle if wanted
                                Trace.Listeners.Add(New System.Diagnostics.TextWriterTraceListener(myTraceLog))
                                Trace.AutoFlush = True
                            End If

                        Else
                            writer = New System.IO.StreamWriter(logfile, True)

                        End If

                        ' If opening throws, opened stays False and a message box is shown; the
                        ' next write tries to open the file again.
                        opened = True
                    Catch ex As Exception
                        utils.myMsgBox("Could not open file " & logfile & " " & ex.Message, MsgBoxStyle.Critical, "Write Failure")
                    End Try


                End If

                itime = Environment.TickCount
                ' Example: with ignorerepeated, the same entry logged 3 more times within 60 s of
                ' being written raises repeated to 3, and the next different entry, or the same
                ' one after 60 s, first writes a line saying the previous line was repeated 3
                ' times, stamped with the time of the last repeat.
                If (ignorerepeated) And (itime < lasttime + 60000) Then
                    needhandling = False
                Else
                    needhandling = True
                End If
                If (Not needhandling) And (entry = lastline) Then
                    repeated += 1
                    repeatedtime = TimeString()
                Else
                    If isTrace Then
                        ' because trace add current time
                        If notime Then
                            Trace.WriteLine(entry)
                        Else
                            Trace.WriteLine(TimeString() & " " & entry)
                        End If
                        Trace.Flush()

                    Else
                        ' better thread concurrent
                        SyncLock writer
                            Try
                                ' check if previous entri sould be repeated
                                If repeated > 0 Then
                                    ' Str prefixes a positive number with a space.
                                    writer.WriteLine(repeatedtime & " previous line repeated " & Str(repeated) & " times")
                                    repeated = 0
                                    repeatedtime = ""
                                End If
                                If notime Then
                                    writer.WriteLine(entry)
                                Else
                                    writer.WriteLine(TimeString() & " " & entry)
                                End If

                                If flushmode Then
                                    ' Closing here means the next write reopens the file for
                                    ' appending, so each entry reaches the disk immediately.
                                    writer.Close()
                                    opened = False
                                End If
                                ' The 60-second window is measured from the last line actually
                                ' written, not from the last repeat.
                                lasttime = Environment.TickCount
                                lastline = entry
                            Catch ex As Exception
                                utils.myMsgBox("Could not write to file " & logfile & " " & ex.Message, MsgBoxStyle.Critical, "Write Failure")
                            End Try
                        End SyncLock
                    End If
                End If
                End SyncLock
            End If
        Catch
        End Try
    End Sub

    Public Sub close()
        ' closes the file if open and sets filename to be empty
        Try
            If isTrace Then
                Trace.Listeners.Clear()
                ' Clear removes every listener from the shared Trace collection, not only the one
                ' this log added.
                myTraceLog.Close()

            Else
                writer.Close()
            End If
        Catch
        End Try
        opened = False
        logfile = ""
    End Sub
    Public Sub New(ByVal dotime As Boolean, ByVal ignoredoubles As Boolean, ByVal inisTrace As Boolean)
        ' Passing dotime as False drops the timestamp prefix; the parameterless constructor keeps
        ' timestamps, repeat suppression and writer mode.
        notime = Not dotime
        ignorerepeated = ignoredoubles
        isTrace = inisTrace
    End Sub
    Sub New()
    End Sub
End Class
End Namespace
