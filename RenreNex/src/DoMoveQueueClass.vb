' Thread-safe FIFO of mover.movestruc move requests on top of the non-generic Queue. Producers add
' either a bare move string or a ready struct, and a consumer takes entries back out typed; every
' call to the base Enqueue or Dequeue is made under the queue's SyncRoot lock.
Imports RenreNex.RenreNex

Public Class DoMoveQueueClass
    Inherits Queue

    Public Sub Enqueue(ByVal camnr As Integer, ByVal move As String)
        Dim elem As mover.movestruc

        ' Any exception while building or adding the entry is swallowed and logged only in debug
        ' mode, so the caller never sees a failed enqueue.
        Try
            elem.move = move

            SyncLock Me.SyncRoot
                MyBase.Enqueue(elem)
            End SyncLock

            If globals.debugactive Then
                globals.logger.write("Enqueued 1 " & move)
            End If

        Catch ex As Exception
            If globals.debugactive Then
                globals.logger.write("DoMoveQueue.Enqueue1: " & ex.Message)
            End If
        End Try
    End Sub

    Public Sub Enqueue(ByVal value As mover.movestruc)
        SyncLock Me.SyncRoot
            MyBase.Enqueue(value)
        End SyncLock
        If globals.debugactive Then
            globals.logger.write("DoMoveQueue Enqueued 3 " & value.move)
        End If
    End Sub


    Public Function Dequeue() As mover.movestruc
        Dim outlist As mover.movestruc
        SyncLock Me.SyncRoot
            ' On an empty queue the base Dequeue throws InvalidOperationException, and this method
            ' does not catch it.
            outlist = CType(MyBase.Dequeue(), mover.movestruc)
        End SyncLock
        If globals.debugactive Then
            globals.logger.write("DoMoveQueue Dequeued " & outlist.move)
        End If
        Return outlist
    End Function

End Class
