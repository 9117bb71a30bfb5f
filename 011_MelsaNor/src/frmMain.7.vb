Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports EACompression.Checksums
Imports System.Web.Mail
Imports EASendMail
Imports EAGetMail
Imports AxSHDocVw
Imports Microsoft.mshtml
Imports System.Security.Cryptography
Imports System.Net.Mail


Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

End Class
