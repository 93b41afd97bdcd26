' Keeps overlay caption settings in a serializable form and converts them to and from
' frmvcx.CaptionStruc. The constructor flattens the structure's Font and Color objects into a
' string and three integers. save rebuilds those objects from the stored values.
Namespace RenreNex
    <Serializable()> Public Class captionClass
        Public permanent As Boolean 'save preference
        Public Active As Boolean = False 'global switch
        Public Text As String = "RenreNex"
        Public Size As Integer = 10
        Public Position As String = "BottomCenter"
        Public DateShow As Boolean = False
        Public DateFront As Boolean = False
        Public TimeShow As Boolean = False
        Public TimeFront As Boolean = False
        Public Shadow As Boolean = True
        Public Transparent As Boolean = False
        Public FromFile As Boolean = False
        Public Font As String = "Arial"
        Public RgbRed As Integer = 255
        Public RgbGreen As Integer = 100
        Public RgbBlue As Integer = 100
        ''' <summary>
        ''' Every initialized field is overwritten here, so the defaults above only survive on paths
        ''' that skip this constructor.
        ''' </summary>
        Sub New(ByVal caption As frmvcx.CaptionStruc)
            Me.Active = caption.Active
            Me.DateFront = caption.DateFront
            Me.DateShow = caption.DateShow
            ' Stores the font's string form, not the Font object, so the size and style it carried
            ' are not kept as separate values.
            Me.Font = caption.Font.ToString
            Me.Position = caption.Position
            ' Only the red, green and blue bytes are kept, so the colour's alpha value is not
            ' preserved.
            Me.RgbBlue = caption.Color.B
            Me.RgbGreen = caption.Color.G
            Me.RgbRed = caption.Color.R
            Me.Shadow = caption.Shadow
            Me.Size = caption.Size
            Me.Text = caption.Text
            Me.TimeFront = caption.TimeFront
            Me.TimeShow = caption.TimeShow
            Me.Transparent = caption.Transparent
            Me.FromFile = caption.FromFile
        End Sub
        Public Function save() As frmvcx.CaptionStruc
            ' The font is always rebuilt at size 10. RGB(255,100,100) packs the channels as 255 +
            ' 100*256 + 100*65536 = 6579455, and FromWin32 unpacks that value back to red 255,
            ' green 100 and blue 100.
            Return New frmvcx.CaptionStruc With {.Active = Active, .DateFront = DateFront, .DateShow = DateShow, .Font = New System.Drawing.Font(Font, 10), .Position = Position, .Color = System.Drawing.ColorTranslator.FromWin32(RGB(RgbRed, RgbGreen, RgbBlue)), .Shadow = Shadow, .Size = Size, .Text = Text, .TimeFront = TimeFront, .TimeShow = TimeShow, .Transparent = Transparent, .FromFile = FromFile}
        End Function
    End Class
End Namespace
