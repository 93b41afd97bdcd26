Imports RenreNex.RenreNex
''' <summary>
''' Edits a camera's caption, with a preview on the given picture.
''' </summary>
Public Class frmCaption
    Inherits System.Windows.Forms.Form

    Private img As Image
    Private fvcxnr As Integer
    ''' <summary>
    ''' Working copy of the caption; the camera gets it only when OK is clicked.
    ''' </summary>
    Private caption As frmvcx.CaptionStruc
    Private previewoverlay As New Overlay
    Private initdone As Boolean = False

    Public Sub New(ByVal img As Image, ByVal camnr As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Without a picture from the camera the preview is drawn on a blank one.
        If img Is Nothing Then img = New Bitmap(320, 240)
        Me.img = img
        fvcxnr = camnr
        caption = fvcx(fvcxnr).CaptionInfo_property
        ComboBoxPosition.Items.AddRange([Enum].GetNames(GetType(ContentAlignment)))
        CheckBoxActive.Checked = caption.Active
        TextBoxText.Text = caption.Text
        CheckBoxFromFile.Checked = caption.FromFile
        CheckBoxDate.Checked = caption.DateShow
        CheckBoxDateFront.Checked = caption.DateFront
        CheckBoxTime.Checked = caption.TimeShow
        CheckBoxTimeFront.Checked = caption.TimeFront
        CheckBoxShadow.Checked = caption.Shadow
        CheckBoxTransparent.Checked = caption.Transparent
        ComboBoxPosition.SelectedItem = caption.Position
        If ComboBoxPosition.SelectedIndex < 0 Then ComboBoxPosition.SelectedItem = "BottomCenter"
        NumericUpDownSize.Value = Math.Max(1, Math.Min(100, caption.Size))
        ButtonColor.BackColor = caption.Color
        initdone = True
        showpreview()
    End Sub

    Private Sub read_fields()
        caption.Active = CheckBoxActive.Checked
        caption.Text = TextBoxText.Text
        caption.FromFile = CheckBoxFromFile.Checked
        caption.DateShow = CheckBoxDate.Checked
        caption.DateFront = CheckBoxDateFront.Checked
        caption.TimeShow = CheckBoxTime.Checked
        caption.TimeFront = CheckBoxTimeFront.Checked
        caption.Shadow = CheckBoxShadow.Checked
        caption.Transparent = CheckBoxTransparent.Checked
        caption.Position = ComboBoxPosition.SelectedItem
        caption.Size = NumericUpDownSize.Value
    End Sub

    Private Sub showpreview()
        If Not initdone Then Exit Sub
        read_fields()
        PictureBoxPreview.Image = previewoverlay.DoOverlay(img, caption, True)
    End Sub

    Private Sub Fields_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxActive.CheckedChanged, TextBoxText.TextChanged, CheckBoxFromFile.CheckedChanged, CheckBoxDate.CheckedChanged, CheckBoxDateFront.CheckedChanged, CheckBoxTime.CheckedChanged, CheckBoxTimeFront.CheckedChanged, CheckBoxShadow.CheckedChanged, CheckBoxTransparent.CheckedChanged, ComboBoxPosition.SelectedIndexChanged, NumericUpDownSize.ValueChanged
        showpreview()
    End Sub

    Private Sub ButtonFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFont.Click
        FontDialog1.Font = caption.Font
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            caption.Font = FontDialog1.Font
            showpreview()
        End If
    End Sub

    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.Click
        ColorDialog1.Color = caption.Color
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            caption.Color = ColorDialog1.Color
            ButtonColor.BackColor = caption.Color
            showpreview()
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        read_fields()
        fvcx(fvcxnr).CaptionInfo_property = caption
        fvcx(fvcxnr).settingschanged = True
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears Preview, so the camera burns its caption into the frames again and the caption
    ''' button opens this form again.
    ''' </summary>
    Private Sub frmCaption_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim captionprops As frmvcx.CaptionStruc = fvcx(fvcxnr).CaptionInfo_property
        captionprops.Preview = False
        fvcx(fvcxnr).CaptionInfo_property = captionprops
    End Sub
End Class
