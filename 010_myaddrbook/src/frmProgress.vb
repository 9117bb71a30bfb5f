''' <summary>
''' Shows a progress window whose title and caption come from localized strings, with the current
''' user's name put into the caption.
''' </summary>
Public Class frmProgress
    Inherits System.Windows.Forms.Form

    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(302)) <> "" Then Me.Text = LoadAString(302)
        ' A blank resource string leaves the designer text in place. %username is matched
        ' case-insensitively.
        If Trim(LoadAString(500)) <> "" Then lbcaption.Text = Replace(LoadAString(500), "%username", szUserName, , , CompareMethod.Text)
        ' Language ids 0804 and 0404 get a size 9 bold caption, and all others size 8.
        Select Case szLangid
            Case "0804", "0404"
                lbcaption.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
            Case Else
                lbcaption.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
        End Select
    End Sub

End Class
