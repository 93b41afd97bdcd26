Imports System
Imports System.Drawing
Imports System.Web.Mail
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.ComponentModel.Design.ObjectSelectorEditor
Imports System.Web

Partial Public Class frmCamForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
