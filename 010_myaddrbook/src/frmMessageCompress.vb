' Sets the window caption and label text from string resources when they are not blank, and makes
' the label bold using the _9 size for language ids "0804" and "0404" and the _8 size for all
' others.
Imports System.Drawing.Drawing2D
Public Class frmMessageCompress

	Private Sub frmMessageCompress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		'load Form Caption
		If Trim(LoadAString(106)) <> "" Then Me.Text = LoadAString(106)

		If Trim(LoadAString(564)) <> "" Then Me.Label1.Text = LoadAString(564)

		Select Case szLangid
			Case "0804", "0404"

				Me.Label1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)

			Case Else

				Me.Label1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)

		End Select

	End Sub
End Class
