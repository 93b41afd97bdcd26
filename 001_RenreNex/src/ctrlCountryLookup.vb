''' <summary>
''' Shows the country of the last web caller, read from the legacy GeoIP country database.
''' </summary>
Public Class ctrlCountryLookup
    Inherits System.Windows.Forms.UserControl

    Public Sub init(ByVal path As String)
        Throw New NotImplementedException("ctrlCountryLookup: init")
    End Sub

    Public WriteOnly Property setIpAddress() As String
        Set(ByVal value As String)
            Throw New NotImplementedException("ctrlCountryLookup: setIpAddress")
        End Set
    End Property

    Public Property UseCompatibleTextRendering() As Boolean
End Class
