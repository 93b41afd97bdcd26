' Reinterprets a UInteger's bits as a signed Integer without overflow; 4294967295 yields -1.
Namespace RalveVik
    Public NotInheritable Class SafeConvert

        Public Shared Function ToInt32(ByVal value As UInteger) As Integer
            Dim bytes() As Byte = BitConverter.GetBytes(value)
            Return BitConverter.ToInt32(bytes, 0)
        End Function

    End Class
End Namespace
