Imports System.Text

Namespace RenreNex
Partial Public Class ClientHandler

    Private Sub handle_status()
        ' /server-status (and /server-admin?Status): the server and each camera in status rows
        Dim sb As New StringBuilder
        sb.Append("<html><head><link rel=""stylesheet"" type=""text/css"" href=""/admin.css""><title>" & config.Projectinfo & " Status</title></head><body><table>" & vbCrLf)
        sb.Append(statusrow("Server", config.Projectinfo))
        sb.Append(statusrow("Name", System.Net.WebUtility.HtmlEncode(config.WebCamName)))
        sb.Append(statusrow("Port", Trim(Str(config.Port))))
        sb.Append(statusrow("Time", Now.ToString("R")))
        sb.Append(statusrow("Frames sent", Trim(Str(framesSent))))
        sb.Append(statusrow("Chat", config.ChatEnabled.ToString))
        If config.ChatEnabled AndAlso frmChat.users IsNot Nothing Then sb.Append(statusrow("Chat users", Trim(Str(frmChat.users.Count))))
        sb.Append(statusrow("Public screen", config.PublicScreen.ToString))
        For i As Integer = 0 To 10
            If fvcx(i) IsNot Nothing Then
                With fvcx(i).cam_property
                    sb.Append(statusrow("Cam " & Trim(Str(i)), System.Net.WebUtility.HtmlEncode(fvcx(i).camName) & ": " & IIf(.camrunning, "running", IIf(.active, "active", "off")).ToString & " " & .outputsize & " " & Trim(Str(.framerates)) & " fps"))
                End With
            End If
        Next
        sb.Append("</table></body></html>")
        thisnocache = True
        contents = sb.ToString
        SendContents()
    End Sub

End Class
End Namespace
