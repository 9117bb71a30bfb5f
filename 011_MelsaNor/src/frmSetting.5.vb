' Commits staged signature and SMTP-logon files for a mail account from the settings form, and
' discards leftover staged files when the form closes. Staged copies carry a "Tp" or "TP" suffix;
' when AccntFlag is "Add" they sit directly in the user folder, otherwise inside the account's own
' folder. UpdateSig and UpdateLogonSMTP delete each live file and move its staged copy into its
' place. The Closed handler deletes every staged file still present, so any commit through the
' update methods has to happen before the form closes. The port buttons only fill in standard
' default values.
Option Strict Off
Option Explicit On
Imports System.IO
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits the three signature files (AddSig, NoSigReply, Sig) and the optional SigFont for the
    ''' account named by AccntName_In. The three signature files are all-or-nothing: if any staged
    ''' copy is missing, nothing is changed. Errors are shown in a message box and never reach the
    ''' caller.
    ''' </summary>
    Private Sub UpdateSig(ByVal AccntName_In As String)
        Try
            Dim SigFont As String
            ' Without an existing account folder there is nowhere to move files, so the method
            ' returns quietly; any staged files are left for the Closed handler to delete.
            If ModGeneral.FolderExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In) = False Then
                Exit Sub
            End If

            ' In add mode the staged files live in the user folder root rather than under the
            ' account name.
            If AccntFlag = "Add" Then
                ' VB's Or does not short-circuit, so all three existence checks run; a missing
                ' staged file leaves the account's current signature untouched.
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\AddSigTp" & g_DataFileExtension) = False Or _
                   ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\NoSigReplyTp" & g_DataFileExtension) = False Or _
                   ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\SigTp" & g_DataFileExtension) = False Then
                    Exit Sub
                End If
                ' File.Move throws if the destination already exists, so each live file is deleted
                ' first to let the staged copy take its name.
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\AddSig" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\AddSig" & g_DataFileExtension)
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\NoSigReply" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\NoSigReply" & g_DataFileExtension)
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\Sig" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\Sig" & g_DataFileExtension)
                End If

                ' The moves run one after another; if one throws, the Catch skips the rest, and
                ' moves already made stay in place.
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\AddSigTp" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\AddSig" & g_DataFileExtension)
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\NoSigReplyTp" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\NoSigReply" & g_DataFileExtension)
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\SigTp" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\Sig" & g_DataFileExtension)
                ' The live SigFont is deleted even when no staged font exists, so a commit without
                ' SigFontTp leaves the account with no font setting at all.
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension)
                End If
                ' The font file is optional, unlike the three signature files, so its absence does
                ' not stop the commit.
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\SigFontTp" & g_DataFileExtension) = True Then
                    File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\SigFontTp" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension)
                End If
            Else
                ' Edit mode: staged files sit inside the account folder, next to the live files
                ' they replace.
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\AddSigTp" & g_DataFileExtension) = False Or _
                   ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\NoSigReplyTp" & g_DataFileExtension) = False Or _
                   ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigTp" & g_DataFileExtension) = False Then
                    Exit Sub
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\AddSig" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\AddSig" & g_DataFileExtension)
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\NoSigReply" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\NoSigReply" & g_DataFileExtension)
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\Sig" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\Sig" & g_DataFileExtension)
                End If
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\AddSigTp" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\AddSig" & g_DataFileExtension)
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\NoSigReplyTp" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\NoSigReply" & g_DataFileExtension)
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigTp" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\Sig" & g_DataFileExtension)
                ' As in add mode, the old font file is removed whether or not a new one was
                ' staged.
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension)
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFontTp" & g_DataFileExtension) = True Then
                    File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFontTp" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension)
                End If
            End If
            ' After either branch, a font file whose first line is blank is treated as no setting.
            ' For example, an empty file gives Nothing from ReadLine, Trim turns that into "", and
            ' the file is deleted.
            If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension) = True Then
                Dim objRead_Font As New StreamReader(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension)
                SigFont = objRead_Font.ReadLine
                ' The reader is closed before the delete below, because an open stream would keep
                ' the file in use.
                objRead_Font.Close()
                If Trim(SigFont) = "" Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\SigFont" & g_DataFileExtension)
                End If
            End If
        Catch ex As Exception
            ' Style 16 is the critical icon; the caption names the form and method so the source
            ' of the message can be identified.
            MsgBox(ex.Message.ToString, 16, "frmSetting-UpdateSig")
        End Try
    End Sub

    ''' <summary>
    ''' Commits the staged SMTP logon files for the account, following the same delete-then-move
    ''' pattern as UpdateSig. logonsmtp uses a fixed .stp extension, while logonother uses
    ''' g_DataFileExtension. Both staged files must exist, or nothing changes.
    ''' </summary>
    Private Sub UpdateLogonSMTP(ByVal AccntName_In As String)
        Try
            ' The account folder must already exist; otherwise the method returns without touching
            ' any file.
            If ModGeneral.FolderExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In) = False Then
                Exit Sub
            End If
            ' In add mode both staged files are looked up in the user folder root.
            If AccntFlag = "Add" Then
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonsmtpTP.stp") = False Or _
                    ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonotherTP" & g_DataFileExtension) = False Then
                    Exit Sub
                End If
                ' Existing live files are removed first, since File.Move will not overwrite a
                ' destination.
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonsmtp.stp") = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonsmtp.stp")
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonother" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonother" & g_DataFileExtension)
                End If
                ' Both moves rename across folders, from the root into the account folder, so
                ' afterwards no staged copy remains in the root.
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonsmtpTP.stp", Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonsmtp.stp")
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonotherTP" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonother" & g_DataFileExtension)
            Else
                ' Edit mode: both staged files must be inside the account folder.
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonsmtpTP.stp") = False Or _
                    ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonotherTP" & g_DataFileExtension) = False Then
                    Exit Sub
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonsmtp.stp") = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonsmtp.stp")
                End If
                If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonother" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonother" & g_DataFileExtension)
                End If
                ' Moves within the same folder simply rename the TP copies to the live names.
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonsmtpTP.stp", Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonsmtp.stp")
                File.Move(Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonotherTP" & g_DataFileExtension, Application.StartupPath & "\" & ModMail.UserFolder & "\" & AccntName_In & "\" & "logonother" & g_DataFileExtension)
            End If
        Catch ex As Exception
            ' Shows the failure as a critical message box and keeps the exception from leaving
            ' this method.
            MsgBox(ex.Message.ToString, 16, "frmSetting-UpdateLogonSMTP")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the signature editor modally. When editing, it passes the account name from the text
    ''' box; when adding, AccntName_Sig is left unset.
    ''' </summary>
    Private Sub cmdSignature_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSignature.Click
        ' With On Error Resume Next, a failure in any statement below is skipped silently and the
        ' next statement still runs.
        On Error Resume Next
        Dim SetForm As New frmSignature
        If AccntFlag <> "Add" Then
            SetForm.AccntName_Sig = txtAccntName.Text
        End If
        SetForm.ShowDialog()
        ' The dialog is disposed explicitly, because a form shown with ShowDialog is not disposed
        ' when it closes.
        SetForm.Dispose()

    End Sub

    ''' <summary>
    ''' Deletes every staged file that was not committed, so abandoned edits do not linger into the
    ''' next session. Root-level staged files are always removed. In edit mode the account folder is
    ''' also cleaned, using the name in txtAccntName.Text at the time the form closes.
    ''' </summary>
    Private Sub frmSetting_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        ' On Error Resume Next keeps one failed delete from stopping the remaining ones.
        On Error Resume Next

        ' Root-level staged signature files, which are the ones used in add mode.
        If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "AddSigTp" & g_DataFileExtension) = True Then
            File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "AddSigTp" & g_DataFileExtension)
        End If
        If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "NoSigReplyTp" & g_DataFileExtension) = True Then
            File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "NoSigReplyTp" & g_DataFileExtension)
        End If
        If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "SigTp" & g_DataFileExtension) = True Then
            File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "SigTp" & g_DataFileExtension)
        End If
        If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "SigFontTp" & g_DataFileExtension) = True Then
            File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "SigFontTp" & g_DataFileExtension)
        End If

        ' Only edit mode stages files inside an account folder, so only then is that folder
        ' checked.
        If AccntFlag <> "Add" Then
            If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "AddSigTp" & g_DataFileExtension) = True Then
                File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "AddSigTp" & g_DataFileExtension)
            End If
            If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "NoSigReplyTp" & g_DataFileExtension) = True Then
                File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "NoSigReplyTp" & g_DataFileExtension)
            End If
            If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "SigTp" & g_DataFileExtension) = True Then
                File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "SigTp" & g_DataFileExtension)
            End If
            If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "SigFontTp" & g_DataFileExtension) = True Then
                File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "SigFontTp" & g_DataFileExtension)
            End If
        End If

        If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonsmtpTP.stp") = True Then
            File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonsmtpTP.stp")
        End If
        ' The .ini variant of the staged logon file is removed here as well as the .stp one.
        If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonsmtpTP.ini") = True Then
            File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonsmtpTP.ini")
        End If
        If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonotherTP" & g_DataFileExtension) = True Then
            File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & "logonotherTP" & g_DataFileExtension)
        End If

        ' Account-folder staged logon files, again only in edit mode.
        If AccntFlag <> "Add" Then
            If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "logonsmtpTP.stp") = True Then
                File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "logonsmtpTP.stp")
            End If
            If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "logonsmtpTP.ini") = True Then
                File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "logonsmtpTP.ini")
            End If
            If ModGeneral.FileExists(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "logonotherTP" & g_DataFileExtension) = True Then
                File.Delete(Application.StartupPath & "\" & ModMail.UserFolder & "\" & txtAccntName.Text & "\" & "logonotherTP" & g_DataFileExtension)
            End If
        End If
    End Sub

    Private Sub cmdPopDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPopDefault.Click
        ' 110 is the standard POP3 port; this only sets the text, and no validation happens here.
        txtPOP3Port.Text = "110"
    End Sub

    Private Sub cmdSMTPDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSMTPDefault.Click
        ' 25 is the standard SMTP port; like the POP3 button, it only fills in the text box.
        txtSMTPPort.Text = "25"
    End Sub

End Class
