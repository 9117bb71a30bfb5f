Imports EAGetMail
Imports System.Data.SqlClient
Imports MelsaNor.SmarLib
Imports System.Drawing


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

End Class
