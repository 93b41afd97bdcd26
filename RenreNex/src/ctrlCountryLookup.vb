''' <summary>
''' Shows the country of the last web caller, read from the legacy GeoIP country database.
''' </summary>
Public Class ctrlCountryLookup
    Inherits System.Windows.Forms.UserControl

    ' GeoIP.dat, country edition: a binary tree of records of 3 bytes, two records (left, right) per
    ' node; a record at or above COUNTRY_BEGIN is a leaf holding COUNTRY_BEGIN + country number.
    Private Const COUNTRY_BEGIN As Integer = 16776960
    Private Const RECORD_LENGTH As Integer = 3
    ' The country numbers' codes in the database's order; number 0 ("--") is an unknown address.
    Private Const CODES As String = "--APEUADAEAFAGAIALAMCWAOAQARASATAUAWAZBABBBDBEBFBGBHBIBJBMBNBOBRBSBTBVBWBYBZCACCCDCFCGCHCICKCLCMCNCOCRCUCVCXCYCZDEDJDKDMDODZECEEEGEHERESETFIFJFKFMFOFRSXGAGBGDGEGFGHGIGLGMGNGPGQGRGSGTGUGWGYHKHMHNHRHTHUIDIEILINIOIQIRISITJMJOJPKEKGKHKIKMKNKPKRKWKYKZLALBLCLILKLRLSLTLULVLYMAMCMDMGMHMKMLMMMNMOMPMQMRMSMTMUMVMWMXMYMZNANCNENFNGNINLNONPNRNUNZOMPAPEPFPGPHPKPLPMPNPRPSPTPWPYQARERORURWSASBSCSDSESGSHSISJSKSLSMSNSOSRSTSVSYSZTCTDTFTGTHTJTKTMTNTOTLTRTTTVTWTZUAUGUMUSUYUZVAVCVEVGVIVNVUWFWSYEYTRSZAZMMEZWA1A2O1AXGGIMJEBLMFBQSSO1"

    Private db As Byte() = Nothing
    Private WithEvents lblCountry As New Label

    Public Sub New()
        lblCountry.Dock = DockStyle.Fill
        lblCountry.TextAlign = ContentAlignment.MiddleLeft
        Controls.Add(lblCountry)
    End Sub

    ''' <summary>
    ''' Reads the database; a missing or unreadable file leaves the control empty.
    ''' </summary>
    Public Sub init(ByVal path As String)
        Try
            db = IO.File.ReadAllBytes(path)
        Catch ex As Exception
            db = Nothing
        End Try
    End Sub

    Public WriteOnly Property setIpAddress() As String
        Set(ByVal value As String)
            Dim code As String = countrycode(value)
            If code = "" Then
                lblCountry.Text = ""
                Exit Property
            End If
            Dim name As String = code
            Try
                name = New Globalization.RegionInfo(code).EnglishName
            Catch ex As Exception
            End Try
            lblCountry.Text = name & " (" & code & ")"
        End Set
    End Property

    Public Property UseCompatibleTextRendering() As Boolean
        Get
            Return lblCountry.UseCompatibleTextRendering
        End Get
        Set(ByVal value As Boolean)
            lblCountry.UseCompatibleTextRendering = value
        End Set
    End Property

    ''' <summary>
    ''' The country code of an IPv4 address, "" when the database is missing or doesn't know it.
    ''' </summary>
    Private Function countrycode(ByVal address As String) As String
        Dim ip As Net.IPAddress = Nothing
        If db Is Nothing OrElse Not Net.IPAddress.TryParse(address, ip) Then Return ""
        If ip.AddressFamily <> Net.Sockets.AddressFamily.InterNetwork Then Return ""
        Dim b As Byte() = ip.GetAddressBytes()
        Dim ipnum As Long = (CLng(b(0)) << 24) Or (CLng(b(1)) << 16) Or (CLng(b(2)) << 8) Or b(3)
        Dim offset As Integer = 0
        For depth As Integer = 31 To 0 Step -1
            Dim pos As Integer = offset * 2 * RECORD_LENGTH
            If ((ipnum >> depth) And 1) = 1 Then pos += RECORD_LENGTH
            If pos + RECORD_LENGTH > db.Length Then Return ""
            Dim x As Integer = db(pos) Or (CInt(db(pos + 1)) << 8) Or (CInt(db(pos + 2)) << 16)
            If x >= COUNTRY_BEGIN Then
                Dim nr As Integer = x - COUNTRY_BEGIN
                If nr <= 0 OrElse nr * 2 >= CODES.Length Then Return ""
                Return CODES.Substring(nr * 2, 2)
            End If
            offset = x
        Next
        Return ""
    End Function
End Class
