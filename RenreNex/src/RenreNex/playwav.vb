Option Strict On
Option Explicit On

Imports System.Media

Namespace RenreNex
Public Class playwav
    Inherits System.Media.SoundPlayer

    Dim tick As Integer

    Public Sub setfile(ByVal s As String)
        SoundLocation = s
    End Sub

    ''' <summary>
    ''' Sounds are rate-limited to one per 500 ms of TickCount, and only after init has finished and
    ''' while not aborting.
    ''' </summary>
    Public Sub PlayWav()
        'IF INIT HASNT FINSIED DONT LOAD IT
        If System.Environment.TickCount > tick + 500 And Not abort And myinitdone Then
            tick = System.Environment.TickCount
            If SoundLocation > "" Then
                Try
                    ' Stopping first restarts the sound from the beginning instead of ignoring the
                    ' request; an empty location or a playback error falls back to the system
                    ' beep.
                    Me.Stop()
                    Me.Play()
                Catch
                    Media.SystemSounds.Beep.Play()
                End Try
            Else
                Media.SystemSounds.Beep.Play()
            End If
        End If

    End Sub

    Public Sub New(ByVal s As String)
        MyBase.New()
        SoundLocation = s
    End Sub

    Public Sub New()
    End Sub
End Class
End Namespace
