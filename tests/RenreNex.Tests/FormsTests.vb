Imports RenreNex.RenreNex.Forms

Public Class FormsTests
    Public Sub New()
        TestSetup.BehindTheChecks()
    End Sub

    <Fact>
    Public Sub SelectionAnswersReadBack()
        Using sel As New Selection()
            sel.UninstallReason = "I am upgrading to the next version"
            sel.RemoveConfigFolder = True
            sel.ConfigFolder = "/tmp/x"
            Assert.Equal("I am upgrading to the next version", sel.UninstallReason)
            Assert.True(sel.RemoveConfigFolder)
            Assert.Equal("/tmp/x", sel.ConfigFolder)
        End Using
    End Sub

    <Fact>
    Public Sub StatusTakesZeroToHundredOnly()
        Using st As New Status()
            Dim bar As ProgressBar = st.Controls.OfType(Of ProgressBar)().First()
            st.StatusValue = 40
            Assert.Equal(40, bar.Value)
            st.StatusValue = 101
            st.StatusValue = -1
            Assert.Equal(40, bar.Value)
            st.StatusValue = 100
            Assert.Equal(100, bar.Value)
        End Using
    End Sub
End Class
