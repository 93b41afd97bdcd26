' Loads key=value translation pairs from a text file into a dictionary, looks strings up in it,
' and can write the dictionary back. Open sets the file name that Save later writes to. With
' acceptnew set, Translate adds each unseen key mapped to itself, so a following Save records it.
Imports System.IO
Imports RenreNex.RenreNex

Public Class clsTranslator
    Private strings As Dictionary(Of String, String)
    Private canTranslate As Boolean
    Private filename As String
    Private acceptnew As Boolean = False

    Public Sub New(ByVal acceptnewin As Boolean)
        strings = New Dictionary(Of String, String)
        canTranslate = True
        filename = ""
        acceptnew = acceptnewin
    End Sub

    Public Function Open(ByVal fn As String) As String
        Open = ""
        Dim fs As FileStream = Nothing
        Dim br As BinaryReader
        Dim aline As String
        Dim parts(1) As String
        Dim bytes() As Byte
        Dim b As Byte
        Dim onebyteonechar As String
        filename = fn

        If File.Exists(filename) Then
            Try
                fs = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read)
                br = New BinaryReader(fs)
                onebyteonechar = ""
                ' Each byte becomes the character with the same code, e.g. byte 228 becomes
                ' U+00E4, so multi-byte UTF-8 sequences turn into several characters.
                bytes = br.ReadBytes(fs.Length)
                For Each b In bytes
                    Try
                        onebyteonechar = onebyteonechar & (System.Convert.ToChar(b))
                    Catch ex As Exception
                        If debugactive Then logger.write(filename & ": failed to convert " & b.ToString & " Error: " & ex.Message)
                    End Try
                Next

                For Each aline In Split(onebyteonechar, vbCrLf)
                    Try
                        ' Only the text between the first and second '=' becomes the value. A line
                        ' with no '=', such as an empty trailing line, throws on parts(1), and a
                        ' duplicate key throws in Add; either is logged and skipped, and the first
                        ' occurrence wins.
                        parts = aline.Split("="c)
                        strings.Add(parts(0), parts(1))
                    Catch ex As Exception
                        If debugactive Then logger.write(filename & ": failed to add " & aline & " to dictionary, Error: " & ex.Message)
                    End Try
                Next aline
                fs.Close()
            Catch ex As Exception
                If fs IsNot Nothing Then fs.Close()
                canTranslate = False
                ' Returns the exception text on a read failure; success and a missing file both
                ' return an empty string.
                Return ex.Message
            End Try
        Else
            If debugactive Then logger.write("Translator: " & filename & " not found")
            canTranslate = False
        End If
    End Function

    Public Function Save() As String
        Save = ""
        Try
            Using sw As New StreamWriter(filename)
                Dim schluessel As String
                For Each schluessel In strings.Keys
                    sw.WriteLine(schluessel & "=" & strings.Item(schluessel))
                Next
                sw.Close()
            End Using
            Save = "Successfully stored language strings in " & filename
        Catch ex As Exception
            Save = "Error " & ex.Message
        End Try
    End Function

    Public Function Translate(ByVal english As String) As String
        Dim translation As String = ""
        ' Unknown keys return an empty string unless acceptnew is set.
        If strings.TryGetValue(english, translation) = False Then
            If acceptnew Then
                translation = english
                strings.Add(english, english)
                canTranslate = False
            Else
                translation = ""
            End If
        End If
        Return translation
    End Function

    Public Sub TranslateAll(ByRef Data As String)
        Dim result As String = ""
        Dim translation As String = ""
        Dim i As Integer
        ' Only one-character keys can match, since each character is looked up alone; e.g. with
        ' "ä" mapped to "ae", "bär" becomes "baer".
        For i = 0 To Data.Length - 1
            If strings.TryGetValue(Data.Substring(i, 1), translation) = True Then
                result = result & translation
            Else
                result = result & Data.Substring(i, 1)
            End If
        Next
        Data = result
    End Sub


End Class
