Namespace RenreNex
    ''' <summary>
    ''' Serializable mirror of frmvcx.motionstruc. Each field must appear in both New and save, or
    ''' it is lost on restore.
    ''' </summary>
    <Serializable()> Public Class motionClass
        ''' <summary>
        ''' permanent is the only field that New does not fill and save does not write back. Its
        ''' value therefore exists only in this object and in its serialized form, and it is lost on
        ''' a trip through frmvcx.motionstruc.
        ''' </summary>
        Public permanent As Boolean 'save preference
        Public motionbeep As Boolean
        Public motioncheck As Boolean
        Public motionnomove As Boolean
        Public MotionTrigger As Integer
        Public AutoTrigger As Boolean
        Public MotionIgnoreFirst As Integer
        Public motiondetectidleuser As Boolean
        Public motionidleuserminutes As Integer
        Public motionreplaycount As Integer
        ''' <summary>
        ''' The path is copied as it stands in both directions. Nothing here checks that the file
        ''' exists, and Nothing passes through unchanged.
        ''' </summary>
        Public musicfile As String
        Public motionreplayframerate As Integer
        Public motionemail As String
        Public emailserver As String
        Public emailuser As String
        Public emailpassword As String
        Public motionemailpicture As Boolean
        Public motionemailonmotion As Boolean
        Public motionemailonnomotion As Boolean
        ''' <summary>
        ''' motionemailhours is a Double and motionemaillastsent an Integer. Both are copied without
        ''' conversion, so their ranges and meaning are whatever the struct's users give them.
        ''' </summary>
        Public motionemailhours As Double
        Public motionemaillastsent As Integer
        ''' <summary>
        ''' The assignments here follow no declaration order, which has no effect. permanent is not
        ''' copied and stays False.
        ''' </summary>
        Sub New(ByVal obj As frmvcx.motionstruc)
            ' Every value is copied one field at a time from the struct. A field left out here
            ' stays at its default (False, 0 or Nothing) in the serialized copy, and save then
            ' hands that default back to the struct.
            Me.motionbeep = obj.motionbeep
            Me.motioncheck = obj.motioncheck
            Me.motionnomove = obj.motionnomove
            Me.MotionTrigger = obj.MotionTrigger
            Me.AutoTrigger = obj.AutoTrigger
            Me.motionreplaycount = obj.motionreplaycount
            Me.musicfile = obj.musicfile
            Me.motionreplayframerate = obj.motionreplayframerate
            Me.motionemail = obj.motionemail
            Me.emailserver = obj.emailserver
            Me.emailuser = obj.emailuser
            Me.emailpassword = obj.emailpassword
            Me.MotionIgnoreFirst = obj.MotionIgnoreFirst
            Me.motionemailpicture = obj.motionemailpicture
            Me.motionemailonmotion = obj.motionemailonmotion
            Me.motionemailonnomotion = obj.motionemailonnomotion
            Me.motionemailhours = obj.motionemailhours
            Me.motionemaillastsent = obj.motionemaillastsent
            Me.motiondetectidleuser = obj.motiondetectidleuser
            Me.motionidleuserminutes = obj.motionidleuserminutes
        End Sub
        ''' <summary>
        ''' save builds a new struct with an object initializer and does not update an existing one.
        ''' Any struct field not named in the initializer comes back with its type's default rather
        ''' than its earlier value.
        ''' </summary>
        Public Function save() As frmvcx.motionstruc
            ' Unlike the camera and general settings, this class keeps no change time and save
            ' stamps none.
            Return New frmvcx.motionstruc With {.motionbeep = motionbeep, .motioncheck = motioncheck, .motionnomove = motionnomove, .MotionTrigger = MotionTrigger, .AutoTrigger = AutoTrigger, .motionreplaycount = motionreplaycount, .musicfile = musicfile, .motionreplayframerate = motionreplayframerate, .motionemail = motionemail, .emailserver = emailserver, .emailuser = emailuser, .emailpassword = emailpassword, .MotionIgnoreFirst = MotionIgnoreFirst, .motionemailpicture = motionemailpicture, .motionemailonmotion = motionemailonmotion, .motionemailonnomotion = motionemailonnomotion, .motionemailhours = motionemailhours, .motionemaillastsent = motionemaillastsent, .motiondetectidleuser = motiondetectidleuser, .motionidleuserminutes = motionidleuserminutes}
        End Function
    End Class
End Namespace
