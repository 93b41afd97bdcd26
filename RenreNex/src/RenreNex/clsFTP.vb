Imports System.Net.Sockets
Namespace RenreNex
''' <summary>
''' A small FTP client that speaks the protocol to the server itself, with passive data
''' connections. MessageString holds the server's last reply line.
''' </summary>
Public Class clsFTP
    Public RemoteHostFTPServer As String = ""
    Public RemoteUser As String = ""
    Public RemotePassword As String = ""
    Public RemotePath As String = ""
    Public RemotePort As Integer = 21
    Public MessageString As String = ""
    Private control As TcpClient
    Private reader As IO.StreamReader

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Connects and logs in at once; a refused login throws with the server's message.
    ''' </summary>
    Public Sub New(ByVal host As String, ByVal path As String, ByVal user As String, ByVal password As String, ByVal port As Integer)
        RemoteHostFTPServer = host : RemotePath = path : RemoteUser = user : RemotePassword = password : RemotePort = port
        If Not Login() Then Throw New IO.IOException(MessageString)
    End Sub

    Public Function Login() As Boolean
        control = New TcpClient(RemoteHostFTPServer, RemotePort)
        control.ReceiveTimeout = 30000 : control.SendTimeout = 30000
        reader = New IO.StreamReader(control.GetStream, Text.Encoding.UTF8)
        If reply() <> 220 Then Return False
        Dim code As Integer = command("USER " & RemoteUser)
        If code = 331 Then code = command("PASS " & RemotePassword)
        Return code = 230
    End Function

    ''' <summary>
    ''' An empty folder is the one the login starts in.
    ''' </summary>
    Public Function ChangeDirectory(ByVal dir As String) As Boolean
        If dir = "" Then Return True
        Return command("CWD " & dir) = 250
    End Function

    Public Sub SetBinaryMode(ByVal binary As Boolean)
        command(If(binary, "TYPE I", "TYPE A"))
    End Sub

    Public Sub UploadBytes(ByVal data() As Byte, ByVal file As String)
        If command("PASV") <> 227 Then Throw New IO.IOException(MessageString)
        ' 227 Entering Passive Mode (h1,h2,h3,h4,p1,p2)
        Dim f() As String = MessageString.Substring(MessageString.IndexOf("(") + 1).Split(")"c)(0).Split(","c)
        Using dataconn As New TcpClient(String.Join(".", f, 0, 4), CInt(f(4)) * 256 + CInt(f(5)))
            dataconn.SendTimeout = 30000
            If command("STOR " & file) \ 100 <> 1 Then Throw New IO.IOException(MessageString)
            dataconn.GetStream.Write(data, 0, data.Length)
        End Using
        If reply() <> 226 Then Throw New IO.IOException(MessageString)
    End Sub

    ''' <summary>
    ''' A file that does not exist is no error: the reply stays in MessageString.
    ''' </summary>
    Public Sub DeleteFile(ByVal file As String)
        command("DELE " & file)
    End Sub

    Public Sub RenameFile(ByVal oldname As String, ByVal newname As String)
        If command("RNFR " & oldname) <> 350 OrElse command("RNTO " & newname) <> 250 Then Throw New IO.IOException(MessageString)
    End Sub

    Public Function GetFileSize(ByVal file As String) As Long
        If command("SIZE " & file) <> 213 Then Throw New IO.IOException(MessageString)
        Return CLng(MessageString.Substring(4).Trim)
    End Function

    Public Sub CloseConnection()
        If control Is Nothing Then Exit Sub
        Try
            If control.Connected Then command("QUIT")
        Catch
        End Try
        control.Close()
        control = Nothing
    End Sub

    Private Function command(ByVal line As String) As Integer
        Dim b() As Byte = Text.Encoding.UTF8.GetBytes(line & vbCrLf)
        control.GetStream.Write(b, 0, b.Length)
        Return reply()
    End Function

    ''' <summary>
    ''' Reads one reply, skipping the lines of a multi-line one ("123-...") up to its last ("123 ...").
    ''' </summary>
    Private Function reply() As Integer
        Do
            MessageString = reader.ReadLine()
            If MessageString Is Nothing Then
                MessageString = "Connection closed by " & RemoteHostFTPServer
                Throw New IO.IOException(MessageString)
            End If
        Loop Until MessageString.Length >= 4 AndAlso MessageString.Chars(3) = " "c AndAlso IsNumeric(MessageString.Substring(0, 3))
        Return CInt(MessageString.Substring(0, 3))
    End Function
End Class
End Namespace
