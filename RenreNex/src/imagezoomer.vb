' Performs a digital zoom on one camera's frames by cutting an area from the centre and scaling it
' to the output size, using settings from the fvcx entry chosen at construction. Callers set the
' frame size with inputSize and the target size with OutputSize, then assign zoom. The setter
' turns the requested factor into currentzoom, which is the fraction of the output size to cut
' out, and getimage applies it to each frame. The setter reads both sizes, so they must be set
' first; changing a size later leaves currentzoom unchanged until zoom is assigned again.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports RenreNex.RenreNex
Public Class ImageZoomer
    Dim currentzoom As Double
    Dim showzoom As Double
    Dim currentoutputsize As Drawing.Size
    Dim currentinputsize As Drawing.Size
    Dim fvcxnr As Integer

    Public Sub New(ByVal camnr As Integer)
        fvcxnr = camnr
    End Sub

    Public Property zoom() As Double
        Get
            Return showzoom
        End Get
        Set(ByVal Value As Double)
            If debugactive Then logger.write("zoomer set to " & Value.ToString)
            ' With driver zoom, currentzoom maps the full input width onto the output; it is 1,
            ' so getimage passes frames through, when the sizes match.
            If fvcx(fvcxnr).cam_property.driverzoom Then
                showzoom = Value
                currentzoom = 1
                If currentoutputsize.Width > 0 Then currentzoom = currentinputsize.Width / currentoutputsize.Width
            Else
                Try
                    ' Truncates to two decimals, so 1.257 becomes 1.25. The maximum is checked
                    ' before the minimum, so the minimum wins if the two overlap.
                    Value = Int(Value * 100) / 100
                    If Value >= fvcx(fvcxnr).cam_property.maxzoom Then Value = fvcx(fvcxnr).cam_property.maxzoom
                    If Value <= fvcx(fvcxnr).cam_property.minzoom Then Value = fvcx(fvcxnr).cam_property.minzoom
                    If Value = 0 Then Value = 1
                    showzoom = Value
                    If currentinputsize.Width <> currentoutputsize.Width Then
                        ' Converts from input scale to output scale: asking for 2 with input 640
                        ' and output 320 gives 2/640*320 = 1, so getimage cuts a 320-wide centre
                        ' area, twice the magnification of the whole frame.
                        Value = Value / currentinputsize.Width * currentoutputsize.Width
                    End If
                    currentzoom = 1 / Value
                    If debugactive = True Then logger.write("ImageZoomer: input=" & Str(currentinputsize.Width) & _
                        "x" & Str(currentinputsize.Height) & " output=" & Str(currentoutputsize.Width) & "x" & _
                            Str(currentoutputsize.Height) & ", showzoom=" & Str(showzoom) & " zoom=" & Str(zoom))
                    If debugactive Then logger.write("zoomer set: showzoom " & showzoom.ToString)
                Catch ex As Exception
                    If debugactive Then logger.write("zoomer set: Exception " & ex.Message)
                    ' With currentzoom at 1, getimage copies an output-sized centre area without
                    ' scaling.
                    currentzoom = 1
                End Try
            End If
        End Set
    End Property
    ''' <summary>
    ''' Takes a "WIDTHxHEIGHT" string. A part that is missing or not numeric keeps 320 or 240, so
    ''' "640" gives 640x240.
    ''' </summary>
    Public Sub OutputSize(ByVal s As String)
        Dim sw() As String
        Dim nsize As System.Drawing.Size = New System.Drawing.Size(320, 240)
        sw = Split(s, "x")
        Try
            nsize.Width = CInt(sw(0))
        Catch ex As Exception
            If debugactive Then logger.write("outputsize width error " & ex.Message)
        End Try
        Try
            nsize.Height = CInt(sw(1))
        Catch ex As Exception
            If debugactive Then logger.write("outputsize height error " & ex.Message)
        End Try

        currentoutputsize = nsize
    End Sub
    Public Sub inputSize(ByVal s As Drawing.Size)
        currentinputsize = s
    End Sub
    Public Function getimage(ByVal image As Image) As Image
        'skip the zoom if output equals input
        Dim srcrect As Rectangle = New Rectangle(0, 0, currentoutputsize.Width, currentoutputsize.Height)
        Dim startpoint As Point 'starting upper left corner for croping
        If currentoutputsize.Width = currentinputsize.Width And _
            currentoutputsize.Height = currentinputsize.Height And _
            currentzoom = 1 Then
            ' Returns the caller's own frame here; every other path returns a new bitmap.
            Return image
        End If
        Dim w, h As Integer
        Dim destRect As Rectangle
        Dim pixelunit As Drawing.GraphicsUnit
        Dim imageGraphics As System.Drawing.Graphics
        Dim newimage As Bitmap
        pixelunit = GraphicsUnit.Pixel

        ' Output 320x240 with currentzoom 0.5 reads a 160x120 area at (80,60) of a 320x240 frame
        ' and stretches it to fill the output.
        w = CInt(currentoutputsize.Width * currentzoom)
        h = CInt(currentoutputsize.Height * currentzoom)

        startpoint.X = CInt((image.Width - w) / 2)
        startpoint.Y = CInt((image.Height - h) / 2)
        destRect = New Rectangle(startpoint.X, startpoint.Y, w, h)


        ' Create the dest Bitmap and Graphics object. 
        newimage = Nothing
        imageGraphics = Nothing
        Try
            newimage = New Bitmap(currentoutputsize.Width, currentoutputsize.Height, image.PixelFormat)

            imageGraphics = Drawing.Graphics.FromImage(newimage)
            imageGraphics.CompositingQuality = CompositingQuality.HighQuality
            imageGraphics.SmoothingMode = SmoothingMode.HighQuality
            imageGraphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            'Draw the specified section of the source bitmap to the dest Graphics 
            imageGraphics.DrawImage(image, srcrect, destRect, pixelunit)
        Catch ex As Exception
            ' The result is Nothing if the bitmap was never created, or an undrawn bitmap if
            ' drawing failed.
            If debugactive Then logger.write("getimage " & ex.Message)
        Finally
            If imageGraphics IsNot Nothing Then imageGraphics.Dispose()
        End Try

        Return newimage
    End Function
End Class
