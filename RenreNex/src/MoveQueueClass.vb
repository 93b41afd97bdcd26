' Thread-safe FIFO of mover.movestruc entries that pair a move name with a step size, on top of
' the non-generic Queue. Three Enqueue overloads build or accept the struct and add it under
' SyncRoot, with the string-only overload using step size 0. Dequeue removes the oldest entry
' under the same lock and casts it back to the struct.
Imports RenreNex.RenreNex

Public Class MoveQueueClass
    Inherits Queue

    Public Sub Enqueue(ByVal move As String, ByVal stepsize As Integer)
        Dim elem As mover.movestruc
        ' Errors while building or adding are caught and logged only when debug is on, so callers
        ' cannot tell a failed enqueue from a successful one.
        Try
            elem.move = move
            elem.stepsize = stepsize
            SyncLock Me.SyncRoot
                MyBase.Enqueue(elem)
            End SyncLock

            If globals.debugactive Then
                globals.logger.write("Enqueued 1 " & move & " " & Str(stepsize))
            End If
            If move = "zoom" And stepsize = 0 Then
            End If
        Catch ex As Exception
            If globals.debugactive Then
                globals.logger.write("MoveQueue.Enqueue1: " & ex.Message)
            End If
        End Try
    End Sub

    Public Sub Enqueue(ByVal move As String)
        Dim elem As mover.movestruc
        Try
            elem.move = move
            elem.stepsize = 0
            SyncLock Me.SyncRoot
                MyBase.Enqueue(elem)
            End SyncLock
            If globals.debugactive Then
                globals.logger.write("Enqueued 2 " & move & " 0")
            End If
        Catch ex As Exception
            If globals.debugactive Then
                globals.logger.write("MoveQueue.Enqueue2: " & ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the two string overloads, this one has no Try, so an exception from the base queue
    ''' reaches the caller.
    ''' </summary>
    Public Sub Enqueue(ByVal value As mover.movestruc)
        SyncLock Me.SyncRoot
            MyBase.Enqueue(value)
        End SyncLock
        If globals.debugactive Then
            globals.logger.write("Enqueued 3 " & value.move & " " & Str(value.stepsize))
        End If
    End Sub


    Public Function Dequeue() As mover.movestruc
        Dim outlist As mover.movestruc
        SyncLock Me.SyncRoot
            ' An empty queue makes the base Dequeue throw, and that exception is not caught here.
            outlist = CType(MyBase.Dequeue(), mover.movestruc)
        End SyncLock
        If globals.debugactive Then
            globals.logger.write("Dequeued " & outlist.move & " " & Str(outlist.stepsize))
        End If
        Return outlist
    End Function

End Class
