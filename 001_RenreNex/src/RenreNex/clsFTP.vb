Namespace RenreNex
''' <summary>
''' A small FTP client that speaks the protocol to the server itself.
''' </summary>
Public Class clsFTP
    Public RemoteHostFTPServer As String = ""
    Public RemoteUser As String = ""
    Public RemotePassword As String = ""
    Public RemotePath As String = ""
    Public RemotePort As Integer = 21
    Public MessageString As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal host As String, ByVal path As String, ByVal user As String, ByVal password As String, ByVal port As Integer)
        Throw New NotImplementedException("clsFTP")
    End Sub

    Public Function Login() As Boolean
        Throw New NotImplementedException("clsFTP")
    End Function
    Public Function ChangeDirectory(ByVal dir As String) As Boolean
        Throw New NotImplementedException("clsFTP")
    End Function
    Public Sub SetBinaryMode(ByVal binary As Boolean)
        Throw New NotImplementedException("clsFTP")
    End Sub
    Public Sub UploadBytes(ByVal data() As Byte, ByVal file As String)
        Throw New NotImplementedException("clsFTP")
    End Sub
    Public Sub DeleteFile(ByVal file As String)
        Throw New NotImplementedException("clsFTP")
    End Sub
    Public Sub RenameFile(ByVal oldname As String, ByVal newname As String)
        Throw New NotImplementedException("clsFTP")
    End Sub
    Public Function GetFileSize(ByVal file As String) As Long
        Throw New NotImplementedException("clsFTP")
    End Function
    Public Sub CloseConnection()
        Throw New NotImplementedException("clsFTP")
    End Sub
End Class
End Namespace
