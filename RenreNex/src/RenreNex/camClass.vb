Namespace RenreNex
    <Serializable()> Public Class camClass
        ''' <summary>
        ''' Neither the constructor nor save sets this field, so a new object holds False until a
        ''' caller assigns it.
        ''' </summary>
        Public permanent As Boolean 'save preference
        Public active As Boolean
        Public camrunning As Boolean
        Public name As String
        Public isTuner As Boolean
        Public hasVideoInputs As Boolean
        ''' <summary>
        ''' Private with no other accessor, so code outside this class cannot read or change it; it
        ''' only carries the structure's value from the constructor through to save.
        ''' </summary>
        Private selectedVideoInput As Integer
        Public inputvideosize As String
        Public outputsize As String
        Public enablehighres As Boolean
        Public videoquality As Integer
        Public camdevice As String
        Public camurl As String
        Public camuser As String
        Public campw As String
        Public previewaudio As Boolean
        Public nolimit As Boolean
        Public maxmjpeg As Integer
        Public framerates As Double
        Public webcamtext As String
        Public driverzoom As Boolean
        Public minzoom As Double
        Public maxzoom As Double
        Public showframerate As Boolean
        Public configchangedutc As Date
        ''' <summary>
        ''' Copies the stored configchangedutc as it is, so right after construction the object
        ''' reports when the settings were last saved, not when it was built.
        ''' </summary>
        Sub New(ByVal cam As frmvcx.camstruc)

            active = cam.active
            camrunning = cam.camrunning
            name = cam.name
            isTuner = cam.isTuner
            hasVideoInputs = cam.hasVideoInputs
            selectedVideoInput = cam.selectedVideoInput
            inputvideosize = cam.inputvideosize
            outputsize = cam.outputsize
            videoquality = cam.videoquality
            camdevice = cam.camdevice
            camurl = cam.camurl
            camuser = cam.camuser
            campw = cam.campw
            previewaudio = cam.previewaudio
            enablehighres = cam.enablehighres
            nolimit = cam.nolimit
            maxmjpeg = cam.maxmjpeg
            framerates = cam.framerates
            webcamtext = cam.webcamtext
            driverzoom = cam.driverzoom
            minzoom = cam.minzoom
            maxzoom = cam.maxzoom
            showframerate = cam.showframerate
            configchangedutc = cam.configchangedutc
        End Sub
        ''' <summary>
        ''' Each call returns a newly built structure filled from the current field values, so
        ''' changes to this object after the call do not show up in an earlier result.
        ''' </summary>
        Public Function save() As frmvcx.camstruc
            Dim cam As New frmvcx.camstruc
            cam.active = Me.active
            cam.camrunning = Me.camrunning
            cam.name = Me.name
            cam.isTuner = Me.isTuner
            cam.hasVideoInputs = Me.hasVideoInputs
            cam.selectedVideoInput = Me.selectedVideoInput
            cam.inputvideosize = Me.inputvideosize
            cam.outputsize = Me.outputsize
            cam.enablehighres = Me.enablehighres
            cam.videoquality = Me.videoquality
            cam.camdevice = Me.camdevice
            cam.camurl = Me.camurl
            cam.camuser = Me.camuser
            cam.campw = Me.campw
            cam.previewaudio = Me.previewaudio
            cam.nolimit = Me.nolimit
            cam.maxmjpeg = Me.maxmjpeg
            cam.framerates = Me.framerates
            cam.webcamtext = Me.webcamtext
            cam.driverzoom = Me.driverzoom
            cam.minzoom = Me.minzoom
            cam.maxzoom = Me.maxzoom
            cam.showframerate = Me.showframerate
            ' Stamps the save time instead of copying the field, so a load followed by a save
            ' moves the timestamp forward even when no setting changed.
            cam.configchangedutc = Now.ToUniversalTime
            Return cam
        End Function
    End Class
End Namespace
