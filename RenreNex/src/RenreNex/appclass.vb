' Backs a web admin form for the main configuration and for each camera. getConfig copies the
' stored property objects into editable wrapper objects held in app.myData. The formspecial
' functions render HTML select lists and a color picker for fields that need more than a plain
' input. The setspecialfield functions parse posted values back into those wrappers, and
' postposted commits them and, when the permanent flag was posted, writes the configuration out.
' The register string, such as "camClass", picks the wrapper at each step, camnr indexes fvcx, and
' calls share state through app.myData and the dosave and doReconnect flags.
Imports System.IO

Namespace RenreNex
    Public Class appclass

        ''' <summary>
        ''' Nine caption anchor names, indices 0 to 8, filled by setCaptionPositions. They serve as
        ''' both option value and label of the Position list, so a stored Position outside this set
        ''' shows with nothing selected.
        ''' </summary>
        Private CaptionPositions(8) As String

        ''' <summary>
        ''' Joined to startpath when the color picker template is read for the RgbRed field.
        ''' </summary>
        Const ColorPickerFile As String = "img/colorpicker.html"

        Public Translator As clsTranslator

        ''' <summary>
        ''' CaptionPositions is filled first so the array is ready for any later Position render.
        ''' The translator reads its data file relative to startpath.
        ''' </summary>
        Public Sub New()
            setCaptionPositions()
            myData = New appdata
            Translator = New clsTranslator(SaveWebTranslator)
            Translator.Open(startpath & "data/admin.txt")
        End Sub


        ''' <summary>
        ''' Holds the editable wrappers; the methods below reach them through app.myData.
        ''' </summary>
        Public myData As appdata

        ''' <summary>
        ''' Rebuilds the wrappers from the stored properties. config is refreshed on every call, but
        ''' the camera wrappers only for camnr in 0 to maxcams-1; otherwise the previous ones stay.
        ''' If any constructor throws, a warning is logged and camnr is set to -1 through ByRef, so
        ''' the caller can tell the camera values are not usable. Wrappers built before the failure
        ''' stay in place.
        ''' </summary>
        Public Sub getConfig(ByRef camnr As Integer)

            app.myData.config = New configClass(config_property)
            If camnr > -1 AndAlso camnr < maxcams Then
                Try
                    app.myData.cam = New camClass(fvcx(camnr).cam_property)
                    app.myData.ftp = New ftpClass(fvcx(camnr).ftp_property)
                    app.myData.localsave = New localsaveClass(fvcx(camnr).localsave_property)
                    app.myData.ptz = New ptzClass(fvcx(camnr).ptz_property)
                    app.myData.videosave = New videosaveClass(fvcx(camnr).videosave_property)
                    app.myData.vserver = New vserverClass(fvcx(camnr).vserver_property)
                    app.myData.caption = New captionClass(fvcx(camnr).CaptionInfo_property)
                Catch ex As Exception

                    WarningServerLog = "Web Admin failed to get values for cam " & Trim(Str(camnr))
                    camnr = -1
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Commits one register's wrapper to its stored property through the wrapper's save
        ''' function. The Reconfigured or MainReconfigured flag is raised even when the wrapper is
        ''' Nothing. A register not listed does nothing. The camera cases index fvcx(camnr)
        ''' directly, so camnr must be a valid camera for them.
        ''' </summary>
        Public Sub saveConfig(ByVal camnr As Integer, ByVal register As String)
            Dim currentData As appdata = app.myData
            Select Case register
                Case "configClass"
                    If Not currentData.config Is Nothing Then
                        config_property = currentData.config.save
                    End If
                    ' Main configuration changes are signalled globally, camera changes per camera
                    ' through fvcx(camnr).Reconfigured.
                    MainReconfigured = True
                Case "camClass"
                    If Not currentData.cam Is Nothing Then
                        fvcx(camnr).cam_property = currentData.cam.save
                    End If
                    fvcx(camnr).Reconfigured = True
                Case "ftpClass"
                    If Not currentData.ftp Is Nothing Then

                        fvcx(camnr).ftp_property = currentData.ftp.save
                    End If
                    fvcx(camnr).Reconfigured = True
                Case "vserverClass"
                    If Not currentData.vserver Is Nothing Then

                        fvcx(camnr).vserver_property = currentData.vserver.save
                    End If
                    fvcx(camnr).Reconfigured = True
                Case "ptzClass"
                    If Not currentData.ptz Is Nothing Then

                        fvcx(camnr).ptz_property = currentData.ptz.save
                    End If
                    fvcx(camnr).Reconfigured = True
                Case "localsaveClass"
                    If Not currentData.localsave Is Nothing Then
                        fvcx(camnr).localsave_property = currentData.localsave.save
                    End If
                    fvcx(camnr).Reconfigured = True
                Case "videosaveClass"
                    If Not currentData.videosave Is Nothing Then
                        fvcx(camnr).videosave_property = currentData.videosave.save
                    End If
                    fvcx(camnr).Reconfigured = True
                Case "captionClass"
                    If Not currentData.caption Is Nothing Then

                        fvcx(camnr).CaptionInfo_property = currentData.caption.save
                    End If
                    fvcx(camnr).Reconfigured = True
            End Select
            ' Only the local reference is cleared; app.myData keeps its wrappers.
            currentData = Nothing
        End Sub

        Private Sub setCaptionPositions()
            CaptionPositions(0) = "BottomCenter"
            CaptionPositions(1) = "BottomLeft"
            CaptionPositions(2) = "BottomRight"
            CaptionPositions(3) = "MiddleCenter"
            CaptionPositions(4) = "MiddleLeft"
            CaptionPositions(5) = "MiddleRight"
            CaptionPositions(6) = "TopCenter"
            CaptionPositions(7) = "TopLeft"
            CaptionPositions(8) = "TopRight"

        End Sub

        ''' <summary>
        ''' Entry point for fields that need generated HTML. It returns a fragment for the register
        ''' and field, or an empty string when no handler matches. value must not be Nothing,
        ''' because GetType is called on it.
        ''' </summary>
        Public Function formspecial(ByVal obj As Object, ByVal camnr As Integer, ByVal field As String, ByVal value As Object, ByVal register As String, ByVal helptext As String) As String
            Dim strer As System.String = ""
            ' Posted form values encode spaces as '+', so string values are converted back before
            ' they are compared or shown.
            If value.GetType Is strer.GetType Then
                value = CStr(value).Replace("+", " ")
            End If



            ' Only these four registers have special fields; configClass, ftpClass, ptzClass and
            ' localsaveClass return an empty string.
            Select Case register
                Case "camClass"

                    strer = formspecialCam(obj, camnr, field, value, register)
                Case "vserverClass"
                    strer = formspecialVideoServer(obj, camnr, field, value, register, helptext)
                Case "captionClass"
                    strer = formspecialCaption(obj, camnr, field, value, register, helptext)
                Case "videosaveClass"
                    strer = formspecialVideoSave(obj, camnr, field, value, register, helptext)
            End Select
            Return strer
        End Function

        ''' <summary>
        ''' Cached color picker template text, Nothing until a read succeeds.
        ''' </summary>
        Private colorpickerform As String

        ''' <summary>
        ''' Builds caption widgets from app.myData.caption, so getConfig must have filled the
        ''' caption wrapper first. The three color fields share one picker: RgbRed emits the whole
        ''' template, while RgbGreen and RgbBlue emit only an HTML comment, so the picker appears
        ''' once.
        ''' </summary>
        Public Function formspecialCaption(ByVal obj As Object, ByVal camnr As Integer, ByVal field As String, ByVal value As Object, ByVal register As String, ByVal helptext As String) As String
            Dim strer As System.String = ""
            Select Case field
                Case "Position"
                    ' The list height equals the number of positions, 9, so every option is
                    ' visible without scrolling.
                    strer = "<select name=""Position"" size=""" & Trim(CaptionPositions.Length.ToString) & """>"
                    For i As Integer = 0 To CaptionPositions.Length - 1
                        If CaptionPositions(i) = app.myData.caption.Position Then
                            strer &= "<option value=""" & CaptionPositions(i) & """ selected>" & CaptionPositions(i) & "</option>" & vbCrLf
                        Else
                            strer &= "<option value=""" & CaptionPositions(i) & """ >" & CaptionPositions(i) & "</option>" & vbCrLf
                        End If
                    Next
                    strer &= "</select>"
                Case "Font"
                    strer = "<select name=""Font"" size=""10"">"
                    Dim fontlst() As String = fontlist()
                    For Each font As String In fontlst
                        ' An option is marked selected when its name occurs anywhere in the
                        ' current Font's string form, not only on an exact match. For example, a
                        ' Font string containing "Arial Black" marks both "Arial" and "Arial
                        ' Black".
                        If app.myData.caption.Font.ToString.IndexOf(font) > -1 Then
                            strer &= "<option value=""" & font & """ selected>" & font & "</option>" & vbCrLf
                        Else
                            strer &= "<option value=""" & font & """ >" & font & "</option>" & vbCrLf
                        End If
                    Next
                    strer &= "</select>"
                Case "RgbRed"
                    Try
                        ' The path is relative to startpath. A failed read is ignored and the
                        ' template from an earlier call is used, if there is one.
                        Dim f As TextReader = File.OpenText(startpath & ColorPickerFile)
                        colorpickerform = f.ReadToEnd
                        f.Close()

                    Catch ex As Exception
                    End Try
                    ' Without any template there is nothing to fill, and the field returns an
                    ' empty string.
                    If colorpickerform Is Nothing Then Exit Select
                    ' The template carries the placeholders ReplaceRgbRed, ReplaceRgbGreen and
                    ' ReplaceRgbBlue, each replaced by the current component. Str puts a leading
                    ' space before non-negative numbers, which Trim removes, so 200 becomes "200".
                    Dim pickerhtml As String = colorpickerform.Replace("ReplaceRgbRed", Trim(Str(app.myData.caption.RgbRed)))
                    pickerhtml = pickerhtml.Replace("ReplaceRgbGreen", Trim(Str(app.myData.caption.RgbGreen)))
                    pickerhtml = pickerhtml.Replace("ReplaceRgbBlue", Trim(Str(app.myData.caption.RgbBlue)))
                    strer = pickerhtml
                Case "RgbBlue", "RgbGreen"
                    strer = "<!-- already done with colorpicker -->"
            End Select
            Return strer
        End Function


        ' Return select dropdown containing possible values of cam fields
        ' With  fields filled-in: inputvideosize  outputsize 
        Public Function formspecialCam(ByVal obj As Object, ByVal camnr As Integer, ByVal field As String, ByVal value As Object, ByVal register As String) As String
            Dim strer As String = ""
            Select Case field

                ' Option values are list indexes, not size strings. setspecialfieldCam maps the
                ' posted index back through the same array, so the array must hold the same
                ' entries at render and at post.
                Case "inputvideosize"
                    strer = "<select name=""" & field & """ size=""" & Str(fvcx(camnr).camvideosizes.Length) & """>"
                    Try
                        For i As Integer = 0 To fvcx(camnr).camvideosizes.Length - 1
                            ' The option whose text equals the wrapper's current inputvideosize is
                            ' selected; if none matches, nothing is.
                            If app.myData.cam.inputvideosize = fvcx(camnr).camvideosizes(i) Then
                                strer &= "<option value=""" & Trim(Str(i)) & """ selected>" & fvcx(camnr).camvideosizes(i) & "</option>" & vbCrLf
                            Else
                                strer &= "<option value=""" & Trim(Str(i)) & """ >" & fvcx(camnr).camvideosizes(i) & "</option>" & vbCrLf
                            End If
                        Next
                        strer &= "</select>"
                    Catch ex As Exception
                        ' Errors are logged only when debugactive is set, and whatever markup was
                        ' built so far is returned.
                        If debugactive Then logger.write("main load device list error " & vbCrLf & ex.Message)
                    End Try
                Case "outputsize"
                    strer = "<select name=""" & field & """ size=""" & Str(fvcx(camnr).camoutputsizes.Length) & """>"
                    Try
                        For i As Integer = 0 To fvcx(camnr).camoutputsizes.Length - 1
                            If app.myData.cam.outputsize = fvcx(camnr).camoutputsizes(i) Then
                                strer &= "<option value=""" & Trim(Str(i)) & """ selected>" & fvcx(camnr).camoutputsizes(i) & "</option>" & vbCrLf
                            Else
                                strer &= "<option value=""" & Trim(Str(i)) & """ >" & fvcx(camnr).camoutputsizes(i) & "</option>" & vbCrLf
                            End If
                        Next
                        strer &= "</select>"
                    Catch ex As Exception
                        If debugactive Then logger.write("main load device list error " & vbCrLf & ex.Message)
                    End Try
            End Select
            Return strer
        End Function

        ''' <summary>
        ''' Video server lists. Audio device and channel selection is read from the camera's
        ''' fvcx(camnr).vserver object, while vprofile compares with the edited wrapper in
        ''' app.myData.vserver.
        ''' </summary>
        Public Function formspecialVideoServer(ByVal obj As Object, ByVal camnr As Integer, ByVal field As String, ByVal value As Object, ByVal register As String, ByVal helptext As String) As String

            Dim strer As System.String = ""

            Select Case field

                Case "vaudiodevice" 'drop down list of audio devices
                    strer = "<select name=""" & field & """ size=""" & Str(audiodevices.Length) & """>"
                    Try
                        For i As Integer = 0 To audiodevices.Length - 1
                            ' The device's position in audiodevices is both the option value and
                            ' the number compared with vaudiodevice.
                            If i = fvcx(camnr).vserver.vaudiodevice Then
                                strer &= "<option value=""" & Trim(Str(i)) & """ selected>" & audiodevices(i) & "</option>" & vbCrLf
                            Else
                                strer &= "<option value=""" & Trim(Str(i)) & """ >" & audiodevices(i) & "</option>" & vbCrLf
                            End If
                        Next
                        strer &= "</select>"
                    Catch ex As Exception
                        If debugactive Then logger.write("formspecial AudioDevice  " & vbCrLf & ex.Message)
                    End Try
                Case "vaudiochannel"
                    ' The loop writes channel options 0 to 10, eleven in all, with a visible
                    ' height of four. Labels come from row vaudiodevice of audiochannels, and an
                    ' index outside that table raises an exception that is caught below.
                    strer = "<select name=""" & field & """ size=""4"">"
                    Try
                        For i As Integer = 0 To 10
                            If i = fvcx(camnr).vserver.vaudiochannel Then
                                strer &= "<option value=""" & Trim(Str(i)) & """ selected>" & audiochannels(fvcx(camnr).vserver.vaudiodevice, i) & "</option>" & vbCrLf
                            Else
                                strer &= "<option value=""" & Trim(Str(i)) & """ >" & audiochannels(fvcx(camnr).vserver.vaudiodevice, i) & "</option>" & vbCrLf
                            End If
                        Next
                        strer &= "</select>"
                    Catch ex As Exception
                        If debugactive Then logger.write("formspecial AudioInput  " & vbCrLf & ex.Message)
                    End Try
                Case "vprofile"
                    ' The profile list is built on first use, so it exists before its length is
                    ' read.
                    If fvcx(camnr).vprofiles Is Nothing Then fvcx(camnr).SetVprofiles()
                    strer = "<select name=""" & field & """ size=""" & Str(fvcx(camnr).vprofiles.Length) & """>"
                    Try
                        For i As Integer = 0 To fvcx(camnr).vprofiles.Length - 1
                            ' Selection compares names, while option values are indexes that
                            ' setspecialfieldVideoServer maps back to names.
                            If fvcx(camnr).vprofiles(i) = app.myData.vserver.vprofile Then
                                strer &= "<option value=""" & Trim(Str(i)) & """ selected>" & fvcx(camnr).vprofiles(i) & "</option>" & vbCrLf
                            Else
                                strer &= "<option value=""" & Trim(Str(i)) & """ >" & fvcx(camnr).vprofiles(i) & "</option>" & vbCrLf
                            End If
                        Next
                        strer &= "</select>"
                    Catch ex As Exception
                        If debugactive Then logger.write("formspecial MediaProfile " & vbCrLf & ex.Message)
                    End Try

            End Select
            Return strer
        End Function

        ''' <summary>
        ''' Video save lists. Record type and file type come from fixed lists and are compared with
        ''' the stored videosave_property rather than the wrapper. Codec names come from
        ''' fvcx(camnr).vcx.
        ''' </summary>
        Public Function formspecialVideoSave(ByVal obj As Object, ByVal camnr As Integer, ByVal field As String, ByVal value As Object, ByVal register As String, ByVal helptext As String) As String
            Dim strer As System.String = ""

            Select Case field

                Case "svrecordtype"
                    Dim lst() As String = {"RealTime", "SingleFrameMotion", "SingleFrameWeb"}
                    strer = "<select name=""" & field & """ size=""3"">"
                    Try

                        For i As Integer = 0 To 2
                            ' A Select Case whose only Case is the stored value marks the option
                            ' equal to it; for example, a stored "SingleFrameWeb" selects the
                            ' third option.
                            Select Case lst(i)
                                Case fvcx(camnr).videosave_property.svrecordtype
                                    strer &= "<option value=""" & lst(i) & """ selected>" & lst(i) & "</option>" & vbCrLf
                                Case Else
                                    strer &= "<option value=""" & lst(i) & """ >" & lst(i) & "</option>" & vbCrLf
                            End Select
                        Next
                        strer &= "</select>"
                    Catch ex As Exception
                        If debugactive Then logger.write("formspecial svrecordtype  " & vbCrLf & ex.Message)
                    End Try
                Case "svfiletype"
                    Dim lst() As String = {"AVI", "WMV"}
                    strer = "<select name=""" & field & """ size=""2"">"
                    Try
                        For i As Integer = 0 To 1
                            Select Case lst(i)
                                Case fvcx(camnr).videosave_property.svfiletype
                                    strer &= "<option value=""" & lst(i) & """ selected>" & lst(i) & "</option>" & vbCrLf
                                Case Else
                                    strer &= "<option value=""" & lst(i) & """ >" & lst(i) & "</option>" & vbCrLf
                            End Select
                        Next
                        strer &= "</select>"
                    Catch ex As Exception
                        If debugactive Then logger.write("formspecial svfiletype  " & vbCrLf & ex.Message)
                    End Try
                Case "svaudiocodec"
                    ' For WMV the codec field is plain text with no input, so nothing is posted
                    ' for it. For any other file type the codecs are listed with their index as
                    ' value.
                    If app.myData.videosave.svfiletype = "WMV" Then
                        strer = "Codec of Video Server will be used"
                    Else
                        strer = "<select name=""" & field & """ size=""" & Trim(Str(fvcx(camnr).vcx.GetAudioCodecCount)) & """>"
                        Try
                            For i As Integer = 0 To fvcx(camnr).vcx.GetAudioCodecCount - 1
                                Dim j As String = fvcx(camnr).vcx.GetAudioCodecName(i)
                                Select Case j
                                    Case fvcx(camnr).videosave_property.svaudiocodec
                                        strer &= "<option value=""" & Trim(Str(i)) & """ selected>" & j & "</option>" & vbCrLf
                                    Case Else
                                        strer &= "<option value=""" & Trim(Str(i)) & """ >" & j & "</option>" & vbCrLf
                                End Select
                            Next
                            strer &= "</select>"
                        Catch ex As Exception
                            If debugactive Then logger.write("formspecial svaudiocodec  " & vbCrLf & ex.Message)
                        End Try
                    End If
                Case "svvideocodec"
                    If app.myData.videosave.svfiletype = "WMV" Then
                        strer = "Codec of Video Server will be used"
                    Else
                        strer = "<select name=""" & field & """ size=""" & Trim(Str(fvcx(camnr).vcx.GetVideoCodecCount)) & """>"
                        Try
                            For i As Integer = 0 To fvcx(camnr).vcx.GetVideoCodecCount - 1
                                Dim j As String = fvcx(camnr).vcx.GetVideoCodecName(i)
                                Select Case j
                                    Case fvcx(camnr).videosave_property.svvideocodec
                                        strer &= "<option value=""" & Trim(Str(i)) & """ selected>" & j & "</option>" & vbCrLf
                                    Case Else
                                        strer &= "<option value=""" & Trim(Str(i)) & """ >" & j & "</option>" & vbCrLf
                                End Select
                            Next
                            strer &= "</select>"
                        Catch ex As Exception
                            If debugactive Then logger.write("formspecial svaudiocodec  " & vbCrLf & ex.Message)
                        End Try
                    End If
            End Select
            Return strer
        End Function

        ''' <summary>
        ''' Applies one posted field that needs conversion or checking. True tells the caller the
        ''' field is handled; False, including after any exception caught here, leaves it to default
        ''' handling. Problems are appended to msg as HTML, which postposted uses to block the save.
        ''' </summary>
        Public Function setspecialfield(ByVal obj As Object, ByVal camnr As Integer, ByVal field As String, ByVal value As String, ByVal register As String, ByRef msg As String) As Boolean
            setspecialfield = False
            Try
                ' A ticked permanent checkbox posts "on". It only sets dosave, which postposted
                ' reads later to write the configuration to disk, and True keeps it from being
                ' handled as a data field.
                If (field = "permanent") And (value = "on") Then
                    Try
                        dosave = True
                    Catch ex As Exception
                    End Try
                    Return True
                End If

                ' Registers not listed here, and every configClass field, return False.
                Select Case register
                    Case "configClass"
                        'no special fields
                        'return true if field is special, or save manually so default behaviour will not be invoked
                    Case "camClass"
                        setspecialfield = setspecialfieldCam(camnr, field, value, msg)
                    Case "captionClass"

                        setspecialfield = setspecialfieldCaption(camnr, field, value, msg)
                    Case "vserverClass"
                        setspecialfield = setspecialfieldVideoServer(camnr, field, value, msg)

                    Case "videosaveClass"
                        setspecialfield = setspecialfieldVideoSave(camnr, field, value, msg)
                End Select
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Color components are converted with CInt, so "127.6" is stored as 128, while non-numeric
        ''' text makes the function return False after the exception is swallowed. Font gets its '+'
        ''' signs turned back into spaces. Size is only range-checked and the function returns False
        ''' for it either way, so the size itself is set by default handling.
        ''' </summary>
        Public Function setspecialfieldCaption(ByVal camnr As Integer, ByVal field As String, ByVal value As String, ByRef msg As String) As Boolean
            Select Case field
                Case "Font"
                    Try
                        With app.myData.caption
                            .Font = CStr(value).Replace("+", " ")
                        End With
                        Return True
                    Catch ex As Exception
                    End Try
                Case "RgbBlue"
                    Try
                        app.myData.caption.RgbBlue = CInt(value)
                        Return True
                    Catch ex As Exception
                    End Try
                Case "RgbGreen"
                    Try
                        app.myData.caption.RgbGreen = CInt(value)
                        Return True
                    Catch ex As Exception
                    End Try
                Case "RgbRed"
                    Try
                        app.myData.caption.RgbRed = CInt(value)
                        Return True
                    Catch ex As Exception
                    End Try
                Case "Size"
                    ' Example: "150" and "0" both add the message, while "24" passes silently.
                    ' Non-numeric text throws out to setspecialfield's handler.
                    If CInt(value) > 100 Or CInt(value) < 1 Then
                        msg &= "Value " & System.Net.WebUtility.HtmlEncode(value) & " for Size does not make sense<br>"
                    End If
            End Select
        End Function

        ''' <summary>
        ''' Device and channel are stored as the posted integer. An actual change raises
        ''' doReconnect, while re-posting the same value leaves it alone. vprofile maps the posted
        ''' option index back to the profile name.
        ''' </summary>
        Public Function setspecialfieldVideoServer(ByVal camnr As Integer, ByVal field As String, ByVal value As String, ByRef msg As String) As Boolean
            setspecialfieldVideoServer = False
            Select Case field
                Case "vaudiodevice"
                    If app.myData.vserver.vaudiodevice <> CInt(value) Then
                        app.myData.vserver.vaudiodevice = CInt(value)
                        doReconnect = True
                    End If
                    Return True
                Case "vaudiochannel"
                    If app.myData.vserver.vaudiochannel <> CInt(value) Then
                        app.myData.vserver.vaudiochannel = CInt(value)
                        doReconnect = True
                    End If
                    Return True

                Case "vprofile"
                    app.myData.vserver.vprofile = fvcx(camnr).vprofiles(CInt(value))
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Sizes arrive as option indexes and are mapped back to strings. An index out of range
        ''' throws into setspecialfield's handler, which then returns False.
        ''' </summary>
        Public Function setspecialfieldCam(ByVal camnr As Integer, ByVal field As String, ByVal value As String, ByRef msg As String) As Boolean
            setspecialfieldCam = False
            Select Case field
                Case "inputvideosize"
                    app.myData.cam.inputvideosize = fvcx(camnr).camvideosizes(CInt(value))
                    Return True
                Case "outputsize"
                    app.myData.cam.outputsize = fvcx(camnr).camoutputsizes(CInt(value))
                    Return True
                Case "framerates"
                    ' The accepted range is 1/300, about 0.0033, up to 30. Values out of range
                    ' only add a message and are not stored, yet True is returned so default
                    ' handling does not store them either; for example, 45 gives "Framerate too
                    ' high" and 0.5 is stored.
                    Dim v As Double = CDbl(value)
                    If v > 30 Then
                        msg &= "Framerate too high<br>"
                    ElseIf v < (1 / 300) Then
                        msg &= "Framerate too low<br>"
                    Else
                        app.myData.cam.framerates = v
                    End If
                    Return True
                Case "minzoom"
                    ' With driverzoom, minzoom is forced into 1 to 2 and anything outside becomes
                    ' 1: 0.5 and 3 both give 1, while 1.5 is kept. Without driverzoom any number
                    ' is taken.
                    If app.myData.cam.driverzoom Then
                        If CDbl(value) < 1 Then
                            value = "1"
                        ElseIf CDbl(value) > 2 Then
                            value = "1"
                        End If
                    End If
                    app.myData.cam.minzoom = CDbl(value)
                    Return True
                Case "maxzoom"
                    ' With driverzoom, a value above 2 or below the current minzoom becomes 2.
                    If app.myData.cam.driverzoom Then
                        If CDbl(value) > 2 Then
                            value = "2"
                        ElseIf CDbl(value) < app.myData.cam.minzoom Then
                            value = "2"
                        End If
                    End If
                    app.myData.cam.maxzoom = CDbl(value)
                    ' This check runs in either mode: an inverted pair resets both values to 1 and
                    ' 2. For example, without driverzoom, minzoom 3 and a posted maxzoom of 2.5
                    ' end as 1 and 2.
                    If app.myData.cam.minzoom > app.myData.cam.maxzoom Then
                        app.myData.cam.minzoom = 1
                        app.myData.cam.maxzoom = 2
                    End If
                    Return True
                Case "maxmjpeg"
                    ' The lower bound is 10, so "4" is stored as 10; no upper bound is applied.
                    If CInt(value) < 10 Then value = "10"
                    app.myData.cam.maxmjpeg = CInt(value)
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Codecs arrive as option indexes and are stored as the codec name looked up by that
        ''' index. They are taken only for the AVI file type; otherwise, or if the lookup throws,
        ''' False is returned.
        ''' </summary>
        Public Function setspecialfieldVideoSave(ByVal camnr As Integer, ByVal field As String, ByVal value As String, ByRef msg As String) As Boolean

            Select Case field
                Case "svaudiocodec"
                    If app.myData.videosave.svfiletype = "AVI" Then
                        Try
                            app.myData.videosave.svaudiocodec = fvcx(camnr).vcx.GetAudioCodecName(CInt(value))
                            Return True
                        Catch ex As Exception
                            If debugactive Then logger.write("Web Admin formspecialVideoSave audiocodec Error: " & ex.Message)
                        End Try
                    End If
                Case "svvideocodec"
                    If app.myData.videosave.svfiletype = "AVI" Then
                        Try
                            app.myData.videosave.svvideocodec = fvcx(camnr).vcx.GetVideoCodecName(CInt(value))
                            Return True
                        Catch ex As Exception
                            If debugactive Then logger.write("Web Admin formspecialVideoSave videocodec Error: " & ex.Message)
                        End Try
                    End If

            End Select
        End Function

        ''' <summary>
        ''' Finishes a post. msg holds the errors gathered by setspecialfield, and the register's
        ''' wrapper is committed with saveConfig only when msg is empty. A save exception becomes
        ''' red HTML with message and stack trace in msg, which shows on the page and also stops the
        ''' disk write below. When foundany is True the page is regenerated by server_admin and
        ''' returned; otherwise the result is an empty string.
        ''' </summary>
        Public Function postposted(ByRef camnr As Integer, ByVal showregister As String, ByVal foundany As Boolean, ByVal msg As String) As String
            postposted = ""
            If msg = "" Then
                Try
                    app.saveConfig(camnr, showregister)
                Catch ex As Exception
                    If debugactive Then
                        logger.write("postposted error " & ex.Message)
                    End If

                    msg = "<b><font color=""red"">Error " & ex.Message & " " & ex.StackTrace & " while saving</font></b><hr>"
                    ' Stack traces span several lines, so line breaks are turned into <br> for the
                    ' HTML page.
                    msg = msg.Replace(vbCrLf, "<br>" & vbCrLf)
                End Try
            End If
            If foundany Then
                postposted = server_admin(camnr, showregister, msg)

            End If
            ' Writing to disk needs both an empty msg and the permanent flag. The main
            ' configuration and the per-camera configuration have separate writers.
            If (msg = "") AndAlso (dosave) Then
                Select Case showregister
                    Case "configClass"
                        FormMain.write_config()
                    Case Else
                        fvcx(camnr).write_config()
                End Select
            End If
            ' dosave is cleared on every call, so the permanent flag applies to one post only.
            dosave = False
        End Function

        ''' <summary>
        ''' Restarts the camera's video server. The False call comes before True, so the server is
        ''' stopped before it is started again.
        ''' </summary>
        Public Sub vserver_restart(ByVal camnr As Integer)
            fvcx(camnr).manage_vserver(False)
            fvcx(camnr).manage_vserver(True)

        End Sub

    End Class
End Namespace
