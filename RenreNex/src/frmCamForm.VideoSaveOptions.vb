' Fills the camera form's video-save controls from the current camera's stored settings and builds
' the audio and video codec lists those controls pick from. OptionsVideoSave reads the record for
' fvcxnr. When AVI is stored and the video codec box is empty, it calls InitCodecs before looking
' up the stored codec names, so those names can be found. InitCodecs prefers a codecs.xml file in
' the config directory, otherwise asks the camera's capture object and saves the result for next
' time.
Imports System.Security.Permissions
Imports RenreNex.RenreNex

Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

    Public Sub OptionsVideoSave()
        'Loads Video Save (VideoSave) options onto form
        Try
            Dim vidrecord As frmvcx.videosavestruc
            vidrecord = globals.fvcx(fvcxnr).videosave_property
            TextBoxVideoSaveDir.Text = vidrecord.svdirectory
            TextBoxVideoFilename.Text = vidrecord.svfilename

            CheckBoxTimeLimit.Checked = vidrecord.svtimelimitactive
            CheckBoxSizeLimit.Checked = vidrecord.svsizelimitactive
            ' Str gives a leading space for non-negative numbers, so Str(30) is " 30"; later lines
            ' wrap Str in Trim where that space is not wanted.
            TextBoxVideoSeconds.Text = Str(vidrecord.svtimelimit)
            TextBoxVideoSizeLimit.Text = Str(vidrecord.svsizelimit)
            If vidrecord.svfiletype = "AVI" Then
                RadioButtonAVI.Checked = True
                ' The lists are only filled once per form, and only on the AVI path; when they
                ' stay empty, the IndexOf lookups below return -1.
                If ComboBoxVideoCodec.Items.Count < 1 Then
                    InitCodecs(fvcxnr)
                End If
            ElseIf vidrecord.svfiletype = "WMV" Then
                RadioButtonWMV.Checked = True
            End If

            TextBoxVideoCaptureRate.Text = Str(vidrecord.svframerate)
            If vidrecord.svrecordtype = "RealTime" Then
                ' The caption option is only enabled for the single-frame modes; an unrecognised
                ' record type leaves the radio buttons and this checkbox as they were.
                CheckBoxVideoSaveCaption.Enabled = False
                RadioButtonRealtime.Checked = True
            ElseIf vidrecord.svrecordtype = "SingleFrameWeb" Then
                RadioButtonSingleWeb.Checked = True
                CheckBoxVideoSaveCaption.Enabled = True
            ElseIf vidrecord.svrecordtype = "SingleFrameMotion" Then
                RadioButtonSingleMotion.Checked = True
                CheckBoxVideoSaveCaption.Enabled = True
                ' The motion trigger box is only refreshed in motion mode, so it keeps its old
                ' text otherwise.
                TextBoxVideoSaveMotionTrigger.Text = Str(vidrecord.svmotiontrigger)
            End If
            CheckBoxVideoSaveAutoTrigger.Checked = vidrecord.svautotrigger
            CheckBoxVideoSaveCaption.Checked = vidrecord.svstorecaption

            ' IndexOf returns -1 for a name not in the list, and setting SelectedIndex to -1
            ' clears the selection, so an unknown codec shows as blank.
            Dim n As Integer = ComboBoxAudioCodec.Items.IndexOf(vidrecord.svaudiocodec)
            ComboBoxAudioCodec.SelectedIndex = n
            n = ComboBoxVideoCodec.Items.IndexOf(vidrecord.svvideocodec)
            ComboBoxVideoCodec.SelectedIndex = n

            CheckBoxCaptureAudio.Checked = vidrecord.svrecordaudio

            ' The scrollbar throws if the stored quality is outside its Minimum to Maximum range,
            ' and the remaining controls below are then not set.
            HScrollBarVideoQuality.Value = vidrecord.svcodecquality
            LabelQualityValue.Text = Trim(Str(vidrecord.svcodecquality))
            TextBoxVideoKeepRecording.Text = Trim(Str(vidrecord.svkeeprecording))
            CheckBoxTimeFile.Checked = vidrecord.svfilenametimebased
            TextBoxVideoFilename.Enabled = Not CheckBoxTimeFile.Checked
            LabelVideoSaveFileName.Enabled = Not CheckBoxTimeFile.Checked


        Catch ex As Exception
            ' Any exception ends loading at the failing line; the message is only logged when
            ' debugging is active.
            If globals.debugactive Then globals.logger.write("Record Video Error " & ex.Message)
        End Try
        If ButtonRecording.Enabled = globals.fvcx(fvcxnr).vserver_property.vserverrunning Then
            ButtonRecordingSetEnabled(globals.fvcx(fvcxnr).vserver_property.vserverrunning)
        End If
    End Sub

    Private Sub InitCodecs(ByVal camnr As Integer)
        Dim utilFileName As String
        Dim my_codecs As New Codecs
        Dim configreadok As Boolean
        Dim i As Integer
        Dim codecsdir As String
        Dim readerror As String

        ' Reads the available audio and video codecs.

        configreadok = False
        codecsdir = utils.configdir()
        utilFileName = codecsdir & "/codecs.xml"
        readerror = ""
        LabelReadingCodecs.Visible = True
        LabelReadingCodecs2.Visible = True
        ' Forces the two labels to paint now, since the codec query below blocks the UI thread.
        GroupBoxVideoOptions.Update()
        Me.Cursor = Cursors.WaitCursor

        If globals.debugactive Then globals.logger.write("InitCodecs")

        If IO.Directory.Exists(codecsdir) AndAlso IO.File.Exists(utilFileName) Then
            If globals.debugactive Then globals.logger.write("Reading codecs from file " & utilFileName)
            ' A file that exists but fails to parse still sets configreadok, so the check below
            ' also tests readerror.
            my_codecs = CType(utils.ReadConfig(my_codecs, utilFileName, readerror), Codecs)
            configreadok = True
        End If

        ' readerror > "" is true for any non-empty message, so a bad file falls back to querying
        ' the camera.
        If Not configreadok Or readerror > "" Then
            If globals.debugactive Then globals.logger.write("Creating Codec information")
            Dim codecname As String

            'AudioCodec Array definieren
            ReDim my_codecs.AudioCodecs(globals.fvcx(camnr).vcx.GetAudioCodecCount() - 1)
            ' With zero codecs the ReDim above gives an empty array and this loop does not run.
            For i = 0 To (globals.fvcx(camnr).vcx.GetAudioCodecCount() - 1)
                codecname = CStr(globals.fvcx(camnr).vcx.GetAudioCodecName(i))
                my_codecs.AudioCodecs(i) = codecname
                ' Update repaints the label per codec so progress shows while the loop holds the
                ' UI thread.
                LabelReadingCodecs2.Text = "Audio " & codecname
                LabelReadingCodecs2.Update()


            Next
            'VideoCodec Array definieren
            ReDim my_codecs.VideoCodecs(globals.fvcx(camnr).vcx.GetVideoCodecCount() - 1)
            For i = 0 To (globals.fvcx(camnr).vcx.GetVideoCodecCount() - 1)
                codecname = CStr(globals.fvcx(camnr).vcx.GetVideoCodecName(i))
                LabelReadingCodecs2.Text = "Video " & codecname
                LabelReadingCodecs2.Update()
                my_codecs.VideoCodecs(i) = codecname
            Next
            ' The list is only cached when the config directory exists; otherwise the camera is
            ' queried on every call.
            If IO.Directory.Exists(codecsdir) Then
                If globals.debugactive Then globals.logger.write("Save " & utilFileName)
                utils.SaveConfig(my_codecs, utilFileName, True)

            End If
        End If
        ' Items are cleared first so a repeated call does not duplicate entries.
        ComboBoxAudioCodec.Items.Clear()
        For i = 0 To my_codecs.AudioCodecs.Length - 1
            ComboBoxAudioCodec.Items.Add(my_codecs.AudioCodecs(i))
        Next
        ComboBoxVideoCodec.Items.Clear()
        For i = 0 To my_codecs.VideoCodecs.Length - 1
            ComboBoxVideoCodec.Items.Add(my_codecs.VideoCodecs(i))
        Next
        If globals.debugactive Then globals.logger.write("done InitCodecs")
        Me.Cursor = Cursors.Default
        LabelReadingCodecs.Visible = False
        LabelReadingCodecs2.Visible = False

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The form's components are only disposed on an explicit dispose, not from a finalizer.
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
