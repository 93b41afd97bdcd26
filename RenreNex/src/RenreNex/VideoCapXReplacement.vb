'a class/module with a CompareImages function similar to the one from VideoCapX.
Imports System.Drawing.Drawing2D
Namespace RenreNex
Public Class VideoCapXReplacement
    ''' <summary>
    ''' Returns the number of differing pixels, counted up to 100 and no further, or -1 when an
    ''' exception occurs. With sensitivity 0 the pixels must match exactly; otherwise they are
    ''' compared by the sum of their red, green and blue channels.
    ''' </summary>
    Public Shared Function CompareImages(ByVal Picture1 As Bitmap, ByVal Picture2 As Bitmap, Optional ByVal sensitivity As Integer = 0, Optional ByVal width As Integer = 80, Optional ByVal height As Integer = 60) As Integer
        'reconstruction in VB of the VideoCapX CompareImages algorithm,
        'so the same algorithm can be used without needing license activation.
        'Tested with VideoCapX version 5.0.0.8.
        Const stepvalue As Integer = 1
        Dim percentdiff As Integer = -1
        Dim img1 As Bitmap = Nothing
        Dim img2 As Bitmap = Nothing
        If sensitivity > 100 Then sensitivity = 100
        If sensitivity < 0 Then sensitivity = 0

        Try
            ' The 0 to 100 sensitivity becomes a threshold on that channel sum, which ranges from
            ' 0 to 765. For example, 50 gives CInt(382.5), which rounds to the even 382.
            If sensitivity > 0 Then sensitivity = CInt(sensitivity / 100 * 3 * 255)
            ' Both pictures are stretched to width by height when the first is larger than that in
            ' either direction or the two sizes differ. This keeps the loops from reading past the
            ' second picture. Otherwise they are compared at their own size.
            If (((Picture1.Width > width) Or (Picture1.Height > height)) Or ((Picture1.Height <> Picture2.Height) Or (Picture1.Width <> Picture2.Width))) Then
                Dim destRect As New Rectangle((0), (0), (width), (height))
                img1 = New Bitmap(width, height)
                img2 = New Bitmap(width, height)
                Dim g1 As Graphics = Graphics.FromImage(img1)
                Dim g2 As Graphics = Graphics.FromImage(img2)
                g1.DrawImage(Picture1, destRect)
                g2.DrawImage(Picture2, destRect)
                g1.Dispose()
                g2.Dispose()
                ' From here on the parameters point at the scaled copies, which Finally disposes;
                ' the caller's bitmaps are left alone.
                Picture1 = img1
                Picture2 = img2
            End If
            percentdiff = 0

            For i As Integer = 0 To (Picture1.Width - 1) Step stepvalue
                For j As Integer = 0 To (Picture1.Height - 1) Step stepvalue
                    If sensitivity > 0 Then
                        Dim p1 As Color = Picture1.GetPixel(i, j)
                        Dim p2 As Color = Picture2.GetPixel(i, j)
                        Dim total1 As Integer = CInt(p1.R) + CInt(p1.G) + CInt(p1.B)
                        Dim total2 As Integer = CInt(p2.R) + CInt(p2.G) + CInt(p2.B)

                        ' A pixel counts only when the sums differ by more than the threshold; a
                        ' difference equal to it passes.
                        If (((total1 - total2) > sensitivity) Or ((total2 - total1) > sensitivity)) Then percentdiff += 1
                    Else
                        If Not (Picture1.GetPixel(i, j).Equals(Picture2.GetPixel(i, j))) Then percentdiff += 1
                    End If
                    ' Leaving both loops at 100 caps the result. On the default 80 by 60 grid, the
                    ' 100th difference among 4800 pixels ends the scan.
                    If percentdiff = 100 Then Exit For
                Next
                If percentdiff = 100 Then Exit For
            Next
            CompareImages = percentdiff
        Catch ex As Exception
            If debugactive Then logger.write("CompareImages Error " & ex.Message)
            CompareImages = -1
        Finally
            If img1 IsNot Nothing Then img1.Dispose()
            If img2 IsNot Nothing Then img2.Dispose()
        End Try
    End Function
End Class
End Namespace
