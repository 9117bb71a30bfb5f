Option Strict Off
Option Explicit On
''' <summary>
''' Unlike frmExportMsg, this form loads no localized title or message.
''' </summary>
Public Class frmFindMsg

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
End Class
