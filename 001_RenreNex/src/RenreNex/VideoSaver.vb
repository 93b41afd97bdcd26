Namespace RenreNex
''' <summary>
''' Records a camera's video, on the pattern of LocalSaver and ftpSaver.
''' </summary>
Public Class VideoSaver
    Public Sub New(ByVal camnr As Integer)
        Throw New NotImplementedException("VideoSaver")
    End Sub

    Public Property videosave_property() As frmvcx.videosavestruc
        Get
            Throw New NotImplementedException("VideoSaver")
        End Get
        Set(ByVal value As frmvcx.videosavestruc)
            Throw New NotImplementedException("VideoSaver")
        End Set
    End Property

    Public Sub manage_savevideo(ByVal start As Boolean)
        Throw New NotImplementedException("VideoSaver")
    End Sub

    Public Sub dovideosave(ByVal level As Integer, ByVal autolevel As Integer)
        Throw New NotImplementedException("VideoSaver")
    End Sub
End Class
End Namespace
