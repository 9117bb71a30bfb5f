#Region "Imports"
Imports System
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Graphics
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Net.Sockets
Imports System.Security.Principal
Imports MelsaNor.My
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


End Class
