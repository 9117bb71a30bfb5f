' Saves the account settings form. It checks the typed fields, then decrypts the encrypted
' account.stp into a temporary tp_account.ini and reads the stored accounts from it. It rewrites
' account.ini from scratch: each other account is copied with defaults filled in, and the edited
' or newly added account is written from the form. At the same time it rebuilds the shared 1-based
' act_ arrays, one slot per written account, in the same order as the file. It then wipes the
' temporary file, re-encrypts account.ini over account.stp and closes the form. On the add path it
' also registers the account with frmMain1 and adds it to frmManageAccount1's list view.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Partial Public Class frmSetting
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' AccntFlag "Add" creates a new account named by txtAccntName. Any other value edits the
	''' stored account whose name matches txtAccntName. Every validation failure shows a message,
	''' focuses the field and exits before any file is opened, so nothing on disk changes.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim tmpLastAccnt As String
		Dim tmpNoOfAccnt As Integer
		Dim objEncDecFile As New clsEncDecString
		Dim ctr As Integer
		Dim tmpNewNoOfAccnt As Integer
		Dim strOutputFilename As String
		Dim strAccountFile As String 'ecrypted file as defined in accounts.stp
		Dim NoOfAccnt As String
		Dim objAccntFileStream As StreamWriter
		Dim Result As String
		' Despite its name, this is a scratch string reused for every numeric value copied from
		' the temporary INI, such as ports and flags, and not only for the proxy port.
		Dim strProxyPort As String
		Dim strAccntFileStream As StreamReader
		Dim NewItem As ListViewItem
		
		'check any account exist in the drive
		Try
			' Nothing is read, written or validated when the program drive check fails.
			If IsProgramDriveExist = False Then
				Exit Sub
			End If
			
			' The name rules apply only when adding. When editing, the text box is used only as
			' the key to find the stored account. The name ends up inside INI section names such
			' as "[nameFrom]" and in a folder path.
			If AccntFlag = "Add" Then 'add a new account
				tmpLastAccnt = Trim(txtAccntName.Text)
				
				'check if lastaccnt empty or not
				If Trim(tmpLastAccnt) = "" Then 'empty
					MsgBox(LoadAString(612), MsgBoxStyle.Critical, LoadAString(332))
					txtAccntName.Focus()
					Exit Sub
				End If
				
				'check for valid first character
				If IsAlpha(Mid(tmpLastAccnt, 1, 1)) = False Then
					MsgBox(LoadAString(613), MsgBoxStyle.Critical, LoadAString(332))
					txtAccntName.Focus()
					Exit Sub
				End If
				
				'check rest of characters
				For ctr = 2 To Len(tmpLastAccnt)
					If IsAlpha(Mid(tmpLastAccnt, ctr, 1)) = False And IsAlphaNum(Mid(tmpLastAccnt, ctr, 1)) = False And (Mid(tmpLastAccnt, ctr, 1) = "_") = False And (Mid(tmpLastAccnt, ctr, 1) = " ") = False Then
						MsgBox(LoadAString(614) & vbNewLine & LoadAString(615), MsgBoxStyle.Critical, LoadAString(332))
						txtAccntName.Focus()
						Exit Sub
					End If
				Next ctr
			End If
			
			' Each required field is checked in this fixed order, and only the first empty one is
			' reported. Trim makes a field of only spaces count as empty.
			If Trim(txtFromName.Text) = "" Then
				MsgBox(LoadAString(522), MsgBoxStyle.Critical, LoadAString(315))
				txtFromName.Focus()
				Exit Sub
			End If
			
			If Trim(txtFromAddress.Text) = "" Then
				MsgBox(LoadAString(523), MsgBoxStyle.Critical, LoadAString(315))
				txtFromAddress.Focus()
				Exit Sub
			End If
			
			If Trim(txtUserName.Text) = "" Then
				MsgBox(LoadAString(524), MsgBoxStyle.Critical, LoadAString(315))
				txtUserName.Focus()
				Exit Sub
			End If
			
			If Trim(txtPassword.Text) = "" Then
				MsgBox(LoadAString(525), MsgBoxStyle.Critical, LoadAString(315))
				txtPassword.Focus()
				Exit Sub
			End If
			
			If Trim(txtPop3Server.Text) = "" Then
				MsgBox(LoadAString(526), MsgBoxStyle.Critical, LoadAString(315))
				txtPop3Server.Focus()
				Exit Sub
			End If
			If Trim(txtPOP3Port.Text) = "" Then
				MsgBox(LoadAString(527), MsgBoxStyle.Critical, LoadAString(315))
				txtPOP3Port.Focus()
				Exit Sub
			End If
			' A port must be non-empty and pass IsDigit. No range is checked here, so any value
			' IsDigit accepts is saved as typed.
			If IsDigit(Trim(txtPOP3Port.Text)) = False Then
				MsgBox(LoadAString(616), MsgBoxStyle.Critical, LoadAString(315))
				txtPOP3Port.Focus()
				Exit Sub
			End If
			
			If Trim(txtSMTPServer.Text) = "" Then
				MsgBox(LoadAString(528), MsgBoxStyle.Critical, LoadAString(315))
				txtSMTPServer.Focus()
				Exit Sub
			End If
			If Trim(txtSMTPPort.Text) = "" Then
				MsgBox(LoadAString(529), MsgBoxStyle.Critical, LoadAString(315))
				txtSMTPPort.Focus()
				Exit Sub
			End If
			If IsDigit(Trim(txtSMTPPort.Text)) = False Then
				MsgBox(LoadAString(616), MsgBoxStyle.Critical, LoadAString(315))
				txtSMTPPort.Focus()
				Exit Sub
			End If
			
			' Proxy address and port are required only when the proxy box is ticked. The proxy
			' user is required only when proxy authentication is also ticked. The proxy password
			' is never required.
			If CBoxEnableProxy.Checked Then 'proxy is enable by user
				'check proxy settings
				If Trim(txtProxyAddress.Text) = "" Then
					MsgBox(LoadAString(528), MsgBoxStyle.Critical, LoadAString(315))
					txtProxyAddress.Focus()
					Exit Sub
				End If
				If Trim(txtProxyPort.Text) = "" Then
					MsgBox(LoadAString(529), MsgBoxStyle.Critical, LoadAString(315))
					txtProxyPort.Focus()
					Exit Sub
				End If
				If IsDigit(Trim(txtProxyPort.Text)) = False Then
					MsgBox(LoadAString(616), MsgBoxStyle.Critical, LoadAString(315))
					txtProxyPort.Focus()
					Exit Sub
				End If
				If CBoxNeedProxyAuth.Checked = True Then
					If Trim(txtProxyUser.Text) = "" Then
						MsgBox(LoadAString(528), MsgBoxStyle.Critical, LoadAString(315))
						txtProxyUser.Focus()
						Exit Sub
					End If
				End If
			End If
			
			
			' Both names sit in the user's folder under the application directory. account.stp is
			' the encrypted store, and tp_account.ini is its decrypted copy, read by all the
			' ReadINI calls below.
			strAccountFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.stp"
			strOutputFilename = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\tp_account.ini"
			
			' With no account.stp there are no stored accounts to read, so the count is 0 and only
			' a new account can be written.
			If FileExists(strAccountFile) Then
				objEncDecFile.DecryptFile128Bit(strAccountFile, strOutputFilename, g_Password)
				
				NoOfAccnt = ReadINI("NoOfAccnt", "NoOfAccnt", "", strOutputFilename)
				' The stored count falls back to 0 when it is missing or fails IsDigit. The loops
				' below then skip the stored accounts entirely.
				If Trim(NoOfAccnt) <> "" Then
					If IsDigit(NoOfAccnt) Then
						tmpNoOfAccnt = CInt(NoOfAccnt)
					Else
						tmpNoOfAccnt = 0
					End If
				Else
					tmpNoOfAccnt = 0
				End If
			Else
				tmpNoOfAccnt = 0
			End If
			
			'check if accnt name is already exist
			If AccntFlag = "Add" Then 'add account
				' The duplicate check compares lowercased, trimmed names, so "Work " and "work"
				' count as the same. It reads Accnt1 through AccntN of the temporary file.
				For ctr = 1 To tmpNoOfAccnt
					Result = ReadINI("Accnt" & ctr, "Name", "", strOutputFilename)
					If Trim(LCase(Result)) = Trim(LCase(txtAccntName.Text)) Then 'same name
						MsgBox(LoadAString(629), MsgBoxStyle.Critical, LoadAString(315))
						' On a duplicate, the decrypted copy is deleted before exiting, because
						' account.ini has not been opened yet and account.stp stays as it was.
						If FileExists(strOutputFilename) Then
							Call System.IO.File.Delete(strOutputFilename)
						End If
						txtAccntName.Focus()
						Exit Sub
					End If
				Next ctr
			End If
			
			'open account.ini to replace
			objAccntFileStream = New StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.ini", False)
			
			' account.ini is opened with append False, so its previous content is replaced. The
			' header counts the stored accounts with a name, plus one when adding.
			tmpNewNoOfAccnt = 0
			' Blank Name entries are left out of the count. For example, stored names A, blank, C
			' give 2, and adding a new account makes the header 3.
			For ctr = 1 To tmpNoOfAccnt
				If Trim(ReadINI("Accnt" & ctr, "Name", "", strOutputFilename)) <> "" Then
					tmpNewNoOfAccnt = tmpNewNoOfAccnt + 1
				End If
			Next ctr
			' Both branches write the same three header lines. Only the count differs, by the one
			' slot reserved for the account being added.
			If AccntFlag = "Add" Then
				tmpNewNoOfAccnt = tmpNewNoOfAccnt + 1
				'adding the no of accnt length
				objAccntFileStream.WriteLine("[NoOfAccnt]")
				objAccntFileStream.WriteLine("NoOfAccnt=" & CStr(tmpNewNoOfAccnt))
				objAccntFileStream.WriteLine("")
			Else
				'adding the no of accnt length
				objAccntFileStream.WriteLine("[NoOfAccnt]")
				objAccntFileStream.WriteLine("NoOfAccnt=" & CStr(tmpNewNoOfAccnt))
				objAccntFileStream.WriteLine("")
			End If
			
			' The signature settings of the account being edited are captured into the p_
			' variables before the arrays are cleared. They are used later when tmp_AddSignature
			' is -1. Index 0 is skipped because the arrays are filled from 1. With no match, the
			' p_ variables keep whatever they held before.
			For ctr = 1 To UBound(act_AccntName)
				If Trim(LCase(act_AccntName(ctr))) = Trim(LCase(txtAccntName.Text)) Then
					p_AddSignature = act_AddSignature(ctr)
					p_NoSigReply = act_NoSigReply(ctr)
					p_Signatures = act_Signatures(ctr)
					Exit For
				End If
			Next ctr
			
			'reset act_AccntName()
			ReDim act_AccntName(0)
			ReDim act_FromName(0)
			ReDim act_FromAddress(0)
			ReDim act_UserName(0)
			ReDim act_Password(0)
			ReDim act_POP3Server(0)
			ReDim act_POP3Port(0)
			ReDim act_LeaveMail(0)
			ReDim act_SMTPServer(0)
			ReDim act_SMTPPort(0)
			ReDim act_LogonPOP3(0)
			ReDim act_AddSignature(0)
			ReDim act_NoSigReply(0)
			ReDim act_Signatures(0)
			ReDim act_POPSSL(0)
			ReDim act_SMTPSSL(0)
			ReDim act_RTLDoc(0)
			ReDim act_ProxyEnable(0)
			ReDim act_ProxyAddress(0)
			ReDim act_ProxyPort(0)
			ReDim act_ProxyType(0)
			ReDim act_ProxyAuth(0)
			ReDim act_ProxyUserName(0)
			ReDim act_ProxyPassword(0)
			
			' The write loop recounts from 0, so the accounts are renumbered without gaps. Stored
			' A, blank, C are written as [Accnt1] A and [Accnt2] C, and C's values go to array
			' slot 2.
			tmpNewNoOfAccnt = 0
			For ctr = 1 To tmpNoOfAccnt
				' Each non-blank stored account gets its [AccntN] name section. Its detail
				' sections, keyed by the name itself, come either from the stored values or from
				' the form.
				Result = ReadINI("Accnt" & ctr, "Name", "", strOutputFilename)
				If Trim(Result) <> "" Then
					tmpNewNoOfAccnt = tmpNewNoOfAccnt + 1
					'adding the accnt name length
					objAccntFileStream.WriteLine("[Accnt" & CStr(tmpNewNoOfAccnt) & "]")
					objAccntFileStream.WriteLine("Name=" & Trim(Result))
					objAccntFileStream.WriteLine("")
					' Accounts other than the one named in the text box are copied from the
					' temporary file. When adding, every stored account takes this branch, since
					' duplicates were rejected above. When editing, if no stored name matches, all
					' accounts are copied unchanged and the form's values are not saved.
					If Trim(LCase(Result)) <> Trim(LCase(txtAccntName.Text)) Then 'just copy it to account.ini but not the accnt name
						objAccntFileStream.WriteLine("[" & Result & "From]")
						objAccntFileStream.WriteLine("Name=" & ReadINI(Result & "From", "Name", "", strOutputFilename))
						objAccntFileStream.WriteLine("Email=" & ReadINI(Result & "From", "Email", "", strOutputFilename))
						objAccntFileStream.WriteLine("")
						
						objAccntFileStream.WriteLine("[" & Result & "Logon]")
						objAccntFileStream.WriteLine("Username=" & ReadINI(Result & "Logon", "Username", "", strOutputFilename))
						objAccntFileStream.WriteLine("Password=" & ReadINI(Result & "Logon", "Password", "", strOutputFilename))
						objAccntFileStream.WriteLine("")
						
						objAccntFileStream.WriteLine("[" & Result & "Receive]")
						objAccntFileStream.WriteLine("Server=" & ReadINI(Result & "Receive", "Server", "", strOutputFilename))
						
						
						' Each numeric value is replaced by a default when it is blank or fails
						' IsDigit, then written to both the file and the array. The POP3 port
						' defaults to 110, the SMTP port to 25, the proxy port to 80, and the
						' flags to 0.
						strProxyPort = ReadINI(Result & "Receive", "Port", "", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "110"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "110"
						End If
						objAccntFileStream.WriteLine("Port=" & strProxyPort)
						'To store all POP3 port in an array variable
						ReDim Preserve act_POP3Port(tmpNewNoOfAccnt)
						act_POP3Port(tmpNewNoOfAccnt) = strProxyPort
						
						strProxyPort = ReadINI(Result & "Receive", "LeaveMail", "", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("LeaveMail=" & strProxyPort)
						ReDim Preserve act_LeaveMail(tmpNewNoOfAccnt)
						' CShort turns the flag text into a number for the array. A digit string
						' beyond the Short range would make CShort throw, which lands in the Catch
						' block.
						act_LeaveMail(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						strProxyPort = ReadINI(Result & "Receive", "POPSSL", "0", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("POPSSL=" & strProxyPort)
						ReDim Preserve act_POPSSL(tmpNewNoOfAccnt)
						act_POPSSL(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						objAccntFileStream.WriteLine("")
						
						objAccntFileStream.WriteLine("[" & Result & "Send]")
						objAccntFileStream.WriteLine("Server=" & ReadINI(Result & "Send", "Server", "", strOutputFilename))
						strProxyPort = ReadINI(Result & "Send", "Port", "", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "25"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "25"
						End If
						objAccntFileStream.WriteLine("Port=" & strProxyPort)
						'To store all SMTP port in an array variable
						ReDim Preserve act_SMTPPort(tmpNewNoOfAccnt)
						act_SMTPPort(tmpNewNoOfAccnt) = strProxyPort
						
						strProxyPort = ReadINI(Result & "Send", "LogonPOP", "", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("LogonPOP=" & strProxyPort)
						ReDim Preserve act_LogonPOP3(tmpNewNoOfAccnt)
						act_LogonPOP3(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						strProxyPort = ReadINI(Result & "Send", "SMTPSSL", "0", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("SMTPSSL=" & strProxyPort)
						ReDim Preserve act_SMTPSSL(tmpNewNoOfAccnt)
						act_SMTPSSL(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						strProxyPort = ReadINI(Result & "Send", "RTLDoc", "0", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("RTLDoc=" & strProxyPort)
						ReDim Preserve act_RTLDoc(tmpNewNoOfAccnt)
						act_RTLDoc(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						objAccntFileStream.WriteLine("")
						
						objAccntFileStream.WriteLine("[" & Result & "Sig]")
						' The default here is the number 0 rather than "0". With Option Strict Off
						' it is converted for ReadINI, and the blank and IsDigit checks still
						' apply afterwards.
						strProxyPort = ReadINI(Result & "Sig", "AddSig", 0, strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("AddSig=" & strProxyPort)
						ReDim Preserve act_AddSignature(tmpNewNoOfAccnt)
						act_AddSignature(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						strProxyPort = ReadINI(Result & "Sig", "NoSigReply", 0, strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("NoSigReply=" & strProxyPort)
						ReDim Preserve act_NoSigReply(tmpNewNoOfAccnt)
						act_NoSigReply(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						objAccntFileStream.WriteLine("")
						
						objAccntFileStream.WriteLine("[" & Result & "Proxy]")
						strProxyPort = ReadINI(Result & "Proxy", "ProxyEnable", "0", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("ProxyEnable=" & strProxyPort)
						ReDim Preserve act_ProxyEnable(tmpNewNoOfAccnt)
						act_ProxyEnable(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						' Proxy address, type, user name and password are copied as read, with no
						' default or check. The array copies below read the same keys again.
						objAccntFileStream.WriteLine("ProxyAddress=" & ReadINI(Result & "Proxy", "ProxyAddress", "", strOutputFilename))
						
						strProxyPort = ReadINI(Result & "Proxy", "ProxyPort", "", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "80"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "80"
						End If
						objAccntFileStream.WriteLine("ProxyPort=" & strProxyPort)
						ReDim Preserve act_ProxyPort(tmpNewNoOfAccnt)
						act_ProxyPort(tmpNewNoOfAccnt) = strProxyPort
						
						objAccntFileStream.WriteLine("ProxyType=" & ReadINI(Result & "Proxy", "ProxyType", "", strOutputFilename))
						
						strProxyPort = ReadINI(Result & "Proxy", "ProxyAuth", "0", strOutputFilename)
						If Trim(strProxyPort) = "" Then
							strProxyPort = "0"
						ElseIf IsDigit(strProxyPort) = False Then
							strProxyPort = "0"
						End If
						objAccntFileStream.WriteLine("ProxyAuth=" & strProxyPort)
						ReDim Preserve act_ProxyAuth(tmpNewNoOfAccnt)
						act_ProxyAuth(tmpNewNoOfAccnt) = CShort(strProxyPort)
						
						objAccntFileStream.WriteLine("ProxyUserName=" & ReadINI(Result & "Proxy", "ProxyUserName", "", strOutputFilename))
						objAccntFileStream.WriteLine("ProxyPassword=" & ReadINI(Result & "Proxy", "ProxyPassword", "", strOutputFilename))
						
						objAccntFileStream.WriteLine("")
						
						' To store the proxy settings to an array variables
						
						ReDim Preserve act_ProxyAddress(tmpNewNoOfAccnt)
						act_ProxyAddress(tmpNewNoOfAccnt) = ReadINI(Result & "Proxy", "ProxyAddress", "", strOutputFilename)
						
						ReDim Preserve act_ProxyType(tmpNewNoOfAccnt)
						act_ProxyType(tmpNewNoOfAccnt) = ReadINI(Result & "Proxy", "ProxyType", "", strOutputFilename)
						
						ReDim Preserve act_ProxyUserName(tmpNewNoOfAccnt)
						act_ProxyUserName(tmpNewNoOfAccnt) = ReadINI(Result & "Proxy", "ProxyUserName", "", strOutputFilename)
						
						ReDim Preserve act_ProxyPassword(tmpNewNoOfAccnt)
						act_ProxyPassword(tmpNewNoOfAccnt) = ReadINI(Result & "Proxy", "ProxyPassword", "", strOutputFilename)
						
						ReDim Preserve act_AccntName(tmpNewNoOfAccnt)
						act_AccntName(tmpNewNoOfAccnt) = Result
						
						ReDim Preserve act_FromName(tmpNewNoOfAccnt)
						act_FromName(tmpNewNoOfAccnt) = ReadINI(Result & "From", "Name", "", strOutputFilename)
						
						ReDim Preserve act_FromAddress(tmpNewNoOfAccnt)
						act_FromAddress(tmpNewNoOfAccnt) = ReadINI(Result & "From", "Email", "", strOutputFilename)
						
						ReDim Preserve act_UserName(tmpNewNoOfAccnt)
						act_UserName(tmpNewNoOfAccnt) = ReadINI(Result & "Logon", "Username", "", strOutputFilename)
						
						ReDim Preserve act_Password(tmpNewNoOfAccnt)
						act_Password(tmpNewNoOfAccnt) = ReadINI(Result & "Logon", "Password", "", strOutputFilename)
						
						ReDim Preserve act_POP3Server(tmpNewNoOfAccnt)
						act_POP3Server(tmpNewNoOfAccnt) = ReadINI(Result & "Receive", "Server", "", strOutputFilename)
						
						ReDim Preserve act_SMTPServer(tmpNewNoOfAccnt)
						act_SMTPServer(tmpNewNoOfAccnt) = ReadINI(Result & "Send", "Server", "", strOutputFilename)
						
						ReDim Preserve act_Signatures(tmpNewNoOfAccnt)
						' The signature text comes from a per-account file named Sig plus
						' g_DataFileExtension in the account's folder. When that file is absent,
						' the freshly grown slot stays Nothing.
						If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Result & "\Sig" & g_DataFileExtension) Then
							strAccntFileStream = New StreamReader(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Result & "\Sig" & g_DataFileExtension)
							act_Signatures(tmpNewNoOfAccnt) = strAccntFileStream.ReadToEnd
							strAccntFileStream.Close()
						End If
						
					ElseIf Trim(LCase(Result)) = Trim(LCase(txtAccntName.Text)) Then
						'updating the new variable value
						ReDim Preserve act_AccntName(tmpNewNoOfAccnt)
						act_AccntName(tmpNewNoOfAccnt) = Result
						ReDim Preserve act_FromName(tmpNewNoOfAccnt)
						act_FromName(tmpNewNoOfAccnt) = Trim(txtFromName.Text)
						ReDim Preserve act_FromAddress(tmpNewNoOfAccnt)
						act_FromAddress(tmpNewNoOfAccnt) = Trim(txtFromAddress.Text)
						ReDim Preserve act_UserName(tmpNewNoOfAccnt)
						act_UserName(tmpNewNoOfAccnt) = Trim(txtUserName.Text)
						ReDim Preserve act_Password(tmpNewNoOfAccnt)
						act_Password(tmpNewNoOfAccnt) = Trim(txtPassword.Text)
						ReDim Preserve act_POP3Server(tmpNewNoOfAccnt)
						act_POP3Server(tmpNewNoOfAccnt) = Trim(txtPop3Server.Text)
						ReDim Preserve act_POP3Port(tmpNewNoOfAccnt)
						act_POP3Port(tmpNewNoOfAccnt) = Trim(txtPOP3Port.Text)
						ReDim Preserve act_SMTPServer(tmpNewNoOfAccnt)
						act_SMTPServer(tmpNewNoOfAccnt) = Trim(txtSMTPServer.Text)
						ReDim Preserve act_SMTPPort(tmpNewNoOfAccnt)
						act_SMTPPort(tmpNewNoOfAccnt) = Trim(txtSMTPPort.Text)
						
						'updating account.ini
						objAccntFileStream.WriteLine("[" & Result & "From]")
						objAccntFileStream.WriteLine("Name=" & Trim(txtFromName.Text))
						objAccntFileStream.WriteLine("Email=" & Trim(txtFromAddress.Text))
						objAccntFileStream.WriteLine("")
						''write Username, Password,....
						objAccntFileStream.WriteLine("[" & Result & "Logon]")
						objAccntFileStream.WriteLine("Username=" & Trim(txtUserName.Text))
						objAccntFileStream.WriteLine("Password=" & Trim(txtPassword.Text))
						objAccntFileStream.WriteLine("")
						''write Servers,....
						objAccntFileStream.WriteLine("[" & Result & "Receive]")
						objAccntFileStream.WriteLine("Server=" & Trim(txtPop3Server.Text))
						objAccntFileStream.WriteLine("Port=" & Trim(txtPOP3Port.Text))
						' LeaveMail is always written as 1 here, whatever was stored before,
						' because the form offers no field for it.
						objAccntFileStream.WriteLine("LeaveMail=1")
						ReDim Preserve act_LeaveMail(tmpNewNoOfAccnt)
						act_LeaveMail(tmpNewNoOfAccnt) = 1
						
						ReDim Preserve act_POPSSL(tmpNewNoOfAccnt)
						If CBoxPOPSSL.Checked = True Then
							objAccntFileStream.WriteLine("POPSSL=1")
							act_POPSSL(tmpNewNoOfAccnt) = 1
						Else
							objAccntFileStream.WriteLine("POPSSL=0")
							act_POPSSL(tmpNewNoOfAccnt) = 0
						End If
						objAccntFileStream.WriteLine("")
						
						objAccntFileStream.WriteLine("[" & Result & "Send]")
						
						objAccntFileStream.WriteLine("Server=" & Trim(txtSMTPServer.Text))
						objAccntFileStream.WriteLine("Port=" & Trim(txtSMTPPort.Text))
						ReDim Preserve act_LogonPOP3(tmpNewNoOfAccnt)
						If CBoxAuth.Checked = True Then
							objAccntFileStream.WriteLine("LogonPOP=1")
							act_LogonPOP3(tmpNewNoOfAccnt) = 1
						Else
							objAccntFileStream.WriteLine("LogonPOP=0")
							act_LogonPOP3(tmpNewNoOfAccnt) = 0
						End If
						
						ReDim Preserve act_SMTPSSL(tmpNewNoOfAccnt)
						If CBoxSMTPSSL.Checked = True Then
							objAccntFileStream.WriteLine("SMTPSSL=1")
							act_SMTPSSL(tmpNewNoOfAccnt) = 1
						Else
							objAccntFileStream.WriteLine("SMTPSSL=0")
							act_SMTPSSL(tmpNewNoOfAccnt) = 0
						End If
						
						ReDim Preserve act_RTLDoc(tmpNewNoOfAccnt)
						If RadioButtonRightToLeft.Checked = True Then
							objAccntFileStream.WriteLine("RTLDoc=1")
							act_RTLDoc(tmpNewNoOfAccnt) = 1
						Else
							objAccntFileStream.WriteLine("RTLDoc=0")
							act_RTLDoc(tmpNewNoOfAccnt) = 0
						End If
						
						ReDim Preserve act_AddSignature(tmpNewNoOfAccnt)
						ReDim Preserve act_NoSigReply(tmpNewNoOfAccnt)
						ReDim Preserve act_Signatures(tmpNewNoOfAccnt)
						' A tmp_AddSignature of -1 means no pending signature values, so the
						' settings captured into the p_ variables from the old arrays are written
						' back instead.
						If tmp_AddSignature <> -1 Then
							'To store the value from tmp variable to the main file 
							objAccntFileStream.WriteLine("[" & Result & "Sig]")
							objAccntFileStream.WriteLine("AddSig=" & CStr(tmp_AddSignature))
							objAccntFileStream.WriteLine("NoSigReply=" & CStr(tmp_NoSigReply))
							objAccntFileStream.WriteLine("")
							
							'updating array variable value
							act_AddSignature(tmpNewNoOfAccnt) = tmp_AddSignature
							act_NoSigReply(tmpNewNoOfAccnt) = tmp_NoSigReply
							act_Signatures(tmpNewNoOfAccnt) = tmp_Signatures
						Else
							objAccntFileStream.WriteLine("[" & Result & "Sig]")
							objAccntFileStream.WriteLine("AddSig=" & CStr(p_AddSignature))
							objAccntFileStream.WriteLine("NoSigReply=" & CStr(p_NoSigReply))
							objAccntFileStream.WriteLine("")
							
							'updating array variable value
							act_AddSignature(tmpNewNoOfAccnt) = p_AddSignature
							act_NoSigReply(tmpNewNoOfAccnt) = p_NoSigReply
							act_Signatures(tmpNewNoOfAccnt) = p_Signatures
							
						End If
						
						'update accountX_sig.fsf
						UpdateSig(Result)
						
						'update accountX_logonsmtp.fsf
						UpdateLogonSMTP(Result)
						
						' To store the proxy settings to an array variables
						ReDim Preserve act_ProxyEnable(tmpNewNoOfAccnt)
						ReDim Preserve act_ProxyAddress(tmpNewNoOfAccnt)
						act_ProxyAddress(tmpNewNoOfAccnt) = Trim(txtProxyAddress.Text)
						ReDim Preserve act_ProxyPort(tmpNewNoOfAccnt)
						act_ProxyPort(tmpNewNoOfAccnt) = Trim(txtProxyPort.Text)
						ReDim Preserve act_ProxyType(tmpNewNoOfAccnt)
						ReDim Preserve act_ProxyAuth(tmpNewNoOfAccnt)
						ReDim Preserve act_ProxyUserName(tmpNewNoOfAccnt)
						act_ProxyUserName(tmpNewNoOfAccnt) = Trim(txtProxyUser.Text)
						ReDim Preserve act_ProxyPassword(tmpNewNoOfAccnt)
						act_ProxyPassword(tmpNewNoOfAccnt) = Trim(txtProxyPassword.Text)
						
						'write proxy settings
						objAccntFileStream.WriteLine("")
						objAccntFileStream.WriteLine("[" & Result & "Proxy]")
						If CBoxEnableProxy.Checked = True Then
							objAccntFileStream.WriteLine("ProxyEnable=1")
							act_ProxyEnable(tmpNewNoOfAccnt) = 1
						Else
							objAccntFileStream.WriteLine("ProxyEnable=0")
							act_ProxyEnable(tmpNewNoOfAccnt) = 0
						End If
						objAccntFileStream.WriteLine("ProxyAddress=" & Trim(txtProxyAddress.Text))
						objAccntFileStream.WriteLine("ProxyPort=" & Trim(txtProxyPort.Text))
						
						' The proxy type is SOCKS4 or SOCKS5 when that button is checked, and HTTP
						' otherwise, including when no button is checked.
						If RadioButtonSocks4.Checked Then
							objAccntFileStream.WriteLine("ProxyType=SOCKS4")
							act_ProxyType(tmpNewNoOfAccnt) = "SOCKS4"
						ElseIf RadioButtonSocks5.Checked Then
							objAccntFileStream.WriteLine("ProxyType=SOCKS5")
							act_ProxyType(tmpNewNoOfAccnt) = "SOCKS5"
						Else
							objAccntFileStream.WriteLine("ProxyType=HTTP")
							act_ProxyType(tmpNewNoOfAccnt) = "HTTP"
						End If
						If CBoxNeedProxyAuth.Checked Then
							objAccntFileStream.WriteLine("ProxyAuth=1")
							act_ProxyAuth(tmpNewNoOfAccnt) = 1
						Else
							objAccntFileStream.WriteLine("ProxyAuth=0")
							act_ProxyAuth(tmpNewNoOfAccnt) = 0
						End If
						objAccntFileStream.WriteLine("ProxyUserName=" & Trim(txtProxyUser.Text))
						objAccntFileStream.WriteLine("ProxyPassword=" & Trim(txtProxyPassword.Text))
						objAccntFileStream.WriteLine("")
					End If
				End If
			Next ctr
			
			'add new account INI details
			If AccntFlag = "Add" Then
				' The new account is appended after all copied ones. Its slot matches the header
				' count written earlier: two stored accounts give a header of 3 and a new section
				' [Accnt3].
				tmpNewNoOfAccnt = tmpNewNoOfAccnt + 1
				
				'updating the new variable value
				tmpLastAccnt = Trim(txtAccntName.Text)
				
				ReDim Preserve act_AccntName(tmpNewNoOfAccnt)
				act_AccntName(tmpNewNoOfAccnt) = tmpLastAccnt
				ReDim Preserve act_FromName(tmpNewNoOfAccnt)
				act_FromName(tmpNewNoOfAccnt) = Trim(txtFromName.Text)
				ReDim Preserve act_FromAddress(tmpNewNoOfAccnt)
				act_FromAddress(tmpNewNoOfAccnt) = Trim(txtFromAddress.Text)
				ReDim Preserve act_UserName(tmpNewNoOfAccnt)
				act_UserName(tmpNewNoOfAccnt) = Trim(txtUserName.Text)
				ReDim Preserve act_Password(tmpNewNoOfAccnt)
				act_Password(tmpNewNoOfAccnt) = Trim(txtPassword.Text)
				ReDim Preserve act_POP3Server(tmpNewNoOfAccnt)
				act_POP3Server(tmpNewNoOfAccnt) = Trim(txtPop3Server.Text)
				ReDim Preserve act_POP3Port(tmpNewNoOfAccnt)
				act_POP3Port(tmpNewNoOfAccnt) = Trim(txtPOP3Port.Text)
				ReDim Preserve act_SMTPServer(tmpNewNoOfAccnt)
				act_SMTPServer(tmpNewNoOfAccnt) = Trim(txtSMTPServer.Text)
				ReDim Preserve act_SMTPPort(tmpNewNoOfAccnt)
				act_SMTPPort(tmpNewNoOfAccnt) = Trim(txtSMTPPort.Text)
				
				'updating account.ini
				objAccntFileStream.WriteLine("[Accnt" & tmpNewNoOfAccnt & "]")
				objAccntFileStream.WriteLine("Name=" & Trim(tmpLastAccnt))
				objAccntFileStream.WriteLine("")
				
				objAccntFileStream.WriteLine("[" & tmpLastAccnt & "From]")
				objAccntFileStream.WriteLine("Name=" & Trim(txtFromName.Text))
				objAccntFileStream.WriteLine("Email=" & Trim(txtFromAddress.Text))
				objAccntFileStream.WriteLine("")
				''write Username, Password,....
				objAccntFileStream.WriteLine("[" & tmpLastAccnt & "Logon]")
				objAccntFileStream.WriteLine("Username=" & Trim(txtUserName.Text))
				objAccntFileStream.WriteLine("Password=" & Trim(txtPassword.Text))
				objAccntFileStream.WriteLine("")
				''write Servers,....
				objAccntFileStream.WriteLine("[" & tmpLastAccnt & "Receive]")
				objAccntFileStream.WriteLine("Server=" & Trim(txtPop3Server.Text))
				objAccntFileStream.WriteLine("Port=" & Trim(txtPOP3Port.Text))
				objAccntFileStream.WriteLine("LeaveMail=1")
				ReDim Preserve act_LeaveMail(tmpNewNoOfAccnt)
				act_LeaveMail(tmpNewNoOfAccnt) = 1
				
				ReDim Preserve act_POPSSL(tmpNewNoOfAccnt)
				If CBoxPOPSSL.Checked = True Then
					objAccntFileStream.WriteLine("POPSSL=1")
					act_POPSSL(tmpNewNoOfAccnt) = 1
				Else
					objAccntFileStream.WriteLine("POPSSL=0")
					act_POPSSL(tmpNewNoOfAccnt) = 0
				End If
				objAccntFileStream.WriteLine("")
				
				objAccntFileStream.WriteLine("[" & tmpLastAccnt & "Send]")
				objAccntFileStream.WriteLine("Server=" & Trim(txtSMTPServer.Text))
				objAccntFileStream.WriteLine("Port=" & Trim(txtSMTPPort.Text))
				
				ReDim Preserve act_LogonPOP3(tmpNewNoOfAccnt)
				If CBoxAuth.Checked = True Then
					objAccntFileStream.WriteLine("LogonPOP=1")
					act_LogonPOP3(tmpNewNoOfAccnt) = 1
				Else
					objAccntFileStream.WriteLine("LogonPOP=0")
					act_LogonPOP3(tmpNewNoOfAccnt) = 0
				End If
				
				ReDim Preserve act_SMTPSSL(tmpNewNoOfAccnt)
				If CBoxSMTPSSL.Checked = True Then
					objAccntFileStream.WriteLine("SMTPSSL=1")
					act_SMTPSSL(tmpNewNoOfAccnt) = 1
				Else
					objAccntFileStream.WriteLine("SMTPSSL=0")
					act_SMTPSSL(tmpNewNoOfAccnt) = 0
				End If
				
				ReDim Preserve act_RTLDoc(tmpNewNoOfAccnt)
				If RadioButtonRightToLeft.Checked = True Then
					objAccntFileStream.WriteLine("RTLDoc=1")
					act_RTLDoc(tmpNewNoOfAccnt) = 1
				Else
					objAccntFileStream.WriteLine("RTLDoc=0")
					act_RTLDoc(tmpNewNoOfAccnt) = 0
				End If
				
				ReDim Preserve act_AddSignature(tmpNewNoOfAccnt)
				ReDim Preserve act_NoSigReply(tmpNewNoOfAccnt)
				ReDim Preserve act_Signatures(tmpNewNoOfAccnt)
				
				' For a new account with no pending signature values (-1), the signature is
				' written as off, with NoSigReply 0 and an empty text.
				If tmp_AddSignature <> -1 Then
					'To store the value from tmp variable to the main file 
					objAccntFileStream.WriteLine("[" & tmpLastAccnt & "Sig]")
					objAccntFileStream.WriteLine("AddSig=" & CStr(tmp_AddSignature))
					objAccntFileStream.WriteLine("NoSigReply=" & CStr(tmp_NoSigReply))
					objAccntFileStream.WriteLine("")
					
					'updating array variable value
					act_AddSignature(tmpNewNoOfAccnt) = tmp_AddSignature
					act_NoSigReply(tmpNewNoOfAccnt) = tmp_NoSigReply
					act_Signatures(tmpNewNoOfAccnt) = tmp_Signatures
				Else
					objAccntFileStream.WriteLine("[" & tmpLastAccnt & "Sig]")
					objAccntFileStream.WriteLine("AddSig=0")
					objAccntFileStream.WriteLine("NoSigReply=0")
					objAccntFileStream.WriteLine("")
					
					'updating array variable value
					act_AddSignature(tmpNewNoOfAccnt) = 0
					act_NoSigReply(tmpNewNoOfAccnt) = 0
					act_Signatures(tmpNewNoOfAccnt) = ""
					
				End If
				
				' To store the proxy settings to an array variables
				ReDim Preserve act_ProxyEnable(tmpNewNoOfAccnt)
				ReDim Preserve act_ProxyAddress(tmpNewNoOfAccnt)
				act_ProxyAddress(tmpNewNoOfAccnt) = Trim(txtProxyAddress.Text)
				ReDim Preserve act_ProxyPort(tmpNewNoOfAccnt)
				act_ProxyPort(tmpNewNoOfAccnt) = Trim(txtProxyPort.Text)
				ReDim Preserve act_ProxyType(tmpNewNoOfAccnt)
				ReDim Preserve act_ProxyAuth(tmpNewNoOfAccnt)
				ReDim Preserve act_ProxyUserName(tmpNewNoOfAccnt)
				act_ProxyUserName(tmpNewNoOfAccnt) = Trim(txtProxyUser.Text)
				ReDim Preserve act_ProxyPassword(tmpNewNoOfAccnt)
				act_ProxyPassword(tmpNewNoOfAccnt) = Trim(txtProxyPassword.Text)
				
				'write proxy settings
				objAccntFileStream.WriteLine("")
				objAccntFileStream.WriteLine("[" & tmpLastAccnt & "Proxy]")
				If CBoxEnableProxy.Checked = True Then
					objAccntFileStream.WriteLine("ProxyEnable=1")
					act_ProxyEnable(tmpNewNoOfAccnt) = 1
				Else
					objAccntFileStream.WriteLine("ProxyEnable=0")
					act_ProxyEnable(tmpNewNoOfAccnt) = 0
				End If
				objAccntFileStream.WriteLine("ProxyAddress=" & Trim(txtProxyAddress.Text))
				objAccntFileStream.WriteLine("ProxyPort=" & Trim(txtProxyPort.Text))
				If RadioButtonSocks4.Checked Then
					objAccntFileStream.WriteLine("ProxyType=SOCKS4")
					act_ProxyType(tmpNewNoOfAccnt) = "SOCKS4"
				ElseIf RadioButtonSocks5.Checked Then
					objAccntFileStream.WriteLine("ProxyType=SOCKS5")
					act_ProxyType(tmpNewNoOfAccnt) = "SOCKS5"
				Else
					objAccntFileStream.WriteLine("ProxyType=HTTP")
					act_ProxyType(tmpNewNoOfAccnt) = "HTTP"
				End If
				
				If CBoxNeedProxyAuth.Checked Then
					objAccntFileStream.WriteLine("ProxyAuth=1")
					act_ProxyAuth(tmpNewNoOfAccnt) = 1
				Else
					objAccntFileStream.WriteLine("ProxyAuth=0")
					act_ProxyAuth(tmpNewNoOfAccnt) = 0
				End If
				objAccntFileStream.WriteLine("ProxyUserName=" & Trim(txtProxyUser.Text))
				objAccntFileStream.WriteLine("ProxyPassword=" & Trim(txtProxyPassword.Text))
				objAccntFileStream.WriteLine("")
				
				'checking for new main interface accnt display feature
				'create /readmail at checkmailexist sub
				'create folder and default config files here
				If (FolderExists((System.Windows.Forms.Application.StartupPath & "\" & UserFolder) & "\Account")) And frmManageAccount1.ListView1.Items.Count = 0 Then
					frmMain1.ReplaceAccnt(tmpLastAccnt, 1)
				Else
					frmMain1.CreateNewAccnt(tmpLastAccnt, tmpNewNoOfAccnt)
				End If
				
				'update accountX_sig.fsf
				UpdateSig(tmpLastAccnt)
				
				'update accountX_logonsmtp.fsf
				UpdateLogonSMTP(tmpLastAccnt)
				
				
				'add account in listbox
				
				NewItem = New ListViewItem
				NewItem.Text = tmpLastAccnt
				
				' The list view gains the new name only on the add path. When editing, the name
				' cannot change, so the list is left alone.
				frmManageAccount1.ListView1.Items.Add(NewItem)
			End If
			
			' The writer is closed before the file is wiped or encrypted, so all buffered lines
			' are on disk first.
			objAccntFileStream.Close()
			
			' The decrypted copy is wiped as soon as account.ini is complete, since nothing below
			' reads it.
			If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\tp_account.ini") Then
				STWipe(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\tp_account.ini")
			End If
			
			'Encrypting the ACCOUNT.INI file
			strAccountFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.ini"
			strOutputFilename = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.stp"
			
			' The old account.stp is deleted only when there is an account.ini to encrypt in its
			' place.
			If FileExists(strOutputFilename) And FileExists(strAccountFile) Then
				System.IO.File.Delete(strOutputFilename)
			End If
			
			If FileExists(strAccountFile) Then
				' The plain account.ini is wiped only once the whole account.stp (always longer
				' than its plain text) is written.
				objEncDecFile.EncryptFile128Bit(strAccountFile, strOutputFilename, g_Password)
				If FileExists(strOutputFilename) AndAlso FileLen(strOutputFilename) > FileLen(strAccountFile) Then STWipe(strAccountFile)
			Else
				' Without account.ini there is nothing to encrypt, and only the error message is
				' shown. The form still closes below.
				MsgBox(LoadAString(630), MsgBoxStyle.Critical, LoadAString(229))
			End If
			objEncDecFile = Nothing
			' boolDelete is set only on this success path. The Catch block leaves it as it was.
			boolDelete = True
			
			' PublishAccnt runs only after a new account has been written and encrypted. An edit
			' does not call it.
			If AccntFlag = "Add" Then
				frmMain1.PublishAccnt()
			End If
			
			' The form closes only after a full save. On any exception the Catch block runs
			' instead and the form stays open.
			Me.Close()
		Catch Errstr As Exception
			' The writer is closed and the plain account files are wiped while account.stp remains.
			If Not objAccntFileStream Is Nothing Then
				objAccntFileStream.Close()
			End If
			If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\tp_account.ini") Then
				STWipe(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\tp_account.ini")
			End If
			' account.ini is wiped only when account.stp also exists. Otherwise the plain file is
			' left as the only remaining copy.
			If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.stp") And FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.ini") Then
				STWipe(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.ini")
			End If
			' The exception message is shown as is, under a fixed caption, and the user can
			' correct the form and press OK again.
			MsgBox(Errstr.Message.ToString, MsgBoxStyle.Critical, "frmSetting-OK")
		End Try
	End Sub
	
End Class
