Imports RenreNex.RenreNex

Public Class WindowsTests
    Public Sub New()
        TestSetup.BehindTheChecks()
    End Sub

    <Fact>
    Public Sub MachineIdIsTheSameEachTime()
        Dim id As String = systeminfo.getMachineID()
        Assert.NotEqual("", id)
        Assert.Equal(id, systeminfo.getMachineID())
    End Sub

    ''' <summary>With the version flag set, as on Windows from XP on, whose current iphlpapi (like the
    ''' stand-in) has no AllocateAndGetTcpExTableFromStack.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PortCheckSeesAListeningPort(ByVal xpOrGreater As Boolean)
        Dim flag As Reflection.FieldInfo = GetType(Global.RenreNex.RalveVik.NetStat).GetField("_blnIsOSXPOrGreater", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        flag.SetValue(Nothing, xpOrGreater)
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        Try
            Assert.Equal(1, systeminfo.GetPortStatus(port))
        Finally
            listener.Stop()
        End Try
        Assert.Equal(0, systeminfo.GetPortStatus(port))
        flag.SetValue(Nothing, False)
    End Sub

    <Fact>
    Public Sub PortCheckHoldsWhileConnectionsOpen()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        Dim results As New List(Of Integer)
        Dim opening As Boolean = True
        ' A failed read shows a message box that waits for a click, so the check runs apart.
        Dim checker As New Threading.Thread(Sub()
                                                Do While opening
                                                    results.Add(systeminfo.GetPortStatus(port))
                                                Loop
                                            End Sub)
        checker.IsBackground = True
        checker.Start()
        ' Rows that open between GetTcpTable's size call and its fill call.
        Dim more As New List(Of Net.Sockets.TcpListener)
        For i As Integer = 1 To 300
            more.Add(New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0))
            more(more.Count - 1).Start()
            Threading.Thread.Sleep(5)
        Next
        opening = False
        Dim ended = checker.Join(10000)
        For Each l In more
            l.Stop()
        Next
        listener.Stop()
        Assert.True(ended)
        Assert.All(results, Sub(r) Assert.Equal(1, r))
    End Sub

    <Fact>
    Public Sub StatusDialogSurvivesLosingFocus()
        Dim deactivated As Boolean = False
        Using status As New Global.RenreNex.RenreNex.Forms.Status()
            AddHandler status.Deactivate, Sub(s, e) deactivated = True
            status.Show()
            ' Xvfb has no window manager to move the focus, so the form gets the messages Windows
            ' sends it: WM_ACTIVATE with WA_ACTIVE, then with WA_INACTIVE on losing the focus.
            Dim wndProc = GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            wndProc.Invoke(status, New Object() {Message.Create(status.Handle, &H6, New IntPtr(1), IntPtr.Zero)})
            wndProc.Invoke(status, New Object() {Message.Create(status.Handle, &H6, IntPtr.Zero, IntPtr.Zero)})
        End Using
        Assert.True(deactivated)
    End Sub
End Class
