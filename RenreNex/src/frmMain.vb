Imports VIDEOCAPXLib
Imports System
Imports system.Threading
Imports System.Net.Sockets
Imports Kennedy.ManagedHooks
Imports Microsoft.win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "


#End Region
#Region "entry event"
    'thread entry
    Public Event MoveSphere As MoveSphereEventHandler
    ''' <summary>
    ''' ThreadEntry is Shared, so it belongs to the class and not to one form. Handlers attach
    ''' through the class name, and the static event keeps every subscriber reachable until
    ''' RemoveHandler is called.
    ''' </summary>
    Public Shared Event ThreadEntry As ThreadEntryEventHandler
    ''' <summary>
    ''' StopApplication is Shared as well, so every subscriber hears it no matter which form raises
    ''' it, and a subscriber stays alive until it is removed.
    ''' </summary>
    Public Shared Event StopApplication As StopApplicationEventHandler
    Public Event UploadOneFrame As UploadOneFrameEventHandler

#End Region
#Region "socketserver/client"
    Dim ws As RenreNex.AsynchronousSocketListener
#End Region

    Dim player As RenreNex.playwav
    ''' <summary>
    ''' A Thread object can be started only once. Running the player again needs a new Thread
    ''' instance.
    ''' </summary>
    Dim WavePlayer As System.Threading.Thread

    Private groupboxRenreNex_modified As Boolean
    Private bi As license
    Private ca As Boolean
    Private cb As Boolean

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' With WithEvents, assigning a new control moves the Handles clauses to that control, and
    ''' assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents PictureBoxGrabbed As MyPictureBox
    ''' <summary>
    ''' ListedUpdate is Shared like ThreadEntry, so a single handler list serves all frmMain
    ''' instances.
    ''' </summary>
    Public Shared Event ListedUpdate As ListedUpdateEventHandler
    Public Event LogEntry As LogEntryEventHandler

    ''' <summary>
    ''' This is a Shared field that starts at 0 once per application domain, not once per form, so
    ''' every frmMain instance reads and writes the same counter.
    ''' </summary>
    Private Shared nextlistedupdate As Integer = 0
End Class
