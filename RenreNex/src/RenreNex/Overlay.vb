Option Strict On
Imports System.Drawing

Namespace RenreNex
Partial Public Class Overlay

    ''' <summary>
    ''' The brushes, font, rectangles and format are reused across calls, and VBOverlay compares ovt
    ''' through ovc with its arguments to decide whether calculate must run again.
    ''' </summary>
    Private b As SolidBrush
    Private f As Font
    Private rect As System.Drawing.RectangleF
    Private strFormat As New StringFormat
    Private g As Graphics
    Private shadow As SolidBrush
    Private sRect As System.Drawing.RectangleF
    Dim ovt As String
    Dim ovf As Font
    Dim ovp As ContentAlignment
    Dim ovpf As Single
    Dim ovs As Boolean
    Dim ovc As System.Drawing.Color
    Dim readfile As Boolean


    ''' <summary>
    ''' Builds the caption as date and time in front, then literal text or file contents, then date
    ''' and time behind; Size is passed as a fraction, e.g. 50 becomes 0.5.
    ''' </summary>
    Public Function DoOverlay(ByVal image As Image, ByVal CaptionInfo As frmvcx.CaptionStruc, ByVal recalculate As Boolean) As Image
        ' These Static locals persist between calls on the same instance, so the caption file is
        ' reread only when its last-write time string changes.
        Static dn As String
        Static dp As IO.FileInfo
        Dim s As String = ""
        If CaptionInfo.DateShow And CaptionInfo.DateFront Then s = Format(Now, "Short Date") & " "
        If CaptionInfo.TimeShow And CaptionInfo.TimeFront Then s = s & TimeString & " "
        If CaptionInfo.FromFile Then
            If Not IO.File.Exists(CaptionInfo.Text) Then
                ' A missing file only raises a warning and adds no text, but the date and time are
                ' still appended.
                WarningServerLog = "Caption File " & CaptionInfo.Text & " not found"
            Else
                Dim d2 As New IO.FileInfo(CaptionInfo.Text)
                ' FileInfo reads the times on first use: read them now, so dp keeps this time.
                d2.Refresh()
                Try
                    If dp Is Nothing OrElse d2.LastWriteTime.ToLongTimeString <> dp.LastWriteTime.ToLongTimeString Then
                        dn = read_file(CaptionInfo.Text)
                        dp = d2
                    End If
                Catch ex As Exception
                    If debugactive Then logger.write("Error on Caption from File: " & ex.Message)
                    ' dp is updated even after a failed read, so the file is not retried until its
                    ' write time changes again, and the previous dn stays in the caption.
                    dp = d2
                End Try
                s = s & dn
            End If
        Else
            s = s & CaptionInfo.Text
        End If
        If CaptionInfo.DateShow And Not CaptionInfo.DateFront Then s = s & " " & Format(Now, "Short Date")
        If CaptionInfo.TimeShow And Not CaptionInfo.TimeFront Then s = s & " " & TimeString

        Dim p As ContentAlignment
        ' Position must be a ContentAlignment name such as "BottomRight"; any other text makes
        ' Enum.Parse throw, and nothing here catches it.
        p = CType([Enum].Parse(GetType(ContentAlignment), CaptionInfo.Position), ContentAlignment)


        Dim temp1 As Bitmap = VBOverlay(image, s, CaptionInfo.Font, CaptionInfo.Color, CaptionInfo.Transparent, _
                                           CaptionInfo.Shadow, p, CType(CaptionInfo.Size / 100, Single), recalculate)


        DoOverlay = temp1
    End Function
    Public Function VBOverlay(ByVal img As Image, ByVal OverlayText As String, ByVal OverlayFont As Font, ByVal OverlayColor As System.Drawing.Color, ByVal AddAlpha As Boolean, ByVal AddShadow As Boolean, ByVal Position As ContentAlignment, _
    ByVal PercentFill As Single, ByVal doit As Boolean) As Bitmap

        'This function applies a text overlay programatically

        If OverlayText > "" And PercentFill > 0 Then 'Only bother if we have text and a font size greater than 0
            ' Drawing goes onto a new 24-bit copy, so the source image is left unchanged and any
            ' alpha in it is dropped.
            Dim x As New Bitmap(img.Width, img.Height, Imaging.PixelFormat.Format24bppRgb)

            g = Graphics.FromImage(x) 'Assign a graphics object to the graphics library of the image
            g.DrawImage(img, 0, 0)

            ' On the first call no brush exists yet, so the layout is always calculated.
            If b Is Nothing Then doit = True
            ' The font is compared only by name and the colour only by R, G and B, so a change of
            ' font size, style or alpha alone does not force recalculation unless the caller sets
            ' doit.
            If Not doit Then If Not ovt = OverlayText Or _
                Not ovf.Name = OverlayFont.Name Or _
                Not ovp = Position Or _
                Not ovpf = PercentFill Or _
                Not ovs = AddShadow Or _
                Not ovc.R = OverlayColor.R Or _
                Not ovc.G = OverlayColor.G Or _
                Not ovc.B = OverlayColor.B _
                Then doit = True


            If doit Then
                SyncLock (g)
                    calculate(img, OverlayText, OverlayFont, OverlayColor, AddAlpha, AddShadow, Position, PercentFill, x)
                End SyncLock
            End If
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            ' The shadow is drawn first, in its own rectangle, so the main text lands on top of
            ' it.
            If AddShadow Then g.DrawString(OverlayText, f, shadow, sRect, strFormat)
            g.DrawString(OverlayText, f, b, rect, strFormat)

            g.Dispose()

            Return x 'at this point, x has the text over the supplied background.
        Else
            ' With empty text or zero fill the caller still gets a new Bitmap, so it can always
            ' dispose the result without touching img.
            Return New Bitmap(img)
        End If


    End Function


End Class
End Namespace
