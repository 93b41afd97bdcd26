Option Strict On
Option Explicit On
Imports System.Timers

''' <summary>
''' Stores schedulereventstruc values, and every add and remove locks SyncRoot so that several
''' threads can share one queue.
''' </summary>
Public Class SchedulerQueueClass
    Inherits Queue


    Public Sub New()

    End Sub


    ''' <summary>
    ''' Packs the loose fields into an eventstruc inside a schedulereventstruc.
    ''' </summary>
    Public Overloads Sub Enqueue(ByVal type As String, ByVal devicenr As Integer, ByVal action As String, ByVal params As String, ByVal time As Integer, ByVal repeattype As String, ByVal repeatrate As Integer)
        Dim s1 As Scheduler.schedulereventstruc
        Dim e1 As Scheduler.eventstruc
        e1.action = action
        e1.devicenr = devicenr
        e1.params = params
        e1.type = type

        s1.time = time
        ' CInt runs outside the Try, so a non-numeric repeattype throws to the caller before
        ' anything is queued.
        s1.repeattype = CInt(repeattype)
        s1.repeatrate = repeatrate
        s1.scheduledevent = e1

        ' An exception from the enqueue itself is swallowed silently.
        Try
            SyncLock (SyncRoot)
                MyBase.Enqueue(s1)
            End SyncLock
        Catch ex As Exception

        End Try


    End Sub

    Public Overloads Sub Enqueue(ByVal value As Scheduler.schedulereventstruc)

        SyncLock (SyncRoot)
            MyBase.Enqueue(value)
        End SyncLock
    End Sub


    ''' <summary>
    ''' Shadows hides the base Dequeue, which returns Object, and unboxes the result; an empty queue
    ''' still throws InvalidOperationException.
    ''' </summary>
    Public Shadows Function Dequeue() As Scheduler.schedulereventstruc
        SyncLock (SyncRoot)
            Return CType(MyBase.Dequeue, Scheduler.schedulereventstruc)
        End SyncLock
    End Function

End Class

Public Class Scheduler
    ''' <summary>
    ''' Pairs an event with its timing: the time value and the repeat type and rate.
    ''' </summary>
    Public Structure schedulereventstruc
        Dim time As Integer
        Dim repeattype As Integer
        Dim repeatrate As Integer
        Dim scheduledevent As eventstruc
    End Structure

    Public Structure eventstruc
        Dim type As String
        Dim devicenr As Integer
        Dim action As String
        Dim params As String
    End Structure

    Dim timer As New timers.Timer

    Dim scheduledEvents() As eventstruc
    Dim Queue As SchedulerQueueClass

    Public Sub New()

    End Sub

    Public Function read(ByVal filename As String) As Boolean

    End Function


End Class
