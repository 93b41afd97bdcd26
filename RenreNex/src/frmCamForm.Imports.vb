#Region "Imports"

Option Strict Off
Option Explicit On 

Imports System.Web.Mail
Imports System.Timers
Imports System.Management
Imports System.Drawing.Imaging

#End Region

Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

End Class
