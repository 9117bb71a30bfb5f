''' <summary>
''' Status window that applies a localized title and description on load, then repaints and pumps
''' pending messages so it is drawn at once.
''' </summary>
Public Class frmstatus1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmstatus1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        LoadCaption()

        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub LoadCaption()
        On Error Resume Next

        If Trim(LoadLicString(310)) <> "" Then
            ' Every "%ProgramName" occurrence, matched case-insensitively, becomes the OEM program
            ' name.
            Me.Text = Replace(LoadLicString(310), "%ProgramName", g_OEMProgramName, 1, -1, CompareMethod.Text)
        End If

        If Trim(LoadLicString(579)) <> "" Then
            lbdesc.Text = LoadLicString(579)
        End If
    End Sub
End Class
