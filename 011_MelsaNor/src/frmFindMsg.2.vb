Option Strict Off
Option Explicit On

Partial Public Class frmFindMsg
	Inherits System.Windows.Forms.Form

End Class
