' Keeps the latest frame of one camera both as an Image and as a JPEG-encoded MemoryStream, and
' hands that JPEG out as bytes at full or scaled size. setimage encodes a frame with the cached
' JPEG codec and passes the stream to setms, which swaps it in under the object's own lock and
' stamps tick. getbytes re-encodes the current image before copying the stream out. Monitor locks
' are re-entrant, so getbytes can call setimage and setms while it already holds SyncLock Me.
Imports System.IO
Imports System.Threading
Imports System.Drawing.Imaging

Namespace RenreNex
Public Class clsPicture
    Public picture As MemoryStream
    ''' <summary>
    ''' Set True once a caller has taken the current frame; setms and setready reset it to False.
    ''' </summary>
    Public read As Boolean '       read from ms
    Public ready As Boolean
    ''' <summary>
    ''' Environment.TickCount, in milliseconds, at the moment setms stored the last stream.
    ''' </summary>
    Public tick As Integer
    Public image As Image
    Private mycodec As ImageCodecInfo
    Private ep As New EncoderParameters
    Private camnr As Integer

    Public Sub New(ByVal thiscamnr As Integer)
        camnr = thiscamnr
        picture = New MemoryStream
        read = False
        ready = True
    End Sub

    Public Sub setCamNr(ByVal thiscamnr As Integer)
        camnr = thiscamnr
    End Sub

    Public Function getimage() As Image
        Dim img As Image = Nothing
        ' Camera numbers outside 0 to 10 yield Nothing without touching the flags.
        If (camnr > 10 Or camnr < 0) Then
            Return img
        End If
        ready = False
        SyncLock Me
            img = image
        End SyncLock
        read = True
        ready = True
        Return img
    End Function

    Dim l As Long
    Public Sub setimage(ByVal inimg As Image, ByVal q As Long)
        image = inimg
        Dim loop1 As Integer
        ' The capacity is only a size hint; e.g. 640×480 reserves 921600 bytes, and the stream
        ' grows if the JPEG is larger.
        Dim ms As New MemoryStream(image.Width * image.Height * 3)
        Dim i() As ImageCodecInfo
        i = ImageCodecInfo.GetImageEncoders()
        ' The JPEG encoder is looked up once and cached in mycodec, which getbytes(w, h) also
        ' relies on.
        If mycodec Is Nothing Then
            For Each codec As ImageCodecInfo In i
                If codec.MimeType = "image/jpeg" Then mycodec = codec : Exit For
            Next
        End If
        If l <> q Then
            ep.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, q)
        End If

        ' Up to 10 save attempts, 50 ms apart, cover an image that is briefly in use elsewhere; if
        ' all fail, picture keeps the previous stream.
        loop1 = 10
        While loop1 > 0
            Try
                ' Truncate so that a retry does not append to bytes left by a failed attempt.
                ms.SetLength(0)
                image.Save(ms, mycodec, ep)
                ms.Seek(0, SeekOrigin.Begin)
                setms(ms)
                loop1 = 0  'out
            Catch ex As Exception
                Threading.Thread.Sleep(50)
                loop1 -= 1
            End Try
        End While

    End Sub

    Public Sub setready()
        read = False
    End Sub


    Public Sub setms(ByVal ms As MemoryStream)
        ready = False
        SyncLock Me
            read = False
            SyncLock Me
                picture = ms
            End SyncLock
            tick = Environment.TickCount
        End SyncLock
        ready = True
    End Sub


    Public Function getbytes() As Byte()
        ' A single zero byte is returned if encoding or copying throws.
        Dim bytes() As Byte = New Byte() {0}
        Dim waitcounter As Integer = 10
        Dim si As Long
        Try
            ready = False
            SyncLock Me
                With Me
                    ' Re-encodes the current frame at the camera's video quality, so that picture
                    ' is fresh before it is copied.
                    .setimage(.getimage, fvcx(camnr).cam_property.videoquality)
                End With

                si = picture.Length
                picture.Seek(0, SeekOrigin.Begin)
                read = True  '    read from ms
                ' ReDim to si - 1 gives exactly si elements; e.g. a 5000-byte stream gives indices
                ' 0 to 4999.
                ReDim bytes(si - 1)
                While picture.Position < si
                    picture.Read(bytes, 0, bytes.Length)
                End While
            End SyncLock
            ready = True
        Catch ex As Exception
            If debugactive Then logger.write("get picture error " & vbCrLf & ex.Message & ex.StackTrace)
        End Try
        Return bytes
    End Function


    Public Function getbytes(ByVal w As Integer, ByVal h As Integer) As Byte()
        Dim bytes() As Byte = New Byte() {0}
        Dim img As Image
        Dim loop1 As Integer
        Dim oImg As Image
        Dim ms As MemoryStream
        Dim imgwidth As Integer = 0
        Dim si As Integer
        loop1 = 20
        oImg = Nothing
        img = oImg
        Try
            Try
                ' Works on a clone so that scaling does not hold the shared image; a failed clone
                ' or a zero width is retried up to 20 times, 100 ms apart.
                oImg = DirectCast(image.Clone(), Image)
                imgwidth = oImg.Width
            Catch
            End Try
            While (imgwidth = 0) AndAlso (loop1 > 0)
                Try
                    loop1 -= 1
                    If oImg IsNot Nothing Then oImg.Dispose() : oImg = Nothing
                    oImg = CType(image.Clone(), Image)
                    imgwidth = oImg.Width
                    If (imgwidth = 0) Then
                        System.Threading.Thread.Sleep(100)
                    End If
                Catch ex As Exception
                    System.Threading.Thread.Sleep(100)
                End Try
            End While
            If imgwidth > 0 Then
                ' The scaled image is disposed in Finally, so only the byte array leaves this
                ' method.
                img = scaler(oImg, w, h)
                ms = New MemoryStream(w * h * 3)
                img.Save(ms, mycodec, ep)
                si = ms.Length
                ms.Seek(0, SeekOrigin.Begin)
                read = True  '    read from ms
                ReDim bytes(si - 1)
                While ms.Position < si
                    ms.Read(bytes, 0, bytes.Length)
                End While
            ElseIf debugactive Then
                logger.write("get picture(w x h) zero size?")
            End If
        Catch ex As Exception
            If debugactive Then logger.write("get picture(w x h) error max" & Trim(Str(loop1)) & vbCrLf & ex.Message & " " & ex.StackTrace)
        Finally
            If img IsNot Nothing Then img.Dispose()
            If oImg IsNot Nothing Then oImg.Dispose()
        End Try
        Return bytes
    End Function

    ''' <summary>
    ''' Stretches the whole source to exactly newwidth×newheight with bicubic interpolation,
    ''' ignoring aspect ratio, and tries up to 20 times, 100 ms apart; the caller owns the returned
    ''' Bitmap and must dispose it.
    ''' </summary>
    Public Function scaler(ByVal oImg As Image, ByVal newwidth As Integer, ByVal newheight As Integer) As Image
        Dim nImg As Bitmap = Nothing
        Dim gfx As Graphics = Nothing
        Dim rect As Rectangle
        Dim scaled As Boolean = False
        Dim loop1 As Integer

        loop1 = 20
        While scaled = False AndAlso loop1 > 0
            Try
                loop1 -= 1
                If nImg IsNot Nothing Then nImg.Dispose() : nImg = Nothing
                nImg = New Bitmap(newwidth, newheight)
                gfx = Graphics.FromImage(nImg)
                gfx.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                gfx.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                gfx.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                rect = New Rectangle(0, 0, newwidth, newheight)
                gfx.DrawImage(oImg, rect)
                gfx.Dispose() : gfx = Nothing
                scaled = True
            Catch ex As Exception
                If gfx IsNot Nothing Then gfx.Dispose() : gfx = Nothing
                If debugactive Then logger.write("scaler waiting " & Str(loop1) & vbCrLf & ex.Message & " " & ex.StackTrace & " " & ex.Source)
                System.Threading.Thread.Sleep(100)
            End Try
        End While
        scaler = nImg
        nImg = Nothing
    End Function


End Class
End Namespace
