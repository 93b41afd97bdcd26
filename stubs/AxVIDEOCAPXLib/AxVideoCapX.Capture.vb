' Stand-in for the capture-to-file part of the VideoCapX capture ActiveX control (the rest of the
' stand-in is AxVideoCapX.vb). It writes the camera's frames into CaptureFileName as an AVI file
' with MJPEG frames (RIFF AVI: hdrl/strl, movi, idx1), whatever the extension: this machine has no
' AVI codecs and no Windows Media writer, so a .wmv request gets the same container.
' Real-time capture takes the device's frames at CaptureRate on its own thread; single-frame
' capture adds the picture of each CaptureSingleFrame call and is played back at the given rate.
' capfile names the file being written, for GetCapFileSize.
Imports System.IO
Imports System.Drawing.Imaging

Namespace AxVIDEOCAPXLib

    Partial Public Class AxVideoCapX

        Public Property CaptureFileName As String = ""

        Private capstream As FileStream
        Private capthread As Threading.Thread
        Private capstop As Threading.ManualResetEvent
        Private capframes As New List(Of Integer())
        Private capsize As Size
        Private capmovi As Long

        ''' <summary>Starts writing the device's frames into CaptureFileName; False when not connected.</summary>
        Public Function StartCapture() As Boolean
            If Not _connected Then Return False
            SyncLock capframes
                If capstream IsNot Nothing Then Return False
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
                If capstream IsNot Nothing Then Return False
                capopen(framerate)
            End SyncLock
            Return True
        End Function

        ''' <summary>Adds the picture to the single-frame file; False when none is open.</summary>
        Public Function CaptureSingleFrame(ByVal frame As Image) As Boolean
            Return capwrite(frame)
        End Function

        Public Sub StopSingleFrameCapture()
            capclose()
        End Sub

        Private Shared Sub fourcc(ByVal w As BinaryWriter, ByVal s As String)
            w.Write(System.Text.Encoding.ASCII.GetBytes(s))
        End Sub

        ' RIFF and LIST sizes, the frame count and the frame size are written when the file closes.
        Private Sub capopen(ByVal framerate As Double)
            capstream = New FileStream(CaptureFileName, FileMode.Create, FileAccess.ReadWrite, FileShare.Read)
            capfile = CaptureFileName
            capframes.Clear()
            capsize = Size.Empty
            If framerate <= 0 Then framerate = 1
            Dim w As New BinaryWriter(capstream)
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
            fourcc(w, "LIST") : w.Write(0) : capmovi = capstream.Position : fourcc(w, "movi")
            w.Flush()
        End Sub

        Private Function capwrite(ByVal img As Image) As Boolean
            SyncLock capframes
                If capstream Is Nothing Then Return False
                If capsize.IsEmpty Then capsize = img.Size
                Dim jpg As New MemoryStream
                Using bmp As New Bitmap(img, capsize)
                    Dim p As New EncoderParameters(1)
                    p.Param(0) = New EncoderParameter(Encoder.Quality, CLng(If(VideoCodecQuality > 0, VideoCodecQuality, 75)))
                    bmp.Save(jpg, Array.Find(ImageCodecInfo.GetImageEncoders, Function(c) c.FormatID = ImageFormat.Jpeg.Guid), p)
                End Using
                Dim b() As Byte = jpg.ToArray
                Dim w As New BinaryWriter(capstream)
                capframes.Add(New Integer() {CInt(capstream.Position - capmovi), b.Length})
                fourcc(w, "00dc") : w.Write(b.Length) : w.Write(b)
                If b.Length Mod 2 = 1 Then w.Write(CByte(0))
                w.Flush()
            End SyncLock
            Return True
        End Function

        Private Sub capclose()
            SyncLock capframes
                If capstream Is Nothing Then Exit Sub
                Dim w As New BinaryWriter(capstream)
                Dim moviend As Long = capstream.Position
                fourcc(w, "idx1") : w.Write(capframes.Count * 16)
                For Each f() As Integer In capframes
                    fourcc(w, "00dc") : w.Write(&H10) : w.Write(f(0)) : w.Write(f(1)) ' AVIIF_KEYFRAME
                Next
                Dim biggest As Integer = 0
                For Each f() As Integer In capframes
                    biggest = Math.Max(biggest, f(1))
                Next
                ' Offsets: avih frame count 48, buffer and size 60; strh length 140, frame 160; strf size 176, image size 192.
                capstream.Position = 4 : w.Write(CInt(capstream.Length - 8))
                capstream.Position = 48 : w.Write(capframes.Count)
                capstream.Position = 60 : w.Write(biggest) : w.Write(capsize.Width) : w.Write(capsize.Height)
                capstream.Position = 140 : w.Write(capframes.Count) : w.Write(biggest)
                capstream.Position = 160 : w.Write(CShort(capsize.Width)) : w.Write(CShort(capsize.Height))
                capstream.Position = 176 : w.Write(capsize.Width) : w.Write(capsize.Height)
                capstream.Position = 192 : w.Write(capsize.Width * capsize.Height * 3)
                capstream.Position = capmovi - 4 : w.Write(CInt(moviend - capmovi))
                w.Flush()
                capstream.Close()
                capstream = Nothing
                capfile = ""
            End SyncLock
        End Sub
    End Class
End Namespace
