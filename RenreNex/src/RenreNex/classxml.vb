' Holds serializable snapshots of the settings structures kept on frmvcx (pan-tilt, video server,
' FTP upload, local save, video recording), plus a container that groups them with other config
' objects. Each snapshot class copies every struct field it carries in its constructor, and its
' save function builds a fresh struct from those fields, so data flows struct to class before
' serialization and class to struct after. The FTP and local-save snapshots own a nested
' motionClass built and converted the same way. The ptz and vserver save functions overwrite the
' change timestamp with the current UTC time instead of returning the stored one.
Namespace RenreNex
''' configuration related classes For serialization
<Serializable()>
Public Class ptzClass
    ''' <summary>
    ''' permanent is declared here but neither the constructor nor save touches it, so after
    ''' construction it is False and its value never reaches the struct.
    ''' </summary>
    Public permanent, active, ptzrunning As Boolean
    Public devicename, tpdevice As String
    Public invertleftright, invertupdown As Boolean
    Public webcamposx, webcamposy As Integer
    Public webcamposz As Double
    Public webcampossave, webcamposrestore As Boolean
    Public stepdelay As Integer
    Public AlternativeHoming As Boolean
    Public FollowMotion As Boolean
    Public configchangedutc As Date
    ''' <summary>
    ''' Copies field by field from the struct; a field added to ptzstruc stays out of the snapshot
    ''' until a line is added both here and in save.
    ''' </summary>
    Public Sub New(ByVal ptz As frmvcx.ptzstruc)
        active = ptz.active
        ptzrunning = ptz.ptzrunning
        devicename = ptz.devicename
        tpdevice = ptz.tpdevice
        invertleftright = ptz.invertleftright
        invertupdown = ptz.invertupdown
        webcamposx = ptz.webcamposx
        webcamposy = ptz.webcamposy
        webcamposz = ptz.webcamposz
        webcampossave = ptz.webcampossave
        webcamposrestore = ptz.webcamposrestore
        stepdelay = ptz.stepdelay
        AlternativeHoming = ptz.AlternativeHoming
        ' Visual Basic names are case-insensitive, so followMotion and FollowMotion refer to the
        ' same struct member.
        FollowMotion = ptz.followMotion
        ' The incoming timestamp is kept unchanged here; only save replaces it.
        configchangedutc = ptz.configchangedutc
    End Sub
    ''' <summary>
    ''' Builds a new struct from the fields and returns it by assigning to the function name,
    ''' leaving this object unchanged.
    ''' </summary>
    Public Function save() As frmvcx.ptzstruc
        Dim ptz As New frmvcx.ptzstruc
        ptz.active = active
        ptz.ptzrunning = ptzrunning
        ptz.devicename = devicename
        ptz.tpdevice = tpdevice
        ptz.invertleftright = invertleftright
        ptz.invertupdown = invertupdown
        ptz.webcamposx = webcamposx
        ptz.webcamposy = webcamposy
        ptz.webcamposz = webcamposz
        ptz.webcampossave = webcampossave
        ptz.webcamposrestore = webcamposrestore
        ptz.stepdelay = stepdelay
        ptz.AlternativeHoming = AlternativeHoming
        ptz.followMotion = FollowMotion
        ' Stamps the current UTC time rather than the stored configchangedutc, so loading and then
        ' calling save twice gives two different timestamps even with no settings changed.
        ptz.configchangedutc = Now.ToUniversalTime
        save = ptz
    End Function
End Class

''' <summary>
''' Snapshot of the video server settings; permanent again has no counterpart in either copy
''' direction.
''' </summary>
<Serializable()> _
Public Class vserverClass
    Public permanent, active As Boolean
    Public vport As String
    Public vserverrunning As Boolean
    Public vsondemand, vsbroadcast As Boolean
    Public vsbroadcasturl As String
    ''' <summary>
    ''' The password is copied as plain text in both directions, so it is serialized exactly as held
    ''' in the struct.
    ''' </summary>
    Public vsusername, vspassword As String
    Public currentvsprofile As Integer
    Public vwmtversion As Integer
    Public vclients As String
    Public audiofeedback As Boolean
    Public vprofile As String
    Public vaudiodevice, vaudiochannel As Integer
    Public videocheckconditions As Boolean
    Public configchangedutc As Date
    Public author As String
    Public Sub New(ByVal vserver As frmvcx.vserverstruc)
        active = vserver.active
        vport = vserver.vport
        vserverrunning = vserver.vserverrunning
        vsondemand = vserver.vsondemand
        vsbroadcast = vserver.vsbroadcast
        vsbroadcasturl = vserver.vsbroadcasturl
        vsusername = vserver.vsusername
        vspassword = vserver.vspassword
        currentvsprofile = vserver.currentvsprofile
        vwmtversion = vserver.vwmtversion
        vclients = vserver.vclients
        audiofeedback = vserver.audiofeedback
        vprofile = vserver.vprofile
        vaudiodevice = vserver.vaudiodevice
        vaudiochannel = vserver.vaudiochannel
        videocheckconditions = vserver.videocheckconditions
        configchangedutc = vserver.configchangedutc
        ' author and the other fields travel unchanged both ways; only configchangedutc is altered
        ' by save.
        author = vserver.author
    End Sub
    Public Function save() As frmvcx.vserverstruc
        Dim vserver As New frmvcx.vserverstruc
        vserver.active = active
        vserver.vport = vport
        vserver.vserverrunning = vserverrunning
        vserver.vsondemand = vsondemand
        vserver.vsbroadcast = vsbroadcast
        vserver.vsbroadcasturl = vsbroadcasturl
        vserver.vsusername = vsusername
        vserver.vspassword = vspassword
        vserver.currentvsprofile = currentvsprofile
        vserver.vwmtversion = vwmtversion
        vserver.vclients = vclients
        vserver.audiofeedback = audiofeedback
        vserver.vprofile = vprofile
        vserver.vaudiodevice = vaudiodevice
        vserver.vaudiochannel = vaudiochannel
        vserver.videocheckconditions = videocheckconditions
        ' As in ptzClass, save writes the current UTC time, discarding the value that the
        ' constructor loaded.
        vserver.configchangedutc = Now.ToUniversalTime
        vserver.author = author
        save = vserver
    End Function
 End Class

<Serializable()> _
Public Class ftpClass
    Public permanent, active As Boolean
    Public saveinterval As Integer
    Public FTPTimeFile As Boolean
    Public ftphost As String
    Public ftpport As Integer
    Public ftpdir, ftpfile, ftpuser, ftppassword As String
    Public saveonwebaccess As Boolean
    Public SaveCaption As Boolean
    ''' <summary>
    ''' The motion settings are nested as their own snapshot object instead of being flattened into
    ''' this class.
    ''' </summary>
    Public motion As motionClass
    Public Sub New(ByVal ftp As frmvcx.ftpstruc)
        active = ftp.active
        saveinterval = ftp.saveinterval
        FTPTimeFile = ftp.FTPTimeFile
        ftphost = ftp.ftphost
        ftpport = ftp.ftpport
        ftpdir = ftp.ftpdir
        ftpfile = ftp.ftpfile
        ftpuser = ftp.ftpuser
        ftppassword = ftp.ftppassword
        saveonwebaccess = ftp.saveonwebaccess
        SaveCaption = ftp.SaveCaption
        ' The nested struct is wrapped in a new motionClass, so each ftpClass owns a separate
        ' motion object.
        motion = New motionClass(ftp.motion)
    End Sub
    Public Function save() As frmvcx.ftpstruc
        Dim ftp As New frmvcx.ftpstruc
        ftp.active = active
        ftp.saveinterval = saveinterval
        ftp.FTPTimeFile = FTPTimeFile
        ftp.ftphost = ftphost
        ftp.ftpport = ftpport
        ftp.ftpdir = ftpdir
        ftp.ftpfile = ftpfile
        ftp.ftpuser = ftpuser
        ftp.ftppassword = ftppassword
        ftp.saveonwebaccess = saveonwebaccess
        ftp.SaveCaption = SaveCaption
        ' Calls motion.save to turn the nested snapshot back into its struct; motion must have
        ' been set, because a Nothing here throws a NullReferenceException.
        ftp.motion = motion.save
        save = ftp
    End Function
End Class

<Serializable()> _
Public Class localsaveClass
    Public permanent, active As Boolean
    Public saveinterval As Integer
    Public localsavefile As String
    Public saveonwebaccess As Boolean
    Public LocalSaveDir As String
    Public LocalSaveTimeFile As Boolean
    Public SaveCaption As Boolean
    Public motion As motionClass
    Public Sub New(ByVal localsave As frmvcx.localsavestruc)
        active = localsave.active
        saveinterval = localsave.saveinterval
        localsavefile = localsave.localsavefile
        saveonwebaccess = localsave.saveonwebaccess
        LocalSaveDir = localsave.LocalSaveDir
        LocalSaveTimeFile = localsave.LocalSaveTimeFile
        SaveCaption = localsave.SaveCaption
        ' Built in the same way as in ftpClass, giving each local-save snapshot its own motion
        ' object.
        motion = New motionClass(localsave.motion)
    End Sub
    Public Function save() As frmvcx.localsavestruc
        Dim localsave As New frmvcx.localsavestruc
        localsave.active = active
        localsave.saveinterval = saveinterval
        localsave.localsavefile = localsavefile
        localsave.saveonwebaccess = saveonwebaccess
        localsave.LocalSaveDir = LocalSaveDir
        localsave.LocalSaveTimeFile = LocalSaveTimeFile
        localsave.SaveCaption = SaveCaption
        ' Needs motion to be non-Nothing, as in ftpClass.save.
        localsave.motion = motion.save
        save = localsave
    End Function
End Class

<Serializable()> _
Public Class videosaveClass
    ''' <summary>
    ''' permanent is not copied in either direction, while svactive and lastsvactive are carried
    ''' across unchanged.
    ''' </summary>
    Public permanent, active, svactive, lastsvactive As Boolean
    Public svcaptured As Integer
    Public svkeeprecordinguntil As Integer
    Public svdirectory As String
    Public svfilename As String ' unused beside the filenametimebased, but need for compatibility
    Public svfilenametimebased As Boolean
    Public svtimelimit As Integer
    Public svtimelimitactive As Boolean
    Public svsizelimit As Integer
    Public svsizelimitactive As Boolean
    Public svrecordtype As String
    Public svmotiontrigger As Integer
    Public svautotrigger As Boolean
    Public svframerate As Integer
    Public svfiletype As String
    Public svaudiocodec, svvideocodec As String
    Public svrecordaudio As Boolean
    Public svcodecquality As Integer
    Public svkeeprecording As Integer
    Public svstorecaption As Boolean
    ''' <summary>
    ''' svfilename is left out of both copies, so it stays Nothing here and is never written back to
    ''' the struct.
    ''' </summary>
    Public Sub New(ByVal videosave As frmvcx.videosavestruc)
        active = videosave.active
        svactive = videosave.svactive
        lastsvactive = videosave.lastsvactive
        svcaptured = videosave.svcaptured
        svkeeprecordinguntil = videosave.svkeeprecordinguntil
        svdirectory = videosave.svdirectory
        svfilenametimebased = videosave.svfilenametimebased
        svtimelimitactive = videosave.svtimelimitactive
        svsizelimitactive = videosave.svsizelimitactive
        svtimelimit = videosave.svtimelimit
        svsizelimit = videosave.svsizelimit
        svrecordtype = videosave.svrecordtype
        svmotiontrigger = videosave.svmotiontrigger
        svautotrigger = videosave.svautotrigger
        svframerate = videosave.svframerate
        svfiletype = videosave.svfiletype
        svaudiocodec = videosave.svaudiocodec
        svvideocodec = videosave.svvideocodec
        svrecordaudio = videosave.svrecordaudio
        svcodecquality = videosave.svcodecquality
        svkeeprecording = videosave.svkeeprecording
        svstorecaption = videosave.svstorecaption
    End Sub
    ''' <summary>
    ''' Unlike the ptz and vserver snapshots, this save stamps no time and returns the fields
    ''' exactly as stored.
    ''' </summary>
    Public Function save() As frmvcx.videosavestruc
        Dim videosave As New frmvcx.videosavestruc
        videosave.active = active
        videosave.svactive = svactive
        videosave.lastsvactive = lastsvactive
        videosave.svcaptured = svcaptured
        videosave.svkeeprecordinguntil = svkeeprecordinguntil
        videosave.svdirectory = svdirectory
        videosave.svfilenametimebased = svfilenametimebased
        videosave.svtimelimitactive = svtimelimitactive
        videosave.svsizelimitactive = svsizelimitactive
        videosave.svtimelimit = svtimelimit
        videosave.svsizelimit = svsizelimit
        videosave.svrecordtype = svrecordtype
        videosave.svmotiontrigger = svmotiontrigger
        videosave.svautotrigger = svautotrigger
        videosave.svframerate = svframerate
        videosave.svfiletype = svfiletype
        videosave.svaudiocodec = svaudiocodec
        videosave.svvideocodec = svvideocodec
        videosave.svrecordaudio = svrecordaudio
        videosave.svcodecquality = svcodecquality
        videosave.svkeeprecording = svkeeprecording
        videosave.svstorecaption = svstorecaption
        save = videosave
    End Function
End Class

''' <summary>
''' Groups one snapshot of each settings area with the config, camera and caption objects so they
''' can be serialized as a single graph.
''' </summary>
<Serializable()> _
Public Class appdata

    Public config As configClass
    Public cam As camClass
    Public caption As captionClass
    Public vserver As vserverClass
    Public ptz As ptzClass
    Public localsave As localsaveClass
    Public ftp As ftpClass
    Public videosave As videosaveClass

    ''' <summary>
    ''' The empty constructor leaves every member Nothing; each one must be assigned before the
    ''' members are used or saved back.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
End Namespace
