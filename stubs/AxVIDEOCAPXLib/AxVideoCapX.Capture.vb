' Stand-in for the capture-to-file part of the VideoCapX capture ActiveX control (the rest of the
' stand-in is AxVideoCapX.vb). It writes the camera's frames into CaptureFileName as an AVI file
' with MJPEG frames (RIFF AVI: hdrl/strl, movi, idx1), whatever the extension: this machine has no
' AVI codecs and no Windows Media writer, so a .wmv request gets the same container.
' Real-time capture takes the device's frames at CaptureRate on its own thread; single-frame
' capture adds one frame per CaptureSingleFrame call and is played back at the given rate.
Imports System.IO
Imports System.Drawing.Imaging

Namespace AxVIDEOCAPXLib

    Partial Public Class AxVideoCapX

        Public Property CaptureFileName As String = ""

        Private capfile As FileStream
        Private capthread As Threading.Thread
        Private capstop As Threading.ManualResetEvent
        Private capframes As New List(Of Integer())
        Private capsize As Size
        Private capmovi As Long
        Private capfilesize As Long

        ''' <summary>Starts writing the device's frames into CaptureFileName; False when not connected.</summary>
        Public Function StartCapture() As Boolean
            If Not _connected Then Return False
            SyncLock capframes
                If capfile IsNot Nothing Then Return False
                capopen(CaptureRate)
            End SyncLock
            capstop = New Threading.ManualResetEvent(False)
            capthread = New Threading.Thread(AddressOf caploop)
            capthread.IsBackground = True
            capthread.Name = "VideoCapX capture"
            capthread.Start()
            RaiseEvent CaptureStart(Me, EventArgs.Empty)
            Return True
        End Function

        Public Sub StopCapture()
            If capthread Is Nothing Then Exit Sub
            capstop.Set()
            capthread.Join(5000)
            capthread = Nothing
            capclose()
            RaiseEvent CaptureEnd(Me, EventArgs.Empty)
        End Sub

        Private Sub caploop()
            Dim interval As Integer = CInt(1000 / If(CaptureRate > 0, CaptureRate, 15))
            Do
                Dim img As Image = GrabFrame()
                If img IsNot Nothing Then
                    capwrite(img)
                    img.Dispose()
                End If
            Loop Until capstop.WaitOne(interval)
        End Sub

        ''' <summary>Opens CaptureFileName for single frames, replayed at framerate frames per second.</summary>
        Public Function StartSingleFrameCapture(ByVal framerate As Double) As Boolean
            SyncLock capframes
                If capfile IsNot Nothing Then Return False
                capopen(framerate)
            End SyncLock
            Return True
        End Function

        ''' <summary>Adds the given picture, or the device's current frame, to the single-frame file.</summary>
        Public Function CaptureSingleFrame(Optional ByVal frame As Image = Nothing) As Boolean
            If frame Is Nothing Then
                SyncLock Me
                    If current IsNot Nothing Then frame = New Bitmap(current)
                End SyncLock
            End If
            If frame Is Nothing Then Return False
            Return capwrite(frame)
        End Function

        Public Sub StopSingleFrameCapture()
            capclose()
        End Sub

        ''' <summary>Bytes written to the capture file so far (its final size after the capture ended).</summary>
        Public Function GetCapFileSize() As Long
            SyncLock capframes
                If capfile IsNot Nothing Then Return capfile.Length
                Return capfilesize
            End SyncLock
        End Function

        Private Shared Sub fourcc(ByVal w As BinaryWriter, ByVal s As String)
            w.Write(System.Text.Encoding.ASCII.GetBytes(s))
        End Sub

        ' RIFF and LIST sizes, the frame count and the frame size are written when the file closes.
        Private Sub capopen(ByVal framerate As Double)
            capfile = New FileStream(CaptureFileName, FileMode.Create, FileAccess.ReadWrite, FileShare.Read)
            capframes.Clear()
            capsize = Size.Empty
            If framerate <= 0 Then framerate = 1
            Dim w As New BinaryWriter(capfile)
            fourcc(w, "RIFF") : w.Write(0) : fourcc(w, "AVI ")
            fourcc(w, "LIST") : w.Write(4 + 8 + 56 + 8 + 4 + 8 + 56 + 8 + 40) : fourcc(w, "hdrl")
            fourcc(w, "avih") : w.Write(56)
            w.Write(CInt(1000000 / framerate)) : w.Write(0) : w.Write(0) : w.Write(&H10) ' AVIF_HASINDEX
            w.Write(0) : w.Write(0) : w.Write(1) : w.Write(0) ' frames, initial, streams, buffer
            w.Write(0) : w.Write(0) : w.Write(0) : w.Write(0) : w.Write(0) : w.Write(0) ' width, height, reserved
            fourcc(w, "LIST") : w.Write(4 + 8 + 56 + 8 + 40) : fourcc(w, "strl")
            fourcc(w, "strh") : w.Write(56)
            fourcc(w, "vids") : fourcc(w, "MJPG") : w.Write(0) : w.Write(0S) : w.Write(0S) : w.Write(0)
            w.Write(1000) : w.Write(CInt(framerate * 1000)) : w.Write(0) : w.Write(0) ' scale, rate, start, length
            w.Write(0) : w.Write(-1) : w.Write(0) ' buffer, quality, sample size
            w.Write(0S) : w.Write(0S) : w.Write(0S) : w.Write(0S)
            fourcc(w, "strf") : w.Write(40)
            w.Write(40) : w.Write(0) : w.Write(0) : w.Write(1S) : w.Write(24S) : fourcc(w, "MJPG")
            w.Write(0) : w.Write(0) : w.Write(0) : w.Write(0) : w.Write(0)
            fourcc(w, "LIST") : w.Write(0) : capmovi = capfile.Position : fourcc(w, "movi")
            w.Flush()
        End Sub

        Private Function capwrite(ByVal img As Image) As Boolean
            SyncLock capframes
                If capfile Is Nothing Then Return False
                If capsize.IsEmpty Then capsize = img.Size
                Dim jpg As New MemoryStream
                Using bmp As New Bitmap(img, capsize)
                    Dim p As New EncoderParameters(1)
                    p.Param(0) = New EncoderParameter(Encoder.Quality, CLng(If(VideoCodecQuality > 0, VideoCodecQuality, 75)))
                    bmp.Save(jpg, Array.Find(ImageCodecInfo.GetImageEncoders, Function(c) c.FormatID = ImageFormat.Jpeg.Guid), p)
                End Using
                Dim b() As Byte = jpg.ToArray
                Dim w As New BinaryWriter(capfile)
                capframes.Add(New Integer() {CInt(capfile.Position - capmovi), b.Length})
                fourcc(w, "00dc") : w.Write(b.Length) : w.Write(b)
                If b.Length Mod 2 = 1 Then w.Write(CByte(0))
                w.Flush()
            End SyncLock
            Return True
        End Function

        Private Sub capclose()
            SyncLock capframes
                If capfile Is Nothing Then Exit Sub
                Dim w As New BinaryWriter(capfile)
                Dim moviend As Long = capfile.Position
                fourcc(w, "idx1") : w.Write(capframes.Count * 16)
                For Each f() As Integer In capframes
                    fourcc(w, "00dc") : w.Write(&H10) : w.Write(f(0)) : w.Write(f(1)) ' AVIIF_KEYFRAME
                Next
                Dim biggest As Integer = 0
                For Each f() As Integer In capframes
                    biggest = Math.Max(biggest, f(1))
                Next
                ' Offsets: avih frame count 48, buffer and size 60; strh length 140, frame 160; strf size 176, image size 192.
                capfile.Position = 4 : w.Write(CInt(capfile.Length - 8))
                capfile.Position = 48 : w.Write(capframes.Count)
                capfile.Position = 60 : w.Write(biggest) : w.Write(capsize.Width) : w.Write(capsize.Height)
                capfile.Position = 140 : w.Write(capframes.Count) : w.Write(biggest)
                capfile.Position = 160 : w.Write(CShort(capsize.Width)) : w.Write(CShort(capsize.Height))
                capfile.Position = 176 : w.Write(capsize.Width) : w.Write(capsize.Height)
                capfile.Position = 192 : w.Write(capsize.Width * capsize.Height * 3)
                capfile.Position = capmovi - 4 : w.Write(CInt(moviend - capmovi))
                w.Flush()
                capfilesize = capfile.Length
                capfile.Close()
                capfile = Nothing
            End SyncLock
        End Sub
    End Class
End Namespace
