Imports System.Net.Sockets
Imports System.Threading

Namespace RenreNex
Partial Public Class ClientHandler
    Public Sub New(ByVal listener As Socket, ByVal clientnumber As Integer, ByVal asyncresult As IAsyncResult, ByVal accesslog As AccessLog, ByVal dologging As Boolean)
        Throw New NotImplementedException("ClientHandler")
    End Sub

    Private Sub ProcessRequest()
        Throw New NotImplementedException("ClientHandler.ProcessRequest")
    End Sub

    Private Function mmshref(ByVal full As Boolean, ByVal camnr As Integer, ByRef timemodified As Date) As String
        Throw New NotImplementedException("ClientHandler.mmshref")
    End Function
End Class
End Namespace
