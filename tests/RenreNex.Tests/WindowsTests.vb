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

    <Fact>
    Public Sub PortCheckSeesAListeningPort()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        Try
            Assert.Equal(1, systeminfo.GetPortStatus(port))
        Finally
            listener.Stop()
        End Try
        Assert.Equal(0, systeminfo.GetPortStatus(port))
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
