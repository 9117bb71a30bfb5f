Imports mshtml
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.DateTime
Imports System.Threading
Imports System.Media

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

End Class
