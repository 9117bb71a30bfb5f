' Message dialog whose title and label text are loaded from the string resources when it opens.
Option Explicit On 

Public Class frmDuplicateMsg
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub frmDuplicateMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadCaption()
    End Sub

    ''' <summary>
    ''' Blank resource strings leave the designer text in place.
    ''' </summary>
    Private Sub LoadCaption()
        If Trim(LoadAString(328)) <> "" Then Me.Text = LoadAString(328)    'FORM
        If Trim(LoadAString(604)) <> "" Then Me.Label1.Text = LoadAString(604) 'label
    End Sub

#End Region

End Class
