Imports RenreNex.RenreNex.Forms

''' <summary>
''' Shows Selection, prints what was chosen, then shows Status stepping to 100.
''' With any argument each dialog closes itself after a second (a run without a person).
''' </summary>
Module Example
    Sub Main(ByVal args As String())
        Dim sel As New Selection()
        If args.Length > 0 Then
            Dim t As New Timer With {.Interval = 1000, .Enabled = True}
            AddHandler t.Tick, Sub() sel.Close()
        End If
        sel.ShowDialog()
        Console.WriteLine("Reason: " & sel.UninstallReason)
        Console.WriteLine("Comments: " & sel.UninstallText)
        Console.WriteLine("Remove config folder: " & sel.RemoveConfigFolder & " (" & sel.ConfigFolder & ")")

        Dim st As New Status()
        st.Show()
        For v As Integer = 0 To 100 Step 20
            st.StatusText = "Step " & v & " of 100"
            st.StatusValue = v
            Application.DoEvents()
            Threading.Thread.Sleep(If(args.Length > 0, 200, 1000))
        Next
        st.Close()
    End Sub
End Module
