''' <summary>
''' A progress form that sets its title and caption label from localized text when it loads. Because
''' of On Error Resume Next, a failed lookup leaves the designer defaults in place.
''' </summary>
Public Class frmProgress

    Private Sub frmProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub
#Region "  Multi_Language "
    Private Sub LoadCaption()
        On Error Resume Next

        If Trim(g_OEMProgramName) <> "" Then
            Me.Text = "MelsaNor " & g_OEMProgramName
        End If
        Dim tmpString As String
        If Trim(LoadAString(583)) <> "" Then
            ' Replaces every placeholder from position 1, ignoring case; for example "Hi
            ' %USERNAME" with szUserName "ann" becomes "Hi ann".
            tmpString = Replace(LoadAString(583), "%username", szUserName, 1, , CompareMethod.Text)
            tmpString = Replace(tmpString, "%ProgramName", g_OEMProgramName, 1, , CompareMethod.Text)
            lbcaption.Text = tmpString
        End If

        Select Case szLangid
            Case "0804", "0404"
                ' The font is bold and one size above the button size used for the same language
                ' in frmProcessRun.
                lbcaption.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9 + 1, FontStyle.Bold)
            Case Else
                lbcaption.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8 + 1, FontStyle.Bold)
        End Select
    End Sub
#End Region
End Class
