Option Strict On
Imports System.Drawing

Namespace RenreNex
Partial Public Class Overlay
    ''' <summary>
    ''' Sets the brushes, the font sized to the picture, the text and shadow rectangles and the
    ''' string format for the position.
    ''' </summary>
    Private Sub calculate(ByVal img As Image, ByVal OverlayText As String, ByVal OverlayFont As Font, ByVal OverlayColor As System.Drawing.Color, ByVal AddAlpha As Boolean, ByVal AddShadow As Boolean, ByVal Position As ContentAlignment, ByVal PercentFill As Single, ByVal x As Bitmap)
        Throw New NotImplementedException("Overlay.calculate")
    End Sub
End Class
End Namespace
