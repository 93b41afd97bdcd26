Option Strict On
Imports System.Drawing

Namespace RenreNex
Partial Public Class Overlay
    ''' <summary>
    ''' Sets the brushes, the font sized to the picture, the text and shadow rectangles and the
    ''' string format for the position.
    ''' </summary>
    Private Sub calculate(ByVal img As Image, ByVal OverlayText As String, ByVal OverlayFont As Font, ByVal OverlayColor As System.Drawing.Color, ByVal AddAlpha As Boolean, ByVal AddShadow As Boolean, ByVal Position As ContentAlignment, ByVal PercentFill As Single, ByVal x As Bitmap)
        ' The values VBOverlay compares to know whether this must run again.
        ovt = OverlayText
        ovf = OverlayFont
        ovp = Position
        ovpf = PercentFill
        ovs = AddShadow
        ovc = OverlayColor
        ' Transparent text and shadow are drawn half through.
        Dim alpha As Integer = 255
        If AddAlpha Then alpha = 128
        b = New SolidBrush(Color.FromArgb(alpha, OverlayColor))
        shadow = New SolidBrush(Color.FromArgb(alpha, Color.Black))
        ' The font's height is PercentFill of the picture's height.
        f = New Font(OverlayFont.FontFamily, Math.Max(1.0F, img.Height * PercentFill), OverlayFont.Style, GraphicsUnit.Pixel)
        ' The shadow lies down and right of the text; the text keeps that much room from the edge.
        Dim d As Single = Math.Max(1.0F, f.Size / 12)
        rect = New RectangleF(0, 0, x.Width - d, x.Height - d)
        sRect = New RectangleF(d, d, x.Width - d, x.Height - d)
        Select Case Position
            Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                strFormat.Alignment = StringAlignment.Near
            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                strFormat.Alignment = StringAlignment.Far
            Case Else
                strFormat.Alignment = StringAlignment.Center
        End Select
        Select Case Position
            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                strFormat.LineAlignment = StringAlignment.Near
            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                strFormat.LineAlignment = StringAlignment.Far
            Case Else
                strFormat.LineAlignment = StringAlignment.Center
        End Select
    End Sub
End Class
End Namespace
