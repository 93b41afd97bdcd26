' This dialog lists capture devices and camera definition files that no configured slot uses yet,
' and on OK it binds the chosen one to a free configured slot and a free handler form. The
' constructor fills the list box from devicelist and from "camTPZOnly*" and "camWeb Video*"
' entries in the config directory, skipping names that a configured entry already holds. The OK
' handler hides the dialog, runs addDevice and closes it. addDevice numbers Web Video and TPZOnly
' names, claims an empty configured slot and an empty fvcx slot, and releases the handler again if
' setDevice fails.
Option Strict On
Option Explicit On
Imports RenreNex.RenreNex

Public Class frmAddFvcx

    ''' <summary>
    ''' Both button handlers set this to True after closing the form, and nothing in this class
    ''' resets it.
    ''' </summary>
    Public isClosed As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim fsis As IO.FileSystemInfo()
        Dim fsi As IO.FileSystemInfo
        Dim dir As IO.DirectoryInfo
        Dim scrlist(devicelist.Length) As String

        If debugactive Then logger.write("building 'add cam' list")
        ' A device is offered only if no configured entry's device string equals it exactly, and
        ' the inner loop stops at the first match.
        For i = devicelist.GetLowerBound(0) To devicelist.GetUpperBound(0)
            Dim possible As Boolean = True
            For j = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                If CStr(configured(j).device) = devicelist(i) Then
                    If debugactive Then logger.write("Device " + devicelist(i) + " in use already, skipping")
                    possible = False
                    Exit For
                End If
            Next j
            If possible Then
                ListBoxDevices.Items.Add(devicelist(i))
                If debugactive Then logger.write("add Device " + devicelist(i) + " to selection")
            End If
        Next i

        'for static cameras (perftab etc.), add the camTPZOnly file
        '(copy the cam.ini file and remove the pan/tilt/zoom section)
        dir = New IO.DirectoryInfo(utils.configdir())
        fsis = dir.GetFileSystemInfos("camTPZOnly*")
        For Each fsi In fsis
            Dim possible As Boolean = True
            For j = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                ' Substring(3) drops the "cam" prefix, so each definition file is listed and
                ' compared under the name that follows the prefix.
                If CStr(configured(j).device) = fsi.Name.Substring(3) Then
                    possible = False
                    Exit For
                End If
            Next j
            If possible Then
                ListBoxDevices.Items.Add(fsi.Name.Substring(3))
            End If
        Next

        'for web video show more then 1
        fsis = dir.GetFileSystemInfos("camWeb Video*")
        ' The same filter as above; each matching web video file becomes its own list entry, so
        ' several can be offered at once.
        For Each fsi In fsis
            Dim possible As Boolean = True
            For j = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                If CStr(configured(j).device) = fsi.Name.Substring(3) Then
                    possible = False
                    Exit For
                End If
            Next j
            If possible Then
                ListBoxDevices.Items.Add(fsi.Name.Substring(3))
            End If
        Next

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
        ' The log entry is written after Close, so it does not depend on the form staying open.
        utils.UpdateServerLog = "No camera selected"
        isClosed = True
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Hiding first and repainting FormMain keeps the dialog off screen while setDevice runs.
        Me.Hide()
        FormMain.Refresh()
        addDevice()
        Me.Close()
        isClosed = True
    End Sub

    Private Sub ListBoxDevices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxDevices.SelectedIndexChanged
        ' OK is enabled only after a selection is made, so addDevice runs with an item chosen;
        ' nothing here disables it again.
        If ListBoxDevices.SelectedIndex > -1 Then
            ButtonOK.Enabled = True
        End If
    End Sub


    Public Sub addDevice()
        Dim found As Integer = -1
        Dim dev As String
        Dim devno As Integer

        dev = ListBoxDevices.SelectedItem.ToString()
        If dev <> "" Then
            'siehe ob es ein web video ist. wenn ja, dann ergänze es um die devno
            If dev.IndexOf("Web Video") > -1 AndAlso dev.IndexOf("-") < 0 Then
                ' Only names without "-" are numbered. devno starts at 1 and rises once per
                ' configured slot that holds a Web Video device or whose turn finds a
                ' "cam<dev>-<devno>" file. For example, two configured Web Video entries and no
                ' files give "Web Video-3".
                devno = 1
                For j = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                    If configured(j).device.IndexOf("Web Video") > -1 Or _
                        ExistsWebVideoDefinition(dev + "-" + Trim(Str(devno))) Then
                        devno += 1
                    End If
                Next
                dev += "-" + Trim(Str(devno))
            End If

            'siehe ob es ein TPZOnly ist. wenn ja, dann ergänze es um die devno
            If dev.IndexOf("TPZOnly") > -1 AndAlso dev.IndexOf("-") < 0 Then
                ' This uses the same numbering rule as the Web Video case, counting configured
                ' TPZOnly entries and existing numbered TPZOnly files.
                devno = 1
                For j = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                    If configured(j).device.IndexOf("TPZOnly") > -1 Or _
                        ExistsTPZOnlyDefinition(dev + "-" + Trim(Str(devno))) Then
                        devno += 1
                    End If
                Next
                dev += "-" + Trim(Str(devno))
            End If

            Dim i As Integer
            ' The first configured entry with an empty device becomes the target slot, and its
            ' index is passed to setDevice.
            For i = configured.GetLowerBound(0) To configured.GetUpperBound(0)
                If configured(i).device = "" Then
                    found = i
                    Exit For
                End If
            Next i
            If found > -1 Then
                Dim j As Integer
                For j = fvcx.GetLowerBound(0) To fvcx.GetUpperBound(0)
                    If fvcx(j) Is Nothing Then
                        ' The handler slot is claimed before setDevice; it is released again if
                        ' setDevice fails.
                        configured(i).fvcxnr = j
                        fvcx(j) = New frmvcx
                        ' setDevice receives the name, the handler index and the slot index.
                        ' Storing the device name only on success is what marks the slot as taken.
                        If (fvcx(j).setDevice(dev, j, i)) Then
                            configured(i).device = dev
                            utils.UpdateServerLog = "Adding " + dev
                            Application.DoEvents()
                        Else
                            utils.WarningServerLog = "Error adding " + dev
                            fvcx(j).Dispose()
                            fvcx(j) = Nothing
                        End If

                        ' Once a free handler is found, this flag and timestamp are set even if
                        ' setDevice failed.
                        rebuildListViewDevices = True
                        config.configchangedutc = Now.ToUniversalTime
                        Exit For
                    End If
                Next j
                ' An empty device here means either that no fvcx slot was Nothing or that
                ' setDevice failed, and both cases show the same message.
                If configured(i).device = "" Then
                    utils.myMsgBox("No more camera handlers available", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error adding cam")
                End If
            Else
                ' This branch runs when every configured entry already has a device.
                utils.myMsgBox("No more camera handlers available", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error adding cam")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The result is True when at least one entry in the config directory matches "cam" plus name;
    ''' the loop only detects a non-empty result.
    ''' </summary>
    Public Function ExistsWebVideoDefinition(ByVal name As String) As Boolean
        Dim fsis As IO.FileSystemInfo()
        Dim dir As IO.DirectoryInfo
        Dim fsi As IO.FileSystemInfo

        ExistsWebVideoDefinition = False
        dir = New IO.DirectoryInfo(utils.configdir())
        fsis = dir.GetFileSystemInfos("cam" + name)
        For Each fsi In fsis
            ExistsWebVideoDefinition = True
        Next
    End Function

    ''' <summary>
    ''' This works the same way as ExistsWebVideoDefinition, with its own name, for TPZOnly
    ''' definition files.
    ''' </summary>
    Public Function ExistsTPZOnlyDefinition(ByVal name As String) As Boolean
        Dim fsis As IO.FileSystemInfo()
        Dim dir As IO.DirectoryInfo
        Dim fsi As IO.FileSystemInfo

        ExistsTPZOnlyDefinition = False
        dir = New IO.DirectoryInfo(utils.configdir())
        fsis = dir.GetFileSystemInfos("cam" + name)
        For Each fsi In fsis
            ExistsTPZOnlyDefinition = True
        Next
    End Function

End Class
