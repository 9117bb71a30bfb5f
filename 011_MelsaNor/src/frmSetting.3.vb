' Settings form that, on load, sets captions, matches the enabled state of the proxy controls to
' their checkboxes, resets three temporary fields and fills in server settings. The proxy checkbox
' handler turns all proxy controls on or off. When turning them on, it passes the user and
' password fields to the proxy-authentication handler, so both handlers together decide those two
' fields.
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing step is skipped, so the rest of the setup still runs.
        On Error Resume Next

        LoadCaption()
        ' The handlers are called directly with Nothing so the controls match the checkbox states
        ' on first display; the proxy handlers never read sender or e.
        CBoxEnableProxy_CheckedChanged(Nothing, Nothing)
        CBoxAuth_CheckedChanged(Nothing, Nothing)

        ' These are reset to -1 and an empty string before the server settings are filled in.
        tmp_AddSignature = -1
        tmp_NoSigReply = -1
        tmp_Signatures = ""


        PopulateServerSetting()

    End Sub
    Private Sub CBoxEnableProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBoxEnableProxy.CheckedChanged
        On Error Resume Next

        If CBoxEnableProxy.Checked = True Then
            txtProxyAddress.Enabled = True
            txtProxyPort.Enabled = True
            cmdProxyDefault.Enabled = True

            GBoxProxyType.Enabled = True
            CBoxNeedProxyAuth.Enabled = True
            txtProxyUser.Enabled = True
            txtProxyPassword.Enabled = True

            lbProxyAddress.Enabled = True
            lbProxyPort.Enabled = True
            lbProxyUser.Enabled = True
            lbProxyPassword.Enabled = True

            ' The credential fields were just enabled unconditionally; this call disables them
            ' again unless proxy authentication is checked.
            CBoxNeedProxyAuth_CheckedChanged(Nothing, Nothing)
        Else
            txtProxyAddress.Enabled = False
            txtProxyPort.Enabled = False
            cmdProxyDefault.Enabled = False

            GBoxProxyType.Enabled = False
            ' Disabling the checkbox keeps its Checked value, so the earlier auth choice returns
            ' when the proxy is re-enabled.
            CBoxNeedProxyAuth.Enabled = False

            txtProxyUser.Enabled = False
            txtProxyPassword.Enabled = False

            lbProxyAddress.Enabled = False
            lbProxyPort.Enabled = False
            lbProxyUser.Enabled = False
            lbProxyPassword.Enabled = False

        End If

    End Sub
    Private Sub CBoxNeedProxyAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBoxNeedProxyAuth.CheckedChanged
        On Error Resume Next

        If CBoxNeedProxyAuth.Checked = True Then
            lbProxyUser.Enabled = True
            lbProxyPassword.Enabled = True

            txtProxyUser.Enabled = True
            txtProxyPassword.Enabled = True
        Else
            lbProxyUser.Enabled = False
            lbProxyPassword.Enabled = False
            txtProxyUser.Enabled = False
            txtProxyPassword.Enabled = False
        End If

    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
