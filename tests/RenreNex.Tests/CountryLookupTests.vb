Imports RenreNex.RenreNex

Public Class CountryLookupTests
    Public Sub New()
        TestSetup.BehindTheChecks()
    End Sub

    Private Function shown(ByVal address As String) As String
        Dim c As New Global.RenreNex.ctrlCountryLookup()
        c.init(FormGlobals.startpath + "data/GeoIP.dat")
        c.setIpAddress = address
        Return c.Controls(0).Text
    End Function

    <Fact>
    Public Sub PublicAddressShowsItsCountry()
        ' 193.0.0.0/21 is RIPE NCC's own network in Amsterdam.
        Assert.Equal("Netherlands (NL)", shown("193.0.6.139"))
    End Sub

    <Fact>
    Public Sub LoopbackShowsNothing()
        Assert.Equal("", shown("127.0.0.1"))
    End Sub
End Class
