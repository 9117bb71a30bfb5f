''' <summary>
''' Shows a status form whose caption and description label come from string entries 310 and 579 of
''' LoadLicString, with errors ignored. It repaints and pumps pending messages on load so the text
''' appears immediately.
''' </summary>
Public Class frmstatus1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    Private Sub frmstatus1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Call LoadCaption()
        Me.Refresh()

        Application.DoEvents()
    End Sub

    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadLicString(310)) <> "" Then
            Me.Text = LoadLicString(310)
        End If

        If Trim(LoadLicString(310)) <> "" Then
            lbdesc.Text = LoadLicString(579)

        End If
    End Sub
End Class
