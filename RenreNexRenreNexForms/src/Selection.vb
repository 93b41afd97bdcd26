' Dialog that asks why the user is uninstalling and whether to delete the shared configuration
' folder. The constructor calls init after InitializeComponent; init finds the folder under common
' application data and hides the removal option when the folder is missing. Picking a list entry
' stores the reason and presets the checkbox. OK validates the reason before returning
' DialogResult.OK, after which callers read the properties. Losing focus flashes the window.
Partial Public Class Selection
    Inherits System.Windows.Forms.Form
    Private configdir As String = ""
    Private reason As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        init()
    End Sub

    Private Sub Status_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate

        FlashWindow(Me.Handle.ToInt32, True)
    End Sub
    Private Declare Function FlashWindow Lib "user32" (ByVal hwnd As Integer, ByVal bInvert As Integer) As Integer
    Public Sub init()
        configdir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "/Mibera System Engineering/RenreNex"
        System.Windows.Forms.Application.EnableVisualStyles()

        ' With no folder there is nothing to remove, so the path is emptied and the checkbox is
        ' hidden and unchecked, which also stops ListBoxWhy from checking it later.
        If Not System.IO.Directory.Exists(configdir) Then
            configdir = ""
            LabelRemoveQuestion.Visible = False
            chkRemoveConfig.Visible = False
            chkRemoveConfig.Checked = False
        End If

    End Sub

    Public Property RemoveConfigFolder() As Boolean
        Get
            RemoveConfigFolder = chkRemoveConfig.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkRemoveConfig.Checked = Value
        End Set
    End Property
    Public Property ConfigFolder() As String
        Get
            ConfigFolder = configdir
        End Get
        Set(ByVal Value As String)
            configdir = Value
        End Set
    End Property
    Public Property UninstallReason() As String
        Get
            UninstallReason = reason
        End Get
        Set(ByVal Value As String)
            reason = Value
        End Set
    End Property
    Public Property UninstallText() As String
        Get
            UninstallText = TextBox1.Text
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Any non-empty reason passes, except that the "Other, enter text below" entry also needs text
    ''' in TextBox1; an unset reason compares as empty and is rejected.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Verifica que se haya seleccionado algo:
        If UninstallReason > "" And (UninstallReason <> "Other, enter text below" Or TextBox1.Text > "") Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MsgBox("Please select a reason why you're uninstalling", MsgBoxStyle.Information, "Uninstalling RenreNex")
        End If

    End Sub

    Private Sub ListBoxWhy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxWhy.SelectedIndexChanged
        UninstallReason = ListBoxWhy.SelectedItem
        ' Reasons containing "upgrading", and the free-text entry matched by "below", default to
        ' keeping the configuration; any other reason presets removal, but only when the folder
        ' was found.
        If UninstallReason.IndexOf("upgrading") > -1 Then
            chkRemoveConfig.Checked = False

        ElseIf UninstallReason.IndexOf("below") > -1 Then
            chkRemoveConfig.Checked = False
        Else
            If chkRemoveConfig.Visible Then chkRemoveConfig.Checked = True
        End If
    End Sub

End Class
