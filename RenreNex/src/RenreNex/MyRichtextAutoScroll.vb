Namespace RenreNex
Public Class MyRichtextAutoScroll
    Inherits RichTextBox

    Delegate Sub MeAddTextCallback(ByVal text As String)
    Delegate Sub MeSetTextCallback(ByVal text As String)
    Delegate Sub MeAddTextWarningCallback(ByVal text As String)

    Private lasttextadded As String = ""
    Private intNoDuplicates As Boolean
    Private maxlines As Integer = -1
    Private RTabort As Boolean = False
    Private abortstring As String = " unloading"

    Public Sub New( _
        ByVal parentControl As Control, _
        ByVal size As System.Drawing.Size, _
        ByVal borderstyle As BorderStyle, _
        ByVal multiline As Boolean, _
        ByVal scrollbars As RichTextBoxScrollBars, _
        ByVal dock As DockStyle, _
        ByVal NoDuplicatedLines As Boolean)

        MyBase.New()

        Me.Size = size
        Me.BorderStyle = borderstyle
        Me.Multiline = multiline
        Me.ScrollBars = scrollbars
        Me.Dock = dock
        parentControl.Controls.Add(Me)
        Me.RightToLeft = RightToLeft.No
        intNoDuplicates = NoDuplicatedLines
        MyBase.SelectionProtected = True
    End Sub

    Public Sub New( _
        ByVal parentControl As Control, _
        ByVal size As System.Drawing.Size, _
        ByVal borderstyle As BorderStyle, _
        ByVal multiline As Boolean, _
        ByVal scrollbars As RichTextBoxScrollBars, _
        ByVal dock As DockStyle, _
        ByVal NoDuplicatedLines As Boolean, _
        ByVal inmaxlines As Integer)
        Me.New(parentControl, size, borderstyle, multiline, scrollbars, dock, _
               NoDuplicatedLines)

        maxlines = inmaxlines

    End Sub

    Public Sub New()
        MyBase.New()

    End Sub

    Property AddText() As String
        Get
            Return ""
        End Get

        Set(ByVal Value As String)
            Try
                If Value > "" Then
                    If intNoDuplicates AndAlso Value = lasttextadded Then
                        'DO NOTHING
                    Else
                        lasttextadded = Value
                        MeAddText(Value)
                    End If
                End If

            Catch ex As Exception
                If debugactive Then logger.write("Error in MyRichtextAutoScroll " & ex.Message)

            End Try


        End Set
    End Property

    Property AddTextAndTime() As String
        Get
            Return ""
        End Get

        Set(ByVal Value As String)

            Try
                If Value > "" Then
                    If intNoDuplicates AndAlso Value = lasttextadded Then
                        'DO NOTHING
                    Else
                        lasttextadded = Value
                        MeAddText(TimeString & " " & Value)
                    End If
                End If

            Catch ex As Exception
                If debugactive Then logger.write("Error in MyRichtextAutoScroll " & ex.Message)

            End Try
        End Set
    End Property

    Property AddTextWarning() As String
        Get
            Return ""
        End Get

        Set(ByVal Value As String)
            Try
                If Value > "" Then
                    If intNoDuplicates AndAlso Value = lasttextadded Then
                        'DO NOTHING
                    Else
                        lasttextadded = Value
                        MeAddText(Value)
                        Dim nStart As Integer = Me.Find(Value, 0, RichTextBoxFinds.NoHighlight Or RichTextBoxFinds.Reverse)
                        If nStart > -1 Then
                            Me.Select(nStart, Value.Length)
                            Me.SelectionColor = Color.Red
                            Me.Select(nStart, 0)
                        End If
                    End If
                End If

            Catch ex As Exception
                If debugactive Then logger.write("Error in MyRichtextAutoScroll " & ex.Message)
            End Try
            If Value.IndexOf(abortstring) > -1 Then RTabort = True
        End Set
    End Property

    Public Sub MeSetText(ByVal text As String)
        If RTabort Then Return
        If Me.InvokeRequired Then
            Dim d As New MeSetTextCallback(AddressOf MeSetText)
            Me.Invoke(d, New Object() {text})
        Else
            Try
                Me.Text = text
            Catch ex As Exception
                If debugactive Then logger.write("Error in MeSetText: " & ex.Message)
            End Try
        End If
    End Sub

    Public Sub MeAddTextWarning(ByVal text As String)
        If Me.InvokeRequired Then
            Dim d As New MeAddTextCallback(AddressOf MeAddText)
            Me.Invoke(d, New Object() {text})
        Else
            MeAddText(text)
        End If
    End Sub

    Public Sub MeAddText(ByVal text As String)

        If RTabort Then Return 'no more writing as form unloading
        If Me.InvokeRequired Then
            Dim d As New MeAddTextCallback(AddressOf MeAddText)
            Me.Invoke(d, New Object() {text})
        Else
            If maxlines < 0 Then maxlines = CInt(Me.Height / Me.FontHeight - 2)
            If abort Then Return

            If text.Length > 2 Then
                Me.SuspendLayout()

                SyncLock Me

                    If Me.Lines.Length > maxlines + 1 Then
                        ' The lines before the newest maxlines + 1 are cut away.
                        Me.Select(0, Me.GetFirstCharIndexFromLine(Me.Lines.Length - (maxlines + 1)))
                        Me.SelectedText = ""
                        Me.AppendText(vbNewLine & text)
                    Else
                        Try
                            If Me.Text.Length > 0 Then
                                Me.AppendText(vbNewLine & text)
                            Else
                                Me.Text = text
                            End If
                        Catch ex As Exception
                            If debugactive Then logger.write("Can't write to ServerLog, Message is " & text & ", Error is " & ex.Message)
                        End Try

                    End If
                    ' Appended text takes the colour of the text before it, which may be a red warning.
                    Me.Select(Me.TextLength - text.Length, text.Length)
                    Me.SelectionColor = Me.ForeColor

                    Try
                        control_scrolldown(Me, 999)
                    Catch ex As Exception
                        If debugactive Then logger.write("LogServer Scroll " & ex.Message & " " & ex.Source)
                    End Try


                End SyncLock
                Me.Update()
                'Redraws the updated control 
                Me.ResumeLayout()
            End If
        End If


    End Sub

    Public Sub text_modified(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        '** code will allow to to just cut & paste texts
        If Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

End Class
End Namespace
