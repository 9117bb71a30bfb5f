Option Strict Off
Option Explicit On

''' <summary>
''' Tells that a newer version exists: frmMain's update check fills lbdesc with the message and
''' lburl with the download address, which opens when clicked.
''' </summary>
Public Class frmcheckupdate

    Private Sub frmcheckupdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        If Trim(LoadLicString(106)) <> "" Then Me.Text = LoadLicString(106) '"Check For Updates"
        If Trim(LoadAString(143)) <> "" Then cmdOK.Text = LoadAString(143) '"OK"
    End Sub

    Private Sub lburl_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lburl.LinkClicked
        Try
            System.Diagnostics.Process.Start(Trim(lburl.Text))
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmcheckupdate")
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
