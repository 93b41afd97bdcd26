Imports RenreNex.RenreNex

Public Class LicenseFormsTests
    Public Sub New()
        TestSetup.BehindTheChecks()
    End Sub

    ' Lets the message loop run a bounded while.
    Private Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    <Fact>
    Public Sub LicenseFormOpens()
        ' As the main window's licence button opens it.
        Dim bi As New Global.RenreNex.license
        bi.Show()
        bi.BringToFront()
        Pump()
        Assert.True(bi.Visible)
        ' Without a valid key its camera licence button stays hidden.
        Assert.False(bi.ButtonCamLic.Visible)
    End Sub

    <Fact>
    Public Sub CamLicenseFormOpens()
        ' As the license form's camera licence button opens it (that button shows only with a valid key).
        Dim c As New Global.RenreNex.camlicense
        c.Show()
        c.BringToFront()
        Pump()
        Assert.True(c.Visible)
    End Sub
End Class
