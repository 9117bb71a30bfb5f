' Lets the user choose whether outgoing mail logs on with the incoming account or with its own
' name and password, and stores that choice in files under UserFolder. Load picks the "TP" file
' set, falls back to the older names when the TP .stp or TP choice file is missing, reads the
' choice flag, and decrypts the .stp into a plain INI just long enough to fill the text boxes. OK
' validates the input and always writes the TP names, so Load finds them from then on.
' RadioButton2_CheckedChanged keeps the text boxes enabled only for the separate logon.
Option Strict Off
Option Explicit On
Public Class frmLogonSmtp
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Account subfolder under UserFolder; a blank or all-space value puts the files directly in
	''' UserFolder. Load reads it, so it must be set before the form loads.
	''' </summary>
	Public AccntName_logon As String = ""
	Private Sub frmLogonSmtp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Try
			Dim FileSmtpAuth_read As System.IO.StreamReader
			Dim NewFilenameTP1 As String
			Dim NewFilenameTP2 As String
			Dim NewFilenameTP3 As String
			Dim strTEMP As String
            Dim oEncDec As clsEncDecString
			
			Call LoadCaption()

			' Trimmed, so an AccntName_logon of " bob " gives
			' StartupPath\UserFolder\bob\logonsmtpTP.stp.
			If Trim(AccntName_logon) <> "" Then
				NewFilenameTP1 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonsmtpTP.stp"
				NewFilenameTP2 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonsmtpTP.ini"
				NewFilenameTP3 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonotherTP" & g_DataFileExtension
				
				' The TP .ini is not checked because it is produced by decrypting the .stp. Or,
				' not OrElse, so both FileExists calls always run.
				If (FileExists(NewFilenameTP1) = False) Or (FileExists(NewFilenameTP3) = False) Then
					NewFilenameTP1 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonsmtp.stp"
					NewFilenameTP2 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonsmtp.ini"
					NewFilenameTP3 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonother" & g_DataFileExtension
				End If
			Else
				NewFilenameTP1 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonsmtpTP.stp"
				NewFilenameTP2 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonsmtpTP.ini"
				NewFilenameTP3 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonotherTP" & g_DataFileExtension
				
				If (FileExists(NewFilenameTP1) = False) Or (FileExists(NewFilenameTP3) = False) Then
					NewFilenameTP1 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonsmtp.stp"
					NewFilenameTP2 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonsmtp.ini"
					NewFilenameTP3 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonother" & g_DataFileExtension
				End If
			End If

			' Only a first line of "1" selects the separate logon. A missing file, an empty file
			' (ReadLine gives Nothing, which Trim turns into "") or any other value selects the
			' incoming account.
			If FileExists(NewFilenameTP3) = True Then
				FileSmtpAuth_read = New System.IO.StreamReader(NewFilenameTP3)
				strTEMP = FileSmtpAuth_read.ReadLine
				FileSmtpAuth_read.Close()
				If Trim(strTEMP) = "1" Then
					RadioButton2.Checked = True
				Else
					RadioButton1.Checked = True
				End If
			Else
				RadioButton1.Checked = True
			End If
			
			If FileExists(NewFilenameTP1) = True Then
                oEncDec = New clsEncDecString
                ' Writes the plain INI to NewFilenameTP2 using g_Password. That file exists on
                ' disk only until the Delete below.
                oEncDec.DecryptFile128Bit(NewFilenameTP1, NewFilenameTP2, g_Password)
                oEncDec = Nothing
				
				' Missing keys come back as "", so an .stp without them leaves both boxes empty.
				txtAccntName.Text = ReadINI("LogonSMTP", "AccountName", "", NewFilenameTP2)
				txtPassword.Text = ReadINI("LogonSMTP", "Password", "", NewFilenameTP2)
				
				System.IO.File.Delete(NewFilenameTP2)
			End If
			
			' Called directly because setting RadioButton1.Checked raises no event on RadioButton2
			' when it was already unchecked, so the text boxes would otherwise keep their designer
			' state.
			Call RadioButton2_CheckedChanged(Nothing, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmLogonSmtp-Load")
        End Try
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' sender and e are Nothing when Load calls this; neither is used.
        On Error Resume Next
		
		If RadioButton2.Checked = True Then
			txtAccntName.Enabled = True
			txtPassword.Enabled = True
			
		Else
			txtAccntName.Enabled = False
			txtPassword.Enabled = False
		End If
	End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim FileSmtpAuth_write As System.IO.StreamWriter
            Dim NewFilenameTP1, NewFilenameTP2 As String
            Dim strTEMP, strTEMP1 As String
            Dim NewFilenameTP3 As String
            Dim oEncDec As clsEncDecString

            ' Trial builds stop here before any file is touched. String 667 has every %ProgramName
            ' replaced case-insensitively (start 1, count -1); if it is blank, the English text is
            ' used.
            If boolTrial = True Then
                If Trim(LoadAString(667)) <> "" Then
                    strTEMP1 = Replace(LoadAString(667), "%ProgramName", g_OEMProgramName, 1, -1, CompareMethod.Text)
                Else
                    strTEMP1 = "Sorry! This Trial Version does not allow you to change Outgoing Mail Server setting. Please purchase the Retail Version to enjoy the full features of " & g_OEMProgramName
                End If
                MsgBox(strTEMP1, MsgBoxStyle.Critical, LoadAString(643))
                Exit Sub
            End If

            ' The flag stays "0" unless the separate logon is chosen and both fields are nonblank
            ' after trimming. A password of only spaces is rejected.
            strTEMP = "0"
            If RadioButton2.Checked = True Then
                If Trim(txtAccntName.Text) = "" Then
                    MsgBox(LoadAString(662), MsgBoxStyle.Critical, LoadAString(315))
                    txtAccntName.Focus()
                    Exit Sub
                End If
                If Trim(txtPassword.Text) = "" Then
                    MsgBox(LoadAString(525), MsgBoxStyle.Critical, LoadAString(315))
                    txtPassword.Focus()
                    Exit Sub
                End If
                strTEMP = "1"
            End If

            ' No fallback here, unlike Load: a save always goes to the TP names, so the next Load
            ' prefers them. The older files stay in place.
            If Trim(AccntName_logon) <> "" Then
                NewFilenameTP1 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonsmtpTP.stp"
                NewFilenameTP2 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonsmtpTP.ini"
                NewFilenameTP3 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_logon) & "\logonotherTP" & g_DataFileExtension
            Else
                NewFilenameTP1 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonsmtpTP.stp"
                NewFilenameTP2 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonsmtpTP.ini"
                NewFilenameTP3 = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\logonotherTP" & g_DataFileExtension
            End If

            ' False overwrites the choice file. The flag is written without a newline, and Load's
            ' ReadLine still reads it.
            FileSmtpAuth_write = New System.IO.StreamWriter(NewFilenameTP3, False)
            FileSmtpAuth_write.Write(strTEMP)
            FileSmtpAuth_write.Close()

            ' The untrimmed name and password are written even when the flag is "0", so they are
            ' still there if the user switches back to a separate logon.
            WriteINI("LogonSMTP", "AccountName", txtAccntName.Text, NewFilenameTP2)
            WriteINI("LogonSMTP", "Password", txtPassword.Text, NewFilenameTP2)

            ' The old encrypted file is removed and the plain INI is encrypted in its place. The
            ' plain INI is deleted only once the whole .stp (always longer than it) is written.
            If FileExists(NewFilenameTP1) = True Then
                System.IO.File.Delete(NewFilenameTP1)
            End If
            oEncDec = New clsEncDecString
            oEncDec.EncryptFile128Bit(NewFilenameTP2, NewFilenameTP1, g_Password)
            oEncDec = Nothing
            If FileExists(NewFilenameTP1) AndAlso FileLen(NewFilenameTP1) > FileLen(NewFilenameTP2) Then
                System.IO.File.Delete(NewFilenameTP2)
            End If
            ' The form closes only when every step succeeded. On an exception it stays open behind
            ' the message box.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmLogonSmtp-OK")
        End Try
    End Sub

    ''' <summary>
    ''' Cancel writes nothing, so the files keep whatever Load found.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each localized string replaces the designer text only when it is nonblank. The two field
    ''' labels get " : " appended. On Error Resume Next makes a failed lookup skip only that one
    ''' statement.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(CAPTION_LOGONSMTP)) <> "" Then Me.Text = LoadAString(CAPTION_LOGONSMTP)
        If Trim(LoadAString(LOGONSMTP_LOGONINFO)) <> "" Then lbLogonInfo.Text = LoadAString(LOGONSMTP_LOGONINFO)
        If Trim(LoadAString(LOGONSMTP_SAMEACCOUNTASINCOMING)) <> "" Then RadioButton1.Text = LoadAString(LOGONSMTP_SAMEACCOUNTASINCOMING)
        If Trim(LoadAString(LOGONSMTP_LOGONAS)) <> "" Then RadioButton2.Text = LoadAString(LOGONSMTP_LOGONAS)
        If Trim(LoadAString(LOGONSMTP_LOGONNAME)) <> "" Then lbAccntName.Text = LoadAString(LOGONSMTP_LOGONNAME) & " : "
        If Trim(LoadAString(LOGONSMTP_LOGONPASSWORD)) <> "" Then lbPassword.Text = LoadAString(LOGONSMTP_LOGONPASSWORD) & " : "
        If Trim(LoadAString(CAPTION_OK)) <> "" Then cmdOK.Text = LoadAString(CAPTION_OK)
        If Trim(LoadAString(CAPTION_CANCEL)) <> "" Then cmdCancel.Text = LoadAString(CAPTION_CANCEL)

        ' Language ids 0804 and 0404 get the size-9 font on every control. Every other language,
        ' including an unset szLangid, gets size 8, with only lbLogonInfo in bold.
        Select Case szLangid
            Case "0804", "0404" ' Chinese (PRC, Taiwan)
                lbLogonInfo.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                RadioButton1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                RadioButton2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbAccntName.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbPassword.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                lbLogonInfo.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                RadioButton1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                RadioButton2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbAccntName.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbPassword.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select
    End Sub
End Class
