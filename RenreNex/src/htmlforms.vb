Imports System.Reflection
Imports RenreNex.RenreNex

Module htmlforms
    ''' <summary>
    ''' TimeString is the current system time, so each generated link gets a query suffix that
    ''' changes as the clock moves.
    ''' </summary>
    Function myTimeString() As String
        Return "&" & TimeString()
    End Function
    ''' <summary>
    ''' Takes the register name from the raw request text, between the marker "rEgIsTeR" and the
    ''' next "?". The marker only counts if it comes before the first "HTTP", which keeps the match
    ''' inside the request line. For "GET /server-admin/rEgIsTeRvideosave?acam=01 HTTP/1.1" the
    ''' result is "videosave". If the marker is missing or comes later, showregister is cleared. If
    ''' the marker is found with no "?" after it, showregister keeps its incoming value.
    ''' </summary>
    Sub extract_menu(ByVal content As String, ByRef showregister As String)
        Dim head As Integer = content.IndexOf("HTTP")
        Dim i As Integer = content.IndexOf("rEgIsTeR")
        If i > -1 And i < head Then
            Dim j As Integer = content.IndexOf("?", i + 1)
            If j > -1 Then
                ' The offset of 8 skips the marker itself.
                showregister = content.Substring(i + 8, j - i - 8)
                If debugactive Then logger.write("Admin Register " & showregister)
            End If
        Else : showregister = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns a complete page for one camera and register, with msg shown as a highlighted row
    ''' above the fields. htmlform leaves its divs and table open, and this method closes them.
    ''' </summary>
    Function server_admin(ByVal camnr As Integer, ByVal showregister As String, ByVal msg As String) As String
        If debugactive Then logger.write("server_admin")
        Dim host As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(Net.Dns.GetHostName)
        Dim ip As String = host.AddressList.GetValue(0).ToString()
        Dim html As String = ""
        Dim sb As New System.Text.StringBuilder
        sb.Append("<head><link rel=""stylesheet"" type=""text/css"" href=""/admin.css""></style>" & vbCrLf & _
        "<title>Manage " & Projectinfo & " " & System.Net.WebUtility.HtmlEncode(app.Translator.Translate(showregister)) & "</title></head>")
        sb.Append("<body>")
        ' The form posts back to the register's own URL, so the handler can recover the register
        ' with extract_menu.
        sb.Append("<form method=""post"" action=""/server-admin/rEgIsTeR" & System.Net.WebUtility.HtmlEncode(showregister) & "?" & TimeString & """>" & vbCrLf)
        ' This must run before htmlform, because htmlform and its filtering read app.myData, which
        ' this call fills for camnr.
        app.getConfig(camnr)
        html = htmlform(app.myData, camnr, showregister)
        If msg > "" Then sb.Append("<tr><td colspan=3 bgcolor=""FF8888"">" & msg & "</td></tr>")
        sb.Append(html)
        sb.Append("</table></div></div></form><p>&nbsp;<br>")
        sb.Append("</body>")
        Return sb.ToString

    End Function
    ''' <summary>
    ''' Same as the three-argument overload, with an empty help column.
    ''' </summary>
    Function statusrow(ByVal title As String, ByVal item As Object) As String
        statusrow = statusrow(title, item, "")
    End Function
    ''' <summary>
    ''' Builds one three-column table row. The Static flag persists across all calls in the process,
    ''' so successive rows alternate between two grays, even across separate pages.
    ''' </summary>
    Function statusrow(ByVal title As String, ByVal item As Object, ByVal helptext As String) As String
        Static gray As Boolean
        Static colors(1) As String
        Dim color As String = ""
        If colors(0) = "" Then
            colors(0) = "#EFEFEF"
            colors(1) = "#DFDFDF"
        End If
        ' On the very first call gray is False, so the row gets "#DFDFDF" and the flag flips. The
        ' next row gets "#EFEFEF".
        If gray Then gray = False : color = colors(0) Else : gray = True : color = colors(1)
        Dim si As String
        Try
            si = CStr(item)
        Catch ex As Exception
            si = ""
        End Try
        ' The save row is recoloured yellow, but it still advances the gray alternation.
        If title.ToLower.IndexOf("save to disk") > -1 Then
            color = "#FFFF88"
        End If
        statusrow = "<tr><td valign=""top"" align=""right"" bgcolor=""" & color & """>" & title & "</td>" & _
            "<td valign=""top"" bgcolor=""" & color & """>" & si & "</td>" & _
                  "<td valign=""top"" bgcolor=""" & color & """>" & helptext & "</td></tr>" & vbCrLf


    End Function
    ''' <summary>
    ''' Rows whose control HTML is empty are dropped entirely.
    ''' </summary>
    Function adminrow(ByVal title As String, ByVal item As String, ByVal helptext As String) As String
        If item > "" Then
            adminrow = statusrow(title, item, helptext) & vbCrLf
        Else : adminrow = ""
        End If
    End Function
    ''' <summary>
    ''' Puts the default option first and selects it, then adds 5 through 100 in steps of 5. With
    ''' def = 30 the list reads 30, 5, 10 … 30 … 100, so a default that is a multiple of 5 appears
    ''' twice. Trim removes the leading space that Str adds to positive numbers.
    ''' </summary>
    Public Function createselectstring(ByVal name As String, ByVal def As Integer, ByVal unit As String) As String
        Dim sb As New System.Text.StringBuilder
        sb.Append("<select name=""" & name & """>")
        sb.Append("<option value=""" & Trim(Str(def)) & """ selected>" & Trim(Str(def)) & unit & vbCrLf)
        Dim i As Integer = 5
        Do
            sb.Append("<option value=""" & Trim(Str(i)) & """>" & Trim(Str(i)) & unit & vbCrLf)
            i = i + 5
        Loop While i <= 100
        sb.Append("</select>")
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Renders an on/off radio pair with a shared name. The browser posts "on" or "off", and
    ''' setvalueform_cont treats only "on" as True.
    ''' </summary>
    Private Function createradiobutton(ByVal name As String, ByVal value As Boolean) As String
        If value Then
            Return "<input type=""radio"" name=""" & name & """ value=""on"" checked> on" & _
                "<input type=""radio"" name=""" & name & """ value=""off"" > off"
        Else
            Return "<input type=""radio"" name=""" & name & """ value=""on"" > on" & _
                "<input type=""radio"" name=""" & name & """ value=""off"" checked> off"
        End If
    End Function
    ''' <summary>
    ''' An unchecked checkbox posts nothing at all, so the "permanent" field is absent from the
    ''' request when it is left unticked.
    ''' </summary>
    Private Function createcheckbox(ByVal name As String, ByVal value As Boolean) As String
        If value Then
            Return "<input type=""checkbox"" name=""" & name & """ value=""on"" checked>"
        Else
            Return "<input type=""checkbox"" name=""" & name & """ value=""on"" >"
        End If
    End Function
    ''' <summary>
    ''' type is either a CLR type name from FieldType.ToString or a keyword. Note that "checkbox"
    ''' and "System.Boolean" produce radio pairs, and only "realcheckbox" produces a real checkbox.
    ''' Boolean values arrive as "True"/"False" text for CBool.
    ''' </summary>
    Public Function createInputElement(ByVal name As String, ByVal value As String, ByVal type As String) As String
        Select Case type
            Case "text" : Return createInputElementText(name, value)
            Case "System.Int32" : Return "<input type=""text"" name=""" & name & """ size=8 maxsize=6 value=""" & System.Net.WebUtility.HtmlEncode(value) & """>"
            Case "System.Double" : Return "<input type=""text"" name=""" & name & """ size=8 maxsize=6 value=""" & System.Net.WebUtility.HtmlEncode(value) & """>"
            Case "System.String" : Return "<input type=""text"" name=""" & name & """  size=40 maxsize=250 value=""" & System.Net.WebUtility.HtmlEncode(value) & """>"
            Case "submit" : Return createInputElementSubmit(name, value)
            Case "checkbox" : Return createradiobutton(name, CBool(value))
            Case "realcheckbox" : Return createcheckbox(name, CBool(value))
            Case "radio" : Return createradiobutton(name, CBool(value))
            Case "System.Boolean" : Return createradiobutton(name, CBool(value))

            ' This text is non-empty, so adminrow still shows it as a row.
            Case Else : Return "create InputElement type unknown"

        End Select
    End Function
    Public Function createInputElementText(ByVal name As String, ByVal value As String) As String
        Return "<input type=""text"" name=""" & name & """ value=""" & System.Net.WebUtility.HtmlEncode(value) & """>"
    End Function
    Public Function createInputElementSubmit(ByVal name As String, ByVal value As String) As String
        Return "<input type=""submit"" value=""" & value & """>"
    End Function
    ''' <summary>
    ''' Marks as checked and bold the value that equals selected exactly. If no value matches, none
    ''' is pre-selected.
    ''' </summary>
    Public Function createInputRadios(ByVal name As String, ByVal values() As String, ByVal selected As String) As String
        Dim html As String = ""
        For index As Integer = values.GetLowerBound(0) To values.GetUpperBound(0)
            If values(index) = selected Then
                html &= vbCrLf & "<input type=radio name=""" & name & """ value=""" & values(index) & """ checked><b>" & values(index) & "</b><br>"
            Else
                html &= vbCrLf & "<input type=radio name=""" & name & """ value=""" & values(index) & """> " & values(index) & "<br>"
            End If
        Next
        html = html & vbCrLf

        Return html
    End Function
    ''' <summary>
    ''' Walks obj's public fields. Any field whose type name contains "RenreNex" is a register, and
    ''' its name is the text after the last "RenreNex" plus one separator character. For example, a
    ''' type name ending "RenreNex.ptzClass" gives "ptzClass". Builds the menu and, for the chosen
    ''' register, the rows from htmlform_cont.
    ''' </summary>
    Function htmlform(ByVal obj As Object, ByVal camnr As Integer, ByVal register As String) As String

        Dim configType As Type = obj.GetType()
        Dim myFields() As FieldInfo = configType.GetFields()
        Dim str As String = "RenreNex"
        Dim menu As String = ""
        Dim content As String = ""

        menu = menu & "<li><a href=""/server-admin/rEgIsTeR?acam=" & Format(camnr, "00") & myTimeString() & """>Home</a></li> " & vbCrLf

        Try
            For Each myfield As FieldInfo In myFields
                Dim formtype As String = myfield.FieldType.ToString
                If formtype.IndexOf(str) > -1 Then
                    Dim formcontent As String = formtype.Substring(formtype.LastIndexOf(str) + str.Length + 1)
                    ' For a camera number from 0 to maxcams, registers mentioning ptz, vserver or
                    ' videosave are hidden when the loaded camera has a non-empty camurl. For any
                    ' other camnr, such as -1, only registers containing "configClass" remain.
                    If camnr > -1 AndAlso camnr <= maxcams Then
                        If app.myData.cam.camurl > "" Then
                            If formcontent.IndexOf("ptz") > -1 Or formcontent.IndexOf("vserver") > -1 Or formcontent.IndexOf("videosave") > -1 Then
                                formcontent = ""
                            End If
                        End If

                    Else
                        If formcontent.IndexOf("configClass") = -1 Then formcontent = ""
                    End If
                    ' With no register chosen every register becomes a link. Otherwise the chosen
                    ' one is shown as plain text and the rest stay links.
                    If register = "" And formcontent > "" Then
                        menu = menu & "<li><a href=""/server-admin/rEgIsTeR" & formcontent & "?acam=" & Format(camnr, "00") & myTimeString() & """>" & app.Translator.Translate(formcontent) & "</a></li> " & vbCrLf
                    ElseIf formcontent > "" Then
                        If formcontent = register Then
                            menu = menu & "<li><span>" & app.Translator.Translate(formcontent) & "</span></li> "
                        Else : menu = menu & "<li><a href=""/server-admin/rEgIsTeR" & formcontent & "?acam=" & Format(camnr, "00") & myTimeString() & """>" & app.Translator.Translate(formcontent) & "</a></li> " & vbCrLf
                        End If
                    End If
                End If

                ' Rendering matches the full type name and does not depend on the menu filtering
                ' above.
                If register > "" And formtype.IndexOf(str & "." & register) > -1 Then
                    content = htmlform_cont(myfield.GetValue(obj), camnr, register, True)
                End If
                formtype = Nothing

            Next ' myField

        Catch ex As Exception
            If debugactive Then logger.write("error in htmlform " & ex.Message & " " & ex.StackTrace)
        End Try
        If menu > "" Then menu = "<ul id=""Navigation"">" & menu & "</ul>"
        htmlform = "<div id=""content_container"">" & menu & "<div id=""content""><table>" & content
        ' The camera chooser appears only on the home page, when no register is selected.
        If register = "" Then htmlform &= CamSelection(camnr)


    End Function
    ''' <summary>
    ''' Renders one register object's fields as rows. Each label comes from translating register
    ''' &amp; "+" &amp; fieldname, and a field whose translation is 3 characters or fewer gets no
    ''' row. A field named "motion" is rendered recursively under register &amp; "+motion", without
    ''' its own save row. app.formspecial may supply custom HTML: empty means a default control
    ''' chosen by type, and text containing "&lt;!--" is inserted as it stands instead of being
    ''' wrapped in a row.
    ''' </summary>
    Function htmlform_cont(ByVal obj As Object, ByVal camnr As Integer, ByVal register As String, ByVal showsave As Boolean) As String
        Dim formContent As String = ""
        Dim html As String = ""
        Dim formmenu As String = ""
        Dim menu As String = ""
        Dim myFields() As FieldInfo
        Dim configType As Type = obj.GetType
        Dim NameofField As String = ""
        Dim formNameIsField As Boolean = False
        myFields = configType.GetFields()
        Dim myProperties() As PropertyInfo = configType.GetProperties()
        Dim helptext As String

        Try
            For Each myfield As FieldInfo In myFields
                If myfield.Name.ToString = "motion" Then
                    NameofField = ""
                    formContent &= htmlform_cont(myfield.GetValue(obj), camnr, register & "+motion", False)
                Else
                    NameofField = app.Translator.Translate(register & "+" & myfield.Name.ToString)
                End If

                If NameofField.Length > 3 Then
                    Dim formtype As String = myfield.FieldType.ToString
                    helptext = get_helptext(register, myfield.Name.ToString)
                    Try
                        formmenu = ""
                        formmenu = app.formspecial(obj, camnr, myfield.Name, Convert.ToString(myfield.GetValue(obj)), register, helptext)
                    Catch ex As Exception
                        If debugactive Then logger.write("htmlform exception" & ex.Message)
                    End Try


                    If formmenu = "" Then

                        ' Matching is by substring on the type name, and numbers and strings are
                        ' tested before booleans. Types matching none of these, such as enums, get
                        ' no row unless formspecial handles them.
                        If formtype.IndexOf("Int32") > -1 Or formtype.IndexOf("Double") > -1 Or formtype.IndexOf("String") > -1 Then
                            html = adminrow(NameofField, createInputElement(myfield.Name.ToString, Convert.ToString(myfield.GetValue(obj)), myfield.FieldType.ToString), helptext)
                            formContent &= html
                        ElseIf formtype.IndexOf("Bool") > -1 Then
                            html = adminrow(NameofField, createInputElement(myfield.Name.ToString, Convert.ToString(myfield.GetValue(obj)), "checkbox"), helptext)
                            formContent &= html
                        End If
                    ElseIf formmenu.IndexOf("<!--") < 0 Then
                        html = adminrow(NameofField, formmenu, helptext)
                        formContent &= html
                    Else
                        formContent &= formmenu
                    End If
                    formtype = Nothing
                End If

            Next
        Catch ex As Exception
            If debugactive Then logger.write("Error in htmlform_cont " & ex.Message)
        End Try
        Try
            If showsave Then
                If formContent > "" Then

                    ' Puts the "Save to disk" row, with its permanent checkbox and submit button,
                    ' at the top. Hidden fields carry the register and camera number back with the
                    ' post.
                    formContent = statusrow("Save to disk" & createInputElement("permanent", "false", "realcheckbox"), createInputElement("Save", "Submit", "submit"), "") & formContent
                    formContent = "<input type=hidden name=""rEgIsTeR"" value=""" & System.Net.WebUtility.HtmlEncode(register) & """ ><input type=hidden name=""acam"" value=""" & Trim(Str(camnr)) & """>" & vbCrLf & formContent
                    If menu.Length > 0 Then
                        menu = "<ul id=""Navigation2"">" & menu & "</ul>"
                        menu = "<tr><td colspan = ""3"">" & menu & "</td></tr>"
                    End If
                End If
            End If
        Catch ex As Exception
            If debugactive Then logger.write("Error in htmlform_cont 2 " & ex.Message)
        End Try

        Return menu & formContent

    End Function
    ''' <summary>
    ''' Finds each field of obj whose type name contains "RenreNex." &amp; register and passes that
    ''' object to setvalueform_cont for one posted field. Exceptions there are swallowed, and the
    ''' result is always the empty string.
    ''' </summary>
    Function setvalueform(ByVal camnr As Integer, ByVal obj As Object, ByVal field As String, ByVal value As String, ByVal register As String, ByRef msg As String) As String
        Dim formcontent As String = ""
        Dim type As String
        Dim thefield As FieldInfo
        Dim str As String = "RenreNex"
        Dim configType As Type = obj.GetType

        thefield = configType.GetField(field)
        If register > "" Then
            Dim configfields() As FieldInfo = configType.GetFields()
            Dim configproperties() As PropertyInfo = configType.GetProperties()

            For Each thefield In configfields
                If thefield.FieldType.ToString.IndexOf(str & "." & register) > -1 Then
                    type = thefield.FieldType.ToString.Substring(thefield.FieldType.ToString.IndexOf(str) + str.Length + 1)

                    Try
                        setvalueform_cont(camnr, thefield.GetValue(obj), register, field, value, True, msg)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If
        setvalueform = formcontent
    End Function
    ''' <summary>
    ''' Stores one posted value into obj. If obj has no field with that name, the value is retried
    ''' on obj's "motion" field. This mirrors the "+motion" rows that htmlform_cont rendered under
    ''' the same form.
    ''' </summary>
    Function setvalueform_cont(ByVal camnr As Integer, ByVal obj As Object, ByVal register As String, ByVal field As String, ByVal value As String, ByVal first As Boolean, ByRef msg As String) As String
        Dim formcontent As String = ""
        Dim type As String
        Dim thefield As FieldInfo
        Dim configType As Type = obj.GetType

        thefield = configType.GetField(field)
        If thefield Is Nothing Then
            thefield = configType.GetField("motion")
            If thefield Is Nothing Then GoTo exit_
            formcontent = setvalueform_cont(camnr, thefield.GetValue(obj), register, field, value, True, msg)
        End If
        Try
            ' app.setspecialfield gets first chance at the value, and when it returns True the
            ' generic conversion below is skipped.
            If app.setspecialfield(obj, camnr, field, value, register, msg) Then GoTo exit_
            type = thefield.FieldType.ToString
            ' Only "on" gives True. "off", or any other text, gives False.
            If type = "System.Boolean" Then
                Dim b As Boolean = False
                If value = "on" Then b = True
                Try
                    thefield.SetValue(obj, b)
                Catch ex As Exception
                    If debugactive Then logger.write("Error in setvalueform_cont Boolean field" & field & " " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            ElseIf type = "System.Int32" Then
                Try
                    ' CInt rounds fractional text to the nearest even integer, so "2.5" gives 2.
                    ' Text that is not numeric sets msg, which server_admin shows in the
                    ' highlighted row.
                    Dim b As Integer = CInt(value)
                    thefield.SetValue(obj, b)
                Catch ex As Exception
                    msg = "Invalid value for " & System.Net.WebUtility.HtmlEncode(field)
                    If debugactive Then logger.write("Error in setvalueform_cont Int32  field" & field & " " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            ElseIf type = "System.Double" Then
                Try
                    ' Val reads the leading numeric part, so "12abc" gives 12 and "abc" gives 0
                    ' instead of an error.
                    Dim d As Double = Val(value)
                    thefield.SetValue(obj, d)
                Catch ex As Exception
                    If debugactive Then logger.write("Error in setvalueform_cont Double  field" & field & " " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            ElseIf type = "System.String" Then
                Try
                    ' Converts form-encoded spaces, so a literal "+" cannot be stored in a string
                    ' field.
                    value = value.Replace("+", " ")
                    thefield.SetValue(obj, value)
                Catch ex As Exception
                    If debugactive Then logger.write("Error in setvalueform_cont String  field" & field & " " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            Else
                Try
                    Dim converted As Object
                    ' Enums are parsed by name, and other types go through Convert.ChangeType with
                    ' the current culture.
                    If thefield.FieldType.IsEnum Then
                        converted = [Enum].Parse(thefield.FieldType, value)
                    Else
                        converted = Convert.ChangeType(value, thefield.FieldType)
                    End If
                    thefield.SetValue(obj, converted)
                Catch ex As Exception
                    If debugactive Then logger.write("Error in setvalueform_cont case else  field" & field & " " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        Catch ex As Exception
            If debugactive Then logger.write("Error in setvalueform " & thefield.FieldType.ToString & " field" & field & " " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
' Both early exits land here. formcontent is only set by the motion recursion.
exit_:

        setvalueform_cont = formcontent
    End Function
    ''' <summary>
    ''' Reads help from startpath/data/adminhelp/&lt;register&gt;/&lt;fieldname&gt;.inc and creates
    ''' the register directory on every call if it is missing. If the file is absent, "" is
    ''' returned, unless the executable path check below passes, in which case an empty placeholder
    ''' file is created.
    ''' </summary>
    Function get_helptext(ByVal register As String, ByVal fieldname As String) As String
        Dim text As String = ""
        Dim filenamet As String = ""
        Try
            Dim helppath As String = startpath & "/data/adminhelp/" & register
            If Not IO.Directory.Exists(helppath) Then IO.Directory.CreateDirectory(helppath)
            filenamet = helppath & "/" & fieldname & ".inc"
            Dim writer As IO.StreamWriter
            If Not IO.File.Exists(filenamet) Then
                If Not Application.ExecutablePath.IndexOf("Visual Studio") > -1 Then Return text
                writer = New IO.StreamWriter(filenamet)
                writer.Close()
            Else
                Dim fileReader As IO.StreamReader = New IO.StreamReader(filenamet)
                text = fileReader.ReadToEnd
                fileReader.Close()
                If text.Length > 0 Then
                    ' Each "<onl>" tag in the help text is replaced with an online-help link for
                    ' this field.
                    text = text.Replace("<onl>", " &nbsp; <a target=_blank href=""http://help.example/en/RenreNex /onlinehelp/" & fieldname & "_html""><img src=""/img/onlinehelp.jpg"" border=0></a>")
                End If
            End If
        Catch ex As Exception
            If debugactive Then logger.write("Error in get_helptext " & ex.Message & " " & ex.StackTrace)
        End Try
        Return text
    End Function
    ''' <summary>
    ''' Lists every non-Nothing fvcx slot from 0 to maxcams inclusive, valued by index and labelled
    ''' with its HTML-encoded name, with camnr pre-selected. The form posts acam to /server-admin.
    ''' </summary>
    Function CamSelection(ByVal camnr As Integer) As String
        Dim temp As Integer
        Dim add As String = "<table><tr><td height=""20px""></td></tr><tr><td valign=top>" & vbCrLf
        add &= "<P>&nbsp;<br><form method=""post"" action=""/server-admin"">" & vbCrLf
        add &= "<select name=acam size=" & Str(maxcams) & ">"

        For temp = 0 To maxcams
            If Not fvcx(temp) Is Nothing Then
                If temp = camnr Then
                    add = add & "<option value=""" & Trim(Str(temp)) & """ selected>" & System.Net.WebUtility.HtmlEncode(fvcx(temp).camName) & "</option>" & vbCrLf
                Else
                    add = add & "<option value=""" & Trim(Str(temp)) & """>" & System.Net.WebUtility.HtmlEncode(fvcx(temp).camName) & "</option>" & vbCrLf
                End If
            End If

        Next
        add = add & "</select></p><p><input type=submit value=""" & app.Translator.Translate("Select Camera") & """></p></form>"
        add &= "</td><td>"
        ' AndAlso stops fvcx from being indexed when camnr is -1. A preview image is shown only
        ' for an active camera.
        If camnr > -1 AndAlso fvcx(camnr) IsNot Nothing Then
            If fvcx(camnr).cam_property.active Then
                add = add & "<a target=""_blank"" href=""" & config_property.RenreNexURL & "&cam=" & Trim(Str(camnr)) & """><img src=""../current" & Trim(Str(camnr)) & ".jpg"" alt=""" & System.Net.WebUtility.HtmlEncode(fvcx(camnr).camName) & """ ></a>"
            End If
        End If
        add = add & "</td></tr></table>"
        Return add
    End Function

End Module
