#Region "Imports"

Imports System.Threading
Imports System.Security.Principal

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region
End Class
