Namespace RenreNex
''' <summary>
''' State shared by the forms: the program folder, the splash screen while it shows, and the
''' server messages pane of the main window.
''' </summary>
Module FormGlobals
    Public startpath As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
    Public MySplashScreen As frmSplashScreen
    Public ServerLog As MyRichtextAutoScroll
End Module
End Namespace
