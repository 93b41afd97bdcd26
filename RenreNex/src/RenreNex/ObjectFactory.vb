Namespace RenreNex
''' <summary>
''' Creates an object of a type named by its assembly-qualified name.
''' </summary>
Public Class ObjectFactory
    Public Shared Function Create(ByVal assemblyQualifiedName As String) As Object
        Return Activator.CreateInstance(Type.GetType(assemblyQualifiedName, True))
    End Function
End Class
End Namespace
