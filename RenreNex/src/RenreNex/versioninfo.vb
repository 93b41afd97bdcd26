' Constants for the program's version, release label, name, an empty id prefix, the beta and help
' flags, and two end dates.
Namespace RenreNex
Module versioninfo
    Public Const version As String = "2.1.0"
    Public Const releasedate As String = "Release: 2007-02-27"
    Public Const ProgramName As String = "RenreNex "
    Public Const idprefix As String = ""
    Public Const beta As Boolean = False

    Public Const produce_admin_help As Boolean = False

    Public Const enddate As Date = #2/27/2008#
    Public Const hardenddate As Date = #2/27/2009#
End Module
End Namespace
