''' <summary>
''' The name-clash question of duplicating: the target category already holds a contact of this
''' name. intCase is 1 for Replace and 2 for Skip (also when the window is closed).
''' </summary>
Public Class frmMsg
    Inherits System.Windows.Forms.Form

    Public intCase As Integer = 2
    Friend WithEvents Label1 As New Label
    Friend WithEvents btnReplace As New Button
    Friend WithEvents btnSkip As New Button

    Public Sub New(ByVal szName As String)
        MyBase.New()
        Label1.SetBounds(12, 12, 360, 40)
        Label1.Text = "A contact named """ & szName & """ already exists in the selected category. Replace it?"
        btnReplace.SetBounds(200, 60, 80, 25)
        btnReplace.Text = "Replace"
        btnSkip.SetBounds(290, 60, 80, 25)
        btnSkip.Text = "Skip"
        Controls.AddRange(New Control() {Label1, btnReplace, btnSkip})
        ClientSize = New Size(384, 97)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Duplicate Contact"
    End Sub

    Private Sub btnReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        intCase = 1
        Close()
    End Sub

    Private Sub btnSkip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSkip.Click
        intCase = 2
        Close()
    End Sub
End Class
