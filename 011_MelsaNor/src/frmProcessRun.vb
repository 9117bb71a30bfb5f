''' <summary>
''' A dialog whose OK button hides it instead of closing it, so the same instance can be shown
''' again. On load, its title and button text come from the OEM program name and from string 143,
''' and the button font depends on szLangid.
''' </summary>
Public Class frmProcessRun

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.Hide()
    End Sub

    Private Sub frmProcessRun_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub
#Region "  Multi_Language "
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(g_OEMProgramName) <> "" Then
            Me.Text = g_OEMProgramName
        End If

        ' An empty lookup keeps the designer's button text.
        If Trim(LoadAString(143)) <> "" Then
            cmdOk.Text = LoadAString(143)
        End If
        Select Case szLangid
            ' Ids "0804" and "0404" get DEFAULT_FONTSIZE_9, and every other id gets
            ' DEFAULT_FONTSIZE_8.
            Case "0804", "0404"
                cmdOk.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                cmdOk.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select

    End Sub
#End Region

End Class
