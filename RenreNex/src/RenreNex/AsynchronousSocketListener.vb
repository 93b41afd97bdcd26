Option Explicit On
Option Strict Off

Imports System
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Kennedy.ManagedHooks

Namespace RenreNex
' State object for reading client data asynchronously
Public Class StateObject


    ' Client  socket.
    Public workSocket As Socket = Nothing
    ' Size of receive buffer.
    Public Const BufferSize As Integer = 1536
    ' Receive buffer.
    Public buffer(BufferSize) As Byte
    ' Received data string.
    Public sb As New StringBuilder

End Class 'StateObject

Public Class AsynchronousSocketListener
    ' This server waits for connections and uses asychronous operations to
    ' accept each connection and hand it over to a client handler.

    Dim WebThread As System.Threading.Thread
    Dim portNum As Integer
    Dim stopping As Boolean = False
    Dim ClientNbr As Integer
    Dim listener As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
    ' Thread signal.
    Public allDone As New ManualResetEvent(False)

    Public aclogger As AccessLog
    Public logging As Boolean
    Dim delay As Integer

    Public Sub New()
        ClientNbr = 1
        If umlTranslator Is Nothing Then
            umlTranslator = New clsTranslator(SaveWebTranslator)
            umlTranslator.Open(startpath & "data/umlauts.txt")
        End If
        If config.LogFileActive Then
            aclogger = New AccessLog(config.LogFile)
            logging = True
            If debugactive Then logger.write("Opened Access Log " & config.LogFile)
        Else
            logging = False
        End If
    End Sub

    Public Sub StartListening(ByVal portNumc As Integer, ByVal delayc As Integer)
        portNum = portNumc
        delay = delayc
        Try
            WebThread = New Thread(AddressOf StartListen)
            WebThread.Name = "WebThread " & TimeString
            WebThread.Start()
            UpdateServerLog = "Started webserver on port " & Str(portNum)
        Catch ex As Exception

            If debugactive Then logger.write(ex.Message & " " & WebThread.Name)
        End Try
    End Sub

    Public Sub StopWebServer()
        stopping = True
        Try
            allDone.Set()
            listener.Close()
            UpdateServerLog = TimeString & " closed server port"
            If Not aclogger Is Nothing Then aclogger.close()
            WebThread.Abort()
        Catch ex As Exception
            If debugactive Then logger.write(ex.Message)
        End Try
        stopping = False
    End Sub

    Public Sub StartListen()
        ' Establish the local endpoint for the socket.
        Dim ipHostInfo As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName())
        Dim localIp As IPAddress = GetIPAddress()
        Dim localEndPoint As New IPEndPoint(localIp, portNum)

        Dim always As Boolean = True

        If debugactive Then logger.write("My local IpAddress is :" & _
            localEndPoint.Address.ToString & _
            " port number " & localEndPoint.Port.ToString)

        ' Bind the socket to the local endpoint and listen for incoming connections.

        Try
            listener.Bind(localEndPoint)
            listener.Listen(100)
        Catch ex As Exception
            myMsgBox("Could not open port " & Trim(Str(portNum)) & " " & ex.Message, MsgBoxStyle.Critical, "Web Server Start")
            always = False
        End Try

        Do While (Not abort And always And Not stopping)

            ' Set the event to nonsignaled state.
            allDone.Reset()

            ' Start an asynchronous socket to listen for connections.
            If debugactive Then logger.write("Waiting for connection " & Str(ClientNbr))

            Try

                If Not abort Then listener.BeginAccept(New AsyncCallback(AddressOf AcceptCallback), listener)
            Catch ex As Exception
                If debugactive Then logger.write(WebThread.Name & " " & ex.Message)
            End Try


            ' Wait until a connection is made before continuing.
            If debugactive Then logger.write(WebThread.Name & " waiting...")
            If Not abort Then allDone.WaitOne()

        Loop

        If Not always And Not stopping Then StopWebServer()

    End Sub

    Private Function GetIPAddress() As IPAddress
        Dim ipAddr As New IPAddress(0)
        Dim hostEntry As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName)
        If hostEntry.AddressList.Length > 0 Then

            ipAddr = New IPAddress(hostEntry.AddressList.GetLowerBound(0))
        End If

        hostEntry = Nothing

        Return ipAddr
    End Function


    Public Sub AcceptCallback(ByVal ar As IAsyncResult)
        ' If a new socket then handle in new thread and wait for new socket

        If Not stopping Then
            ' Signal the main thread to continue.
            allDone.Set()

            ' Get the socket that handles the client request.
            Dim listener As Socket = CType(ar.AsyncState, Socket)
            ClientNbr += 1
            If debugactive Then logger.write("New request: " & _
                Str(ClientNbr) & " " & Str(System.Environment.TickCount))

            Dim ch As New ClientHandler(listener, ClientNbr, ar, aclogger, logging)
            ch.Start()
        Else
            Try
                Dim acceptedSocket As Socket = CType(ar.AsyncState, Socket).EndAccept(ar)
                acceptedSocket.Close()
            Catch ex As Exception
                If debugactive Then logger.write(ex.Message)
            End Try
        End If

    End Sub 'AcceptCallback

End Class 'AsynchronousSocketListener
End Namespace
