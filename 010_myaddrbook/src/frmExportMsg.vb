' Fills the form title and Label1 from LoadAString text when the form loads, and keeps the
' designer defaults when a string is blank.
Option Strict Off
Option Explicit On
Public Class frmExportMsg

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

	Private Sub frmExportMsg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub

	Private Sub LoadCaption()
		If Trim(LoadAString(331)) <> "" Then
			Me.Text = LoadAString(331)
		End If
		If Trim(LoadAString(605)) <> "" Then
			' The %username match ignores case, so %UserName is replaced too.
			Label1.Text = Replace(LoadAString(605), "%username", szUserName, Compare:=CompareMethod.Text)
		End If
	End Sub
End Class
