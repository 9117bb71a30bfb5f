''' <summary>
''' Notice window shown while contacts are being deleted.
''' </summary>
Public Class frmDeleteMsg

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	''' <summary>
	''' Designer text is replaced only when the resource string is not blank.
	''' </summary>
	Private Sub LoadCaption()
		If Trim(LoadAString(327)) <> "" Then
			Me.Text = LoadAString(327)
		End If

		If Trim(LoadAString(602)) <> "" Then
			Me.Label1.Text = LoadAString(602)
		End If
	End Sub

	Private Sub frmDeleteMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		LoadCaption()
	End Sub

End Class
