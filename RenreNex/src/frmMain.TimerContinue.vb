Imports System.Net.Mail
Imports System.net
Imports System.Web
Imports System.Threading
Imports System.Security.Cryptography
Imports AxVIDEOCAPXLib
Imports VIDEOCAPXLib
Imports System.Data.SqlClient
Imports System.Math
Imports System.Net.Dns
Imports System.Web.Mail
Imports System.Configuration.DictionarySectionHandler
Imports Microsoft.Win32
Imports System.Management
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports Kennedy.ManagedHooks
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' System.Timers.Timer, not the Windows Forms timer: its Elapsed event runs on a thread-pool
    ''' thread unless SynchronizingObject is set, so a handler that touches any control here must
    ''' marshal through Invoke. Unlike the other fields it is Public, so code outside this assembly
    ''' can reach it too.
    ''' </summary>
    Public WithEvents TimerContinue As System.Timers.Timer

End Class
