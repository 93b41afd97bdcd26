Imports System.Environment

Module os

    Public Function BuildOSObj(ByVal pID As PlatformID, ByVal ver As Version) As String
        ' Parameter pID specifies the platform identifier.
        ' Parameter ver specifies the version.
        ' This is the Version of the os object, which has a Platform member and a Version
        '   member. Return a string containing the object's members.
        Dim os As New System.OperatingSystem(pID, ver)
        Dim myPlatform As System.PlatformID
        myPlatform = os.Platform
        Dim myVer As System.Version
        myVer = os.Version
        Dim verString As String
        verString = "Platform: " & CType(myPlatform, System.PlatformID).ToString & _
                     " Version: " & myVer.ToString
        Return verString

    End Function

    Public Function GetVersionString() As String
        ' Obtain information about the current version of the operating system.
        Dim infoString As String = BuildOSObj(OSVersion.Platform, OSVersion.Version)
        Return infoString

    End Function


End Module
