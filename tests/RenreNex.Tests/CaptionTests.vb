Imports RenreNex.RenreNex

Public Class CaptionTests
    Public Sub New()
        TestSetup.BehindTheChecks()
        ' The server messages pane that frmMain makes; the saver writes to it.
        If FormGlobals.ServerLog Is Nothing Then FormGlobals.ServerLog = New MyRichtextAutoScroll(New GroupBox, New Size(200, 100), BorderStyle.None, True, RichTextBoxScrollBars.Vertical, DockStyle.Fill, True, 200)
    End Sub

    Private Function camera(ByVal text As String, ByVal position As String, ByVal fromfile As Boolean) As Global.RenreNex.frmvcx
        Dim cam As New Global.RenreNex.frmvcx()
        cam.Overlay = New Overlay
        Dim c As Global.RenreNex.frmvcx.CaptionStruc = cam.CaptionInfo_property
        c.Active = True
        c.Text = text
        c.FromFile = fromfile
        c.Font = New Font("DejaVu Sans", 12, FontStyle.Bold)
        c.Color = Color.White
        c.Position = position
        c.Size = 10
        c.Shadow = False
        cam.CaptionInfo_property = c
        globals.fvcx(0) = cam
        Return cam
    End Function

    ' Pixels brighter than mid-grey in the given part of a black picture.
    Private Function bright(ByVal bmp As Bitmap, ByVal r As Rectangle) As Integer
        Dim n As Integer = 0
        For x As Integer = r.Left To r.Right - 1
            For y As Integer = r.Top To r.Bottom - 1
                If bmp.GetPixel(x, y).R > 128 Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub CaptionLandsInTheChosenCornerOfTheSavedPicture()
        Dim cam = camera("RN", "TopRight", False)
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "captiontest" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim saver As New Global.RenreNex.LocalSaver(0)
        Dim ls As Global.RenreNex.frmvcx.localsavestruc = saver.localsave_property
        ls.LocalSaveDir = dir
        ls.localsavefile = "cap.jpg"
        saver.localsave_property = ls
        ' What LocalSaver.doLocalSave does with SaveCaption on.
        Dim img As Image = cam.Overlay.DoOverlay(New Bitmap(640, 480), cam.CaptionInfo_property, True)
        Dim f As String = saver.doLocalSave(utils.img2bytes(img))
        Using saved As New Bitmap(f)
            Assert.True(bright(saved, New Rectangle(320, 0, 320, 240)) > 50)
            Assert.Equal(0, bright(saved, New Rectangle(0, 0, 320, 240)))
            Assert.Equal(0, bright(saved, New Rectangle(0, 240, 640, 240)))
        End Using
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub FileCaptionFollowsItsFile()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "I")
        IO.File.SetLastWriteTime(file, Now.AddMinutes(-1))
        Dim cam = camera(file, "TopLeft", True)
        Dim area As New Rectangle(0, 0, 640, 240)
        Dim before As Integer = bright(cam.Overlay.DoOverlay(New Bitmap(640, 480), cam.CaptionInfo_property, True), area)
        IO.File.WriteAllText(file, "WWWW")
        IO.File.SetLastWriteTime(file, Now)
        Dim after As Integer = bright(cam.Overlay.DoOverlay(New Bitmap(640, 480), cam.CaptionInfo_property, True), area)
        Assert.True(after > before * 3)
        IO.File.Delete(file)
    End Sub
End Class
