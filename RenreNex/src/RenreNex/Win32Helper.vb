Imports System.Runtime.InteropServices
Namespace RenreNex
''' <summary>
''' Window and process helpers for the single-instance check and for bringing a window forward.
''' </summary>
Public Class Win32Helper
    <DllImport("user32.dll")> _
    Public Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function
    <DllImport("user32.dll")> _
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Another running process of that name, or Nothing.
    ''' </summary>
    Public Shared Function GetRunningInstance(ByVal name As String) As Process
        Dim current As Process = Process.GetCurrentProcess()
        For Each p As Process In Process.GetProcessesByName(name)
            If p.Id <> current.Id Then Return p
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Brings the open form with that title to the front; with minimize it is minimized instead.
    ''' </summary>
    Public Shared Sub BringToFront(ByVal title As String, ByVal minimize As Boolean)
        For Each f As Form In Application.OpenForms
            If f.Text = title Then
                If f.InvokeRequired Then
                    f.BeginInvoke(New Action(Of String, Boolean)(AddressOf BringToFront), title, minimize)
                ElseIf minimize Then
                    f.WindowState = FormWindowState.Minimized
                Else
                    If f.WindowState = FormWindowState.Minimized Then f.WindowState = FormWindowState.Normal
                    f.Activate()
                    f.BringToFront()
                End If
                Exit Sub
            End If
        Next
    End Sub
End Class
End Namespace
