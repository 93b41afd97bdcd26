Imports RenreNex.RenreNex
''' <summary>
''' Edits a camera's caption, with a preview on the given picture.
''' </summary>
Public Class frmCaption
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal img As Image, ByVal camnr As Integer)
        Throw New NotImplementedException("frmCaption")
    End Sub
End Class
