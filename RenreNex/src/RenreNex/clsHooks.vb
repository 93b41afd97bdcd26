Namespace RenreNex
''' <summary>
''' Watches the keyboard while hooked, so that idleseconds tells how long no key was pressed.
''' The keys are seen as messages of this program's threads.
''' </summary>
Public Class clsHooks
    Implements IMessageFilter, IDisposable
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_SYSKEYDOWN As Integer = &H104
    Private hooked As Boolean
    Private lastkey As Integer = Environment.TickCount

    Public Function ishooked() As Boolean
        Return hooked
    End Function

    Public Sub doHookKeyboard(ByVal hook As Boolean)
        If hook = hooked Then Exit Sub
        If hook Then
            lastkey = Environment.TickCount
            Application.AddMessageFilter(Me)
        Else
            Application.RemoveMessageFilter(Me)
        End If
        hooked = hook
    End Sub

    ''' <summary>
    ''' Seconds since the last key while hooked, 0 when not hooked.
    ''' </summary>
    Public Function idleseconds() As Integer
        If Not hooked Then Return 0
        Return (Environment.TickCount - lastkey) \ 1000
    End Function

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg = WM_KEYDOWN Or m.Msg = WM_SYSKEYDOWN Then lastkey = Environment.TickCount
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        doHookKeyboard(False)
    End Sub
End Class
End Namespace
