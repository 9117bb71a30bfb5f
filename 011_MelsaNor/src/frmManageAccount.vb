' Lets the user manage mail accounts: list them, open the settings dialog to add or edit one,
' remove one, and choose how mail is downloaded. Account data comes from shared arrays indexed
' from 1, while removal works on the account file directly: it decrypts account.stp to a temporary
' INI, writes a new account.ini without the chosen account, re-encrypts it and deletes that
' account's folder. Download preferences are written as single-character files under the user
' folder and mirrored in the shared RecvClassicFlag and DeleteClassicFlag. Captions and fonts come
' from localized strings when they are non-blank.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class frmManageAccount
	''' <summary>
	''' Sets the controls from the shared flags, then fills the list. With On Error Resume Next, a
	''' failing step moves on to the next line instead of aborting the load.
	''' </summary>
	Private Sub frmManageAccount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		LoadCaption()
		If (DeleteClassicFlag = True) Then
			CBoxDeleteMail.Checked = True
		Else
			CBoxDeleteMail.Checked = False
		End If
		' The delete-mail box is usable only in no-preview (classic) mode. The two radio handlers
		' below keep this rule when the user switches modes.
		If (RecvClassicFlag = True) Then
			RadioBNoPreview.Checked = True
			CBoxDeleteMail.Enabled = True
		Else
			RadioBPreview.Checked = True
			CBoxDeleteMail.Enabled = False
		End If
		Dim I As Integer
		' The account arrays are read from index 1 up to their upper bound, so this loop never
		' looks at slot 0. Only accounts with both a POP3 and an SMTP server are listed, so an
		' entry with either blank is hidden here.
		For I = 1 To act_AccntName.GetUpperBound(0)
			If (Trim(act_POP3Server(I)) <> "" And Trim(act_SMTPServer(I)) <> "") Then
				Dim objItem As New Windows.Forms.ListViewItem
				objItem.Text = act_AccntName(I)
				ListView1.Items.Add(objItem)
			End If
		Next
	End Sub
	''' <summary>
	''' Opens a fresh settings dialog in add mode with the name box editable. The shared frmSetting1
	''' variable is replaced each time.
	''' </summary>
	Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
		On Error Resume Next
		frmSetting1 = New frmSetting
		frmSetting1.AccntFlag = "Add"
		frmSetting1.txtAccntName.Enabled = True
		frmSetting1.ShowDialog()
	End Sub
	''' <summary>
	''' Only the newly checked button acts. The radio that is being unchecked also raises
	''' CheckedChanged, but its Checked test fails.
	''' </summary>
	Private Sub RadioBPreview_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBPreview.CheckedChanged
		On Error Resume Next
		If (RadioBPreview.Checked = True) Then
			CBoxDeleteMail.Enabled = False
		End If
	End Sub
	Private Sub RadioBNoPreview_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioBNoPreview.CheckedChanged
		If (RadioBNoPreview.Checked = True) Then
			CBoxDeleteMail.Enabled = True
		End If
	End Sub
	Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
	''' <summary>
	''' Opens the settings dialog in edit mode, filled from the shared arrays for the selected
	''' account.
	''' </summary>
	Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
		On Error Resume Next
		If (IsProgramDriveExist() = False) Then
			Exit Sub
		End If
		If (ListView1.Items.Count < 1) Then
			Exit Sub
		Else
			Dim obj As Windows.Forms.ListViewItem
			Dim AccntSel As String
			' When several items are selected, the last one in SelectedItems wins.
			For Each obj In ListView1.SelectedItems
				AccntSel = obj.Text
			Next obj
			If (Trim(AccntSel) <> "") Then
				frmSetting1 = New frmSetting
				frmSetting1.AccntFlag = "Edit"
				' The account name cannot be changed here. In the account file, as the remove code
				' shows, that name keys every per-account section.
				frmSetting1.txtAccntName.Enabled = False
				Dim I As Integer
				For I = 1 To act_AccntName.GetUpperBound(0)
					' The trimmed selection is compared with each stored name exactly, so case
					' must match. The dialog opens for the first match only, then the loop exits.
					If (Trim(AccntSel) = act_AccntName(I)) Then
						'load the account - start
						frmSetting1.txtAccntName.Text = act_AccntName(I)
						frmSetting1.txtFromName.Text = act_FromName(I)
						frmSetting1.txtFromAddress.Text = act_FromAddress(I)
						frmSetting1.txtUserName.Text = act_UserName(I)
						frmSetting1.txtPassword.Text = act_Password(I)
						frmSetting1.txtPop3Server.Text = act_POP3Server(I)
						frmSetting1.txtPOP3Port.Text = act_POP3Port(I)
						frmSetting1.txtSMTPServer.Text = act_SMTPServer(I)
						frmSetting1.txtSMTPPort.Text = act_SMTPPort(I)
						' Stored flags count as on only when equal to 1. Any other value leaves
						' the matching box unchecked.
						If (act_LogonPOP3(I) = 1) Then
							frmSetting1.CBoxAuth.Checked = True
						Else
							frmSetting1.CBoxAuth.Checked = False
						End If
						If (act_POPSSL(I) = 1) Then
							frmSetting1.CBoxPOPSSL.Checked = True
						Else
							frmSetting1.CBoxPOPSSL.Checked = False
						End If
						If (act_SMTPSSL(I) = 1) Then
							frmSetting1.CBoxSMTPSSL.Checked = True
						Else
							frmSetting1.CBoxSMTPSSL.Checked = False
						End If
						If (act_RTLDoc(I) = 1) Then
							frmSetting1.RadioButtonRightToLeft.Checked = True
						Else
							frmSetting1.RadioButtonLeftToRight.Checked = True
						End If
						If (act_ProxyEnable(I) = 1) Then
							frmSetting1.CBoxEnableProxy.Checked = True
						Else
							frmSetting1.CBoxEnableProxy.Checked = False
						End If
						frmSetting1.txtProxyAddress.Text = act_ProxyAddress(I)
						frmSetting1.txtProxyPort.Text = act_ProxyPort(I)
						' Any proxy type other than exactly "SOCKS4" or "SOCKS5", including blank,
						' selects the HTTP button.
						If (act_ProxyType(I) = "SOCKS4") Then
							frmSetting1.RadioButtonSocks4.Checked = True
						ElseIf (act_ProxyType(I) = "SOCKS5") Then
							frmSetting1.RadioButtonSocks5.Checked = True
						Else
							frmSetting1.RadioButtonHttp.Checked = True
						End If
						If (act_ProxyAuth(I) = 1) Then
							frmSetting1.CBoxNeedProxyAuth.Checked = True
						Else
							frmSetting1.CBoxNeedProxyAuth.Checked = False
						End If
						frmSetting1.txtProxyUser.Text = act_ProxyUserName(I)
						frmSetting1.txtProxyPassword.Text = act_ProxyPassword(I)
						'load the account - end
						frmSetting1.ShowDialog()
						Exit For
					End If
				Next
			End If
		End If
	End Sub
	''' <summary>
	''' Removes the selected account from the encrypted account file, refreshes the main form,
	''' removes its list item and deletes its mail folder. Any exception is reported by the Catch at
	''' the end, and steps already done are not undone.
	''' </summary>
	Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
		If (IsProgramDriveExist() = False) Then
			Exit Sub
		End If
		If (ListView1.Items.Count < 1) Then
			Exit Sub
		Else
			Dim objTempToDecrypt As New clsEncDecString
			Try
				Dim obj As Windows.Forms.ListViewItem
				Dim AccntSel As String
				For Each obj In ListView1.SelectedItems
					AccntSel = obj.Text
				Next obj
				If (Trim(AccntSel) <> "") Then
					Dim Warn1 As String, Warn2 As String
					If (Trim(LoadAString(608)) <> "") Then
						Warn1 = LoadAString(608)
					Else
						Warn1 = "WAIT! This process will permanently delete all the setting and mail in this account."
					End If
					If (Trim(LoadAString(609)) <> "") Then
						Warn2 = LoadAString(609)
					Else
						Warn2 = "Are you sure you want to proceed?"
					End If
					Dim Msg As String
					Msg = Warn1 & Chr(13) & Chr(10) & Warn2
					' 52 is 48 (exclamation icon) plus 4 (Yes/No buttons). Answering No exits
					' before any file is touched.
					If (MsgBox(Msg, 52 + 0, LoadAString(330)) = MsgBoxResult.No) Then
						Exit Sub
					End If
					Dim AccntFileInput As String, AccntFileOutput As String
					AccntFileInput = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.stp"
					AccntFileOutput = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\tp_account.ini"
					Dim No_Of_Account As Integer
					If (FileExists(AccntFileInput) = True) Then
						' Decrypts with g_Password into tp_account.ini. Every ReadINI call below
						' reads from this temporary plaintext copy.
						objTempToDecrypt.DecryptFile128Bit(AccntFileInput, AccntFileOutput, g_Password)
						Dim X As String
						X = ReadINI("NoOfAccnt", "NoOfAccnt", "", AccntFileOutput)
						If (Trim(X) <> "") Then
							' A missing file, a blank count or a non-digit count all give 0
							' accounts. 0 - 1 = -1 then takes the branch that deletes the files.
							If (IsDigit(X) = True) Then
								No_Of_Account = CInt(X)
							Else
								No_Of_Account = 0
							End If
						Else
							No_Of_Account = 0
						End If
					Else
						No_Of_Account = 0
					End If
					Dim New_No_Of_Account As Integer, I As Integer
					New_No_Of_Account = No_Of_Account - 1
					' The file is rewritten only when the old count says at least one account
					' stays. With one account, 1 - 1 = 0, so the files are deleted instead.
					If (New_No_Of_Account > 0) Then
						Dim fsAccount As IO.StreamWriter
						fsAccount = New IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.ini", False)
						fsAccount.WriteLine("[NoOfAccnt]")
						' NoOfAccnt counts the entries that the scan below keeps.
						New_No_Of_Account = 0
						' The header is written before any section in this single forward pass, so
						' the kept entries must be counted first. Names are trimmed and compared
						' without case, and blank names are dropped.
						For I = 1 To No_Of_Account
							Dim KeptName As String = Trim(LCase(ReadINI("Accnt" & CStr(I), "Name", "", AccntFileOutput)))
							If KeptName <> "" AndAlso KeptName <> Trim(LCase(AccntSel)) Then New_No_Of_Account = New_No_Of_Account + 1
						Next I
						fsAccount.WriteLine("NoOfAccnt=" & CStr(New_No_Of_Account))
						fsAccount.WriteLine("")
						Dim new_I As Integer = 0, AccName As String, svPort As String
						' Kept accounts are renumbered without gaps. With three accounts and the
						' one in Accnt2 removed, Accnt1 stays Accnt1, Accnt3 becomes Accnt2, and
						' NoOfAccnt=2.
						For I = 1 To No_Of_Account
							AccName = ReadINI("Accnt" & CStr(I), "Name", "", AccntFileOutput)
							If (Trim(AccName) <> "" AndAlso Trim(LCase(AccName)) <> Trim(LCase(AccntSel))) Then
								new_I = new_I + 1
								fsAccount.WriteLine("[Accnt" & CStr(new_I) & "]")
								fsAccount.WriteLine("Name=" & Trim(AccName))
								fsAccount.WriteLine("")
								' Each account's settings sit in sections named after the account,
								' such as WorkFrom and WorkLogon for an account named Work. They
								' are copied with the untrimmed name as read.
								fsAccount.WriteLine("[" & AccName & "From]")
								fsAccount.WriteLine("Name=" & ReadINI(AccName & "From", "Name", "", AccntFileOutput))
								fsAccount.WriteLine("Email=" & ReadINI(AccName & "From", "Email", "", AccntFileOutput))
								fsAccount.WriteLine("")
								fsAccount.WriteLine("[" & AccName & "Logon]")
								fsAccount.WriteLine("Username=" & ReadINI(AccName & "Logon", "Username", "", AccntFileOutput))
								fsAccount.WriteLine("Password=" & ReadINI(AccName & "Logon", "Password", "", AccntFileOutput))
								fsAccount.WriteLine("")
								fsAccount.WriteLine("[" & AccName & "Receive]")
								fsAccount.WriteLine("Server=" & ReadINI(AccName & "Receive", "Server", "", AccntFileOutput))
								' Numeric fields are normalized the same way throughout. A blank
								' or non-digit value becomes a default: 110 for the receive port,
								' 25 for the send port, 80 for the proxy port, and 0 for every
								' flag.
								svPort = ReadINI(AccName & "Receive", "Port", "", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "110"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "110"
								End If
								fsAccount.WriteLine("Port=" & svPort)
								svPort = ReadINI(AccName & "Receive", "LeaveMail", "", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("LeaveMail=" & svPort)
								svPort = ReadINI(AccName & "Receive", "POPSSL", "0", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("POPSSL=" & svPort)
								fsAccount.WriteLine("")
								fsAccount.WriteLine("[" & AccName & "Send]")
								fsAccount.WriteLine("Server=" & ReadINI(AccName & "Send", "Server", "", AccntFileOutput))
								svPort = ReadINI(AccName & "Send", "Port", "", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "25"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "25"
								End If
								fsAccount.WriteLine("Port=" & svPort)
								svPort = ReadINI(AccName & "Send", "LogonPOP", "", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("LogonPOP=" & svPort)
								svPort = ReadINI(AccName & "Send", "SMTPSSL", "0", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("SMTPSSL=" & svPort)
								svPort = ReadINI(AccName & "Send", "RTLDoc", "0", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("RTLDoc=" & svPort)
								fsAccount.WriteLine("")
								fsAccount.WriteLine("[" & AccName & "Sig]")
								' The integer default 0 is passed where other calls pass a string.
								' With Option Strict Off it is converted implicitly.
								svPort = ReadINI(AccName & "Sig", "AddSig", 0, AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("AddSig=" & svPort)
								svPort = ReadINI(AccName & "Sig", "NoSigReply", 0, AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("NoSigReply=" & svPort)
								fsAccount.WriteLine("")
								fsAccount.WriteLine("[" & AccName & "Proxy]")
								svPort = ReadINI(AccName & "Proxy", "ProxyEnable", "0", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("ProxyEnable=" & svPort)
								fsAccount.WriteLine("ProxyAddress=" & ReadINI(AccName & "Proxy", "ProxyAddress", "", AccntFileOutput))
								svPort = ReadINI(AccName & "Proxy", "ProxyPort", "", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "80"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "80"
								End If
								fsAccount.WriteLine("ProxyPort=" & svPort)
								' Proxy type, addresses, user names and passwords are copied
								' unchecked. Only the numeric fields go through the normalizing
								' step.
								fsAccount.WriteLine("ProxyType=" & ReadINI(AccName & "Proxy", "ProxyType", "", AccntFileOutput))
								svPort = ReadINI(AccName & "Proxy", "ProxyAuth", "0", AccntFileOutput)
								If (Trim(svPort) = "") Then
									svPort = "0"
								ElseIf (IsDigit(svPort) = False) Then
									svPort = "0"
								End If
								fsAccount.WriteLine("ProxyAuth=" & svPort)
								fsAccount.WriteLine("ProxyUserName=" & ReadINI(AccName & "Proxy", "ProxyUserName", "", AccntFileOutput))
								fsAccount.WriteLine("ProxyPassword=" & ReadINI(AccName & "Proxy", "ProxyPassword", "", AccntFileOutput))
							End If
						Next I
						' The writer must be closed before account.ini is checked, encrypted and
						' deleted below.
						fsAccount.Close()
						' Removes the decrypted temporary copy once its contents have been
						' rewritten.
						If (FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\tp_account.ini") = True) Then
							System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\tp_account.ini")
						End If
						AccntFileInput = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.ini"
						AccntFileOutput = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.stp"
						' The old account.stp is deleted only when the new plaintext exists. A
						' failed write therefore never leaves both files gone.
						If ((FileExists(AccntFileOutput) = True) And (FileExists(AccntFileInput) = True)) Then
							System.IO.File.Delete(AccntFileOutput)
						End If
						If (FileExists(AccntFileInput) = True) Then
							' The plaintext file is removed only once the whole account.stp
							' (always longer than its plain text) is written.
							objTempToDecrypt.EncryptFile128Bit(AccntFileInput, AccntFileOutput, g_Password)
							If FileExists(AccntFileOutput) AndAlso FileLen(AccntFileOutput) > FileLen(AccntFileInput) Then System.IO.File.Delete(AccntFileInput)
						Else
							' account.ini is missing, so nothing is encrypted and an error (16,
							' critical icon) is shown.
							MsgBox(LoadAString(630), 16, LoadAString(229))
						End If
						objTempToDecrypt = Nothing
					Else
						' No account remains. Here AccntFileInput is still account.stp and
						' AccntFileOutput is still tp_account.ini, and both are deleted.
						If (FileExists(AccntFileInput) = True) Then
							System.IO.File.Delete(AccntFileInput)
						End If
						If (FileExists(AccntFileOutput) = True) Then
							System.IO.File.Delete(AccntFileOutput)
						End If
					End If
					' Called after the account file is updated and before the list item and folder
					' are removed.
					Call frmMain1.LoadInitial()
					Dim ListIndex As Integer
					' Removes only the first item whose text matches the selection exactly.
					For ListIndex = 0 To ListView1.Items.Count - 1
						If (ListView1.Items.Item(ListIndex).Text = AccntSel) Then
							ListView1.Items.Item(ListIndex).Remove()
							Exit For
						End If
					Next
					Dim objDirInfo As IO.DirectoryInfo
					' The mail folder sits under the user folder and is named after the selected
					' list text.
					If (FolderExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & AccntSel) = True) Then
						objDirInfo = New IO.DirectoryInfo(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & AccntSel)
						' Recursively delete the dir and all files and sub-dirs in it.
						objDirInfo.Delete(True)
					End If
				End If
			Catch ex As Exception
				' 16 shows the critical icon. The title names this form and action.
				MsgBox(ex.Message.ToString, 0 + 16, "frmManageAccount-Remove")
			End Try
		End If
	End Sub
	''' <summary>
	''' Saves the download method: "0" for preview, "1" for classic. In classic mode it also saves
	''' "1" or "0" for deleting classic mail, from the check box. Each file is deleted first, then
	''' rewritten with one character and no newline.
	''' </summary>
	Private Sub cmdSetDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetDown.Click
		Try
			If (FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension) = True) Then
				System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension)
			End If
			' In preview mode the DelClassicMail file and DeleteClassicFlag stay as they were.
			' Only classic mode rewrites them.
			If (RadioBPreview.Checked = True) Then
				Dim fsMethod As IO.StreamWriter
				fsMethod = New IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension, False)
				fsMethod.Write("0")
				fsMethod.Close()
				RecvClassicFlag = False
			Else
				Dim fsMethod As IO.StreamWriter
				fsMethod = New IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension, False)
				fsMethod.Write("1")
				fsMethod.Close()
				RecvClassicFlag = True
				If (FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\DelClassicMail" & g_DataFileExtension) = True) Then
					System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\DelClassicMail" & g_DataFileExtension)
				End If
				If (CBoxDeleteMail.Checked = True) Then
					fsMethod = New IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\DelClassicMail" & g_DataFileExtension, False)
					fsMethod.Write("1")
					fsMethod.Close()
					DeleteClassicFlag = True
				Else
					fsMethod = New IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\DelClassicMail" & g_DataFileExtension, False)
					fsMethod.Write("0")
					fsMethod.Close()
					DeleteClassicFlag = False
				End If
			End If
		Catch ex As Exception
			MsgBox(ex.Message.ToString, 0 + 16, "frmManageAccount-SetDown")
			Exit Sub
		End Try
		' The confirmation shows only when writing succeeded, because the Catch above exits.
		MsgBox(LoadAString(640), 64 + 0, LoadAString(337))
	End Sub
	''' <summary>
	''' Clears the shared reference to this form when it closes.
	''' </summary>
	Private Sub frmManageAccount_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		frmManageAccount1 = Nothing
	End Sub
	''' <summary>
	''' Shows the options dialog modally. A form shown with ShowDialog is not disposed on close, so
	''' it is disposed here.
	''' </summary>
	Private Sub cmdOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOption.Click
		Dim frmOptions1 As New frmOptions
		frmOptions1.ShowDialog()
		frmOptions1.Dispose()
	End Sub
	''' <summary>
	''' Each caption is replaced only when its localized string is non-blank. Otherwise the designer
	''' text stays. Errors are skipped line by line.
	''' </summary>
	Private Sub LoadCaption()
		On Error Resume Next
		If (Trim(LoadAString(232)) <> "") Then Me.Text = LoadAString(232)
		'lbAccount
		If (Trim(LoadAString(234)) <> "") Then lbAccount.Text = LoadAString(234) & " : "
		'cmdNew
		If (Trim(LoadAString(178)) <> "") Then cmdNew.Text = LoadAString(178)
		'cmdEdit
		If (Trim(LoadAString(130)) <> "") Then cmdEdit.Text = LoadAString(130)
		'cmdRemove
		If (Trim(LoadAString(235)) <> "") Then cmdRemove.Text = LoadAString(235)
		'cmdOption
		If (Trim(LoadAString(751)) <> "") Then cmdOption.Text = LoadAString(751)
		'cmdClose
		If (Trim(LoadAString(236)) <> "") Then cmdClose.Text = LoadAString(236)
		' Language ids "0804" and "0404" get the size-9 font. Every other id, including blank,
		' gets size 8.
		Select Case szLangid
			Case "0804", "0404"
				lbAccount.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
				cmdNew.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
				cmdEdit.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
				cmdRemove.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
				cmdOption.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
				cmdClose.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
			Case Else
				lbAccount.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
				cmdNew.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
				cmdEdit.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
				cmdRemove.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
				cmdOption.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
				cmdClose.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
		End Select
	End Sub
	''' <summary>
	''' InitializeComponent creates the controls, so it must run before any handler above touches
	''' them.
	''' </summary>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
End Class
