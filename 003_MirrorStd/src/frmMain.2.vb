Option Explicit On 
Option Strict On

Imports System
Imports System.ComponentModel
Imports Microsoft.win32
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

End Class
