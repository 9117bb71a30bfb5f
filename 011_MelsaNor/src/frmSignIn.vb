''' <summary>
''' A license sign-in form: it takes a user name, a password and a sixteen-character key split over
''' four boxes, checks the user against a server, then sends the key for activation and finally has
''' myLicense activate it locally. Load and LoadCaption fill the captions and device details. The
''' key boxes uppercase what is typed and move focus forward or back between boxes. cmdSignIn_Click
''' posts each request, and ParseSerial1 and ParseSerial2 parse the replies into the shared fields
''' tmp_uid and tmp_result, which the handler reads straight after each parse. The shared flags
''' boolOpen and boolIn decide what the Closed handler opens next: a reminder form or nothing.
''' </summary>
Public Class frmSignIn
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Filled only by ParseSerial1 or ParseSerial2, each of which first resets both to empty, so a
	''' tag missing from a reply leaves the value blank rather than stale.
	''' </summary>
	Private tmp_uid, tmp_result As String
	''' <summary>
	''' Counts sign-in attempts that passed the key-length check; Load resets it, and once it
	''' exceeds 2 the next press ends the application.
	''' </summary>
	Private dwRetry As Integer

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' Brand label rules: with maker and product it shows "Maker (Product)", with only a maker it
	''' shows the maker, with only a product it shows "-- (Product)", and with neither the designer
	''' text stays. Any error shows its description in a message box.
	''' </summary>
	Private Sub frmSignIn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error GoTo L0
		Call LoadCaption()
		If Trim$(myLicense.ManufactureName) <> "" And Trim$(myLicense.ProductName) <> "" Then
			lbBrandVal.Text = myLicense.ManufactureName & " (" & myLicense.ProductName & ")"
		ElseIf Trim$(myLicense.ManufactureName) <> "" Then
			lbBrandVal.Text = Trim$(myLicense.ManufactureName)
		ElseIf Trim$(myLicense.ProductName) <> "" Then
			lbBrandVal.Text = "-- (" & Trim$(myLicense.ProductName) & ")"
		End If
		' Shows "serial/VID/PID" only when the serial number is not blank after trimming.
		If Trim$(myLicense.SerialNumber) <> "" And Trim$((myLicense).SerialNumber) <> "" And Trim$((myLicense).SerialNumber) <> "" Then
			lbserial.Text = myLicense.SerialNumber & "/" & myLicense.VID & "/" & myLicense.PID
		End If
		' Marks the form as open so the Closed handler knows it may need to show the reminder.
		boolOpen = True
		dwRetry = 0
		Exit Sub
L0:
		MsgBox(LoadLicString(524) & Err.Description, 16, LoadLicString(301))
	End Sub

	''' <summary>
	''' At exactly four characters, focus jumps to the next box. Otherwise the caret is put back at
	''' the end, because replacing Text to uppercase it moves the caret.
	''' </summary>
	Private Sub txtkey1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey1.TextChanged
		On Error Resume Next
		If Len(txtkey1.Text) = 4 Then
			txtkey1.Text = UCase$(txtkey1.Text)
			txtkey2.Focus()
		Else
			txtkey1.Text = UCase$(txtkey1.Text)
			txtkey1.SelectionStart = Len(txtkey1.Text)
		End If
	End Sub
	
	''' <summary>
	''' If the form closes while still marked open and no sign-in has happened (boolIn False), a
	''' reminder form is shown. The New button, and a successful sign-in when boolIn is False, clear
	''' boolOpen first to suppress this.
	''' </summary>
	Private Sub frmSignIn_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		If boolOpen = True Then
			'to insert a form when this form is closed without sign in
			If boolIn = False Then
				Dim newreminder As New frmreminder
				newreminder.Show()
			End If
		End If
	End Sub

	Private Sub txtkey2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey2.TextChanged
		On Error Resume Next
		If Len(txtkey2.Text) = 4 Then
			txtkey2.Text = UCase$(txtkey2.Text)
			txtkey3.Focus()
		Else
			txtkey2.Text = UCase$(txtkey2.Text)
			txtkey2.SelectionStart = Len(txtkey2.Text)
		End If
	End Sub

	Private Sub txtkey3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey3.TextChanged
		On Error Resume Next
		If Len(txtkey3.Text) = 4 Then
			txtkey3.Text = UCase$(txtkey3.Text)
			txtkey4.Focus()
		Else
			txtkey3.Text = UCase$(txtkey3.Text)
			txtkey3.SelectionStart = Len(txtkey3.Text)
		End If
	End Sub

	Private Sub txtkey4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey4.TextChanged
		On Error Resume Next
		If Len(txtkey4.Text) = 4 Then
			txtkey4.Text = UCase$(txtkey4.Text)
			cmdSignIn.Focus()
		Else
			txtkey4.Text = UCase$(txtkey4.Text)
			txtkey4.SelectionStart = Len(txtkey4.Text)
		End If
	End Sub

	''' <summary>
	''' Backspace (character code 8) in an empty box moves focus to the previous box, with the caret
	''' at its end, so deleting can carry across boxes. A character with code 0 is swallowed.
	''' txtkey1 has no such handler because there is no box before it.
	''' </summary>
	Private Sub txtkey4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey4.KeyPress
		Dim KeyBack As Short = Asc(e.KeyChar)
		On Error Resume Next
		If KeyBack = 8 Then
			If Trim$(txtkey4.Text) = "" Then
				txtkey3.Focus()
				txtkey3.SelectionStart = Len(txtkey3.Text)
			End If
		End If
		If KeyBack = 0 Then
			e.Handled = True
		End If
	End Sub

	Private Sub txtkey3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey3.KeyPress
		Dim KeyBack As Short = Asc(e.KeyChar)
		On Error Resume Next
		If KeyBack = 8 Then
			If Trim$(txtkey3.Text) = "" Then
				txtkey2.Focus()
				txtkey2.SelectionStart = Len(txtkey2.Text)
			End If
		End If
		If KeyBack = 0 Then
			e.Handled = True
		End If
	End Sub

	Private Sub txtkey2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey2.KeyPress
		Dim KeyBack As Short = Asc(e.KeyChar)
		On Error Resume Next
		If KeyBack = 8 Then
			If Trim$(txtkey2.Text) = "" Then
				txtkey1.Focus()
				txtkey1.SelectionStart = Len(txtkey1.Text)
			End If
		End If
		If KeyBack = 0 Then
			e.Handled = True
		End If
	End Sub

	''' <summary>
	''' Each resource string replaces a caption only when it is non-blank, so the designer text
	''' remains if a string is missing. The window title has %ProgramName replaced with
	''' g_OEMProgramName, ignoring case.
	''' </summary>
	Private Sub LoadCaption()
		On Error GoTo L0
		If Trim$(LoadLicString(302)) <> "" Then Me.Text = Replace(LoadLicString(302), "%ProgramName", g_OEMProgramName, 1, -1, CompareMethod.Text)
		If Trim$(LoadLicString(550)) <> "" Then lbTitle.Text = LoadLicString(550)
		If Trim$(LoadLicString(551)) <> "" Then lbuser.Text = LoadLicString(551) & ":"
		If Trim$(LoadLicString(552)) <> "" Then lbpwd.Text = LoadLicString(552) & ":"
		If Trim$(LoadLicString(553)) <> "" Then lblickey.Text = LoadLicString(553) & ":"

		If Trim$(LoadLicString(548)) <> "" Then lbBrand.Text = LoadLicString(548)
		If Trim$(LoadLicString(504)) <> "" Then lbserialinfo.Text = LoadLicString(504)
		If Trim$(LoadLicString(555)) <> "" Then lbnew.Text = LoadLicString(555)

		If Trim$(LoadLicString(114)) <> "" Then cmdSignIn.Text = LoadLicString(114)
		If Trim$(LoadLicString(101)) <> "" Then cmdCancel.Text = LoadLicString(101)
		If Trim$(LoadLicString(119)) <> "" Then cmdNew.Text = LoadLicString(119)

		' Language IDs 0804 and 0404 get font size 9 and every other language gets size 8. The
		' title is bold in both cases.
		Select Case szLangid
			Case "0804", "0404"
				lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Bold)
				lbuser.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				lbpwd.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				lblickey.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				lbBrand.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				lbserialinfo.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				lbnew.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				cmdSignIn.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				cmdNew.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
			Case Else
				lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Bold)
				lbuser.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				lbpwd.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				lblickey.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				lbBrand.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				lbserialinfo.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				lbnew.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				cmdSignIn.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				cmdNew.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
		End Select
		Exit Sub
L0:
		MsgBox(LoadLicString(524) & Err.Description, 16, LoadLicString(301))
	End Sub
	
	''' <summary>
	''' Depends on myLicense.NumSerialDetect. With 1 it goes straight on. With -1 it reports the
	''' first entry's maker and product, or a generic message, and closes. With 0 it warns and
	''' closes. With any other count it lets the user pick a device in a modal dialog. It then
	''' refreshes the brand and serial labels by the same rules as Load. Errors skip silently to the
	''' end.
	''' </summary>
	Public Sub CheckUSBDevice()
		On Error GoTo L0
		Dim newfrmSelectUSB As frmSelectUSB
		Select Case myLicense.NumSerialDetect
			Case 1
			Case -1
				If Trim$(myLicense.GetArrManuName(1)) <> "" And Trim$(myLicense.GetArrProdName(1)) <> "" Then
					MsgBox(LoadLicString(546) & " " & myLicense.GetArrManuName(1) & "(" & myLicense.GetArrProdName(1) & ")", 16, LoadLicString(301))
				ElseIf Trim$(myLicense.GetArrManuName(1)) <> "" Then
					MsgBox(LoadLicString(546) & " " & myLicense.GetArrManuName(1), 16, LoadLicString(301))
				Else
					MsgBox(LoadLicString(547), 16, LoadLicString(301))
				End If
				Me.Close()
			Case 0
				MsgBox(LoadLicString(518), 48, LoadLicString(301))
				Me.Close()
			Case Else
				boolOK = False
				newfrmSelectUSB = New frmSelectUSB
				' ShowDialog blocks until the dialog closes, so boolOK is read after the choice.
				' It was cleared just before, so a dialog that never sets it counts as a cancel
				' and this form closes.
				newfrmSelectUSB.ShowDialog()
				If boolOK = False Then
					Me.Close()
				End If
		End Select
		If Trim$(myLicense.ManufactureName) <> "" And Trim$(myLicense.ProductName) <> "" Then
			lbBrandVal.Text = myLicense.ManufactureName & " (" & myLicense.ProductName & ")"
		ElseIf Trim$(myLicense.ManufactureName) <> "" Then
			lbBrandVal.Text = Trim$(myLicense.ManufactureName)
		ElseIf Trim$(myLicense.ProductName) <> "" Then
			lbBrandVal.Text = "-- (" & Trim$(myLicense.ProductName) & ")"
		End If
		If Trim$(myLicense.SerialNumber) <> "" And Trim$((myLicense).SerialNumber) <> "" And Trim$((myLicense).SerialNumber) <> "" Then
			lbserial.Text = myLicense.SerialNumber & "/" & myLicense.VID & "/" & myLicense.PID
		End If
L0:
	End Sub

	''' <summary>
	''' boolOpen is cleared only when the user is already signed in; otherwise closing shows the
	''' reminder.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		If boolIn Then
			boolOpen = False
		End If
		Me.Close()
	End Sub

	Private Sub cmdSignIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSignIn.Click
		Dim responseString As String
		Dim resultcode As Integer
		Dim newfrmLogin As frmLogin
		Dim frmwait As frmstatus1
		Dim sPostData, sInitUrl, tmpLicenseKey, sheader As String
		Dim strUser, strPwd As String
		Dim bresult As Boolean
		Dim intRetry As Integer
		On Error GoTo L1

		' Each box must hold exactly four characters. For example, boxes ABCD, EFGH, IJKL and MNOP
		' give the key ABCDEFGHIJKLMNOP, joined without separators.
		If Len((txtkey1).Text) <> 4 Or Len((txtkey2).Text) <> 4 Or Len((txtkey3).Text) <> 4 Or Len((txtkey4).Text) <> 4 Then
			MsgBox(LoadLicString(507), 16, LoadLicString(301))
		Else
			' dwRetry is tested before it is incremented, so attempts one to three go ahead and a
			' fourth press ends the application through End.
			If dwRetry > 2 Then
				MsgBox(LoadLicString(525), 16, LoadLicString(301))
				End
			Else
				intRetry = 0
				dwRetry += 1

				strUser = Trim$(Me.txtuser.Text)
				strPwd = Trim$(Me.txtpwd.Text)
				tmpLicenseKey = txtkey1.Text & txtkey2.Text & txtkey3.Text & txtkey4.Text
				sPostData = "RecordOperation=SignIn&UserName=" & strUser & "&UserPassword=" & strPwd
				sInitUrl = LoadResString(2000)
				frmwait = New frmstatus1
' Retry target: if the first user check fails while intRetry is 0, the handler waits 200 ms and
' posts the same sign-in request once more before reporting an error.
L2:
				Me.Enabled = False
				Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				frmwait.Show()
				' Lets the wait form paint before the blocking UrlPost call.
				System.Windows.Forms.Application.DoEvents()
				If Trim$(LoadLicString(579)) <> "" Then frmwait.lbdesc.Text = LoadLicString(579)
				Call frmwait.Refresh()
				System.Windows.Forms.Application.DoEvents()

				responseString = ""
				responseString = UrlPost(sInitUrl, sPostData, sheader, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Nothing, Nothing)
				responseString = Trim$(responseString)
				Me.Enabled = True
				Me.Cursor = System.Windows.Forms.Cursors.Default
				bresult = True

				' sheader is examined after the call; a value starting with "2" counts as an HTTP
				' success class.
				If Len(sheader) > 0 Then
					If sheader.Substring(0, 1) = "2" Then
						bresult = True
					End If
				End If
				' The user is accepted only when the parsed result is "0" and the returned uid
				' equals the trimmed user name typed into the form.
				If Trim$(responseString) <> "" And bresult = True Then
					Call ParseSerial1(responseString)
					If tmp_result = "0" And tmp_uid = strUser Then
						sPostData = "uid=" & strUser & "&lic=" & tmpLicenseKey & "&appid=MM"
						sInitUrl = LoadResString(2002)
						Me.Enabled = False
						Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
						If Trim$(LoadLicString(581)) <> "" Then
							frmwait.lbdesc.Text = LoadLicString(581)
						Else
							frmwait.lbdesc.Text = "Activating product..."
						End If
						Call frmwait.Refresh()
						System.Windows.Forms.Application.DoEvents()

						responseString = UrlPost(sInitUrl, sPostData, sheader, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Nothing, Nothing)
						responseString = Trim$(responseString)
						Me.Enabled = True
						Me.Cursor = System.Windows.Forms.Cursors.Default
						' For activation, success starts false and becomes true when the reply
						' yields a non-empty status or the header starts with "2".
						bresult = False
						If Trim$(responseString) <> "" Then
							Call ParseSerial2(responseString)
							If tmp_result <> "" Then
								bresult = True
							End If
						End If
						If Len(sheader) > 0 Then
							If sheader.Substring(0, 1) = "2" Then
								bresult = True
							End If
						End If
						If Trim$(responseString) <> "" And bresult = True Then
							' The server must confirm with status "0" for this user. The key is
							' stored in TempLicenseKey before ActivateLicense, whose return value
							' must be 1 for success.
							If tmp_result = "0" And tmp_uid = strUser Then
								Me.Enabled = False
								Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
								myLicense.TempLicenseKey = tmpLicenseKey
								resultcode = myLicense.ActivateLicense()
								If resultcode = 1 Then
									boolTrial = False
									Me.Enabled = True
									Me.Cursor = System.Windows.Forms.Cursors.Default
									frmwait.Close()
									MsgBox(Replace(LoadLicString(508), "%s", LoadResString(998), 1, -1, CompareMethod.Text), 64, LoadLicString(305))
								Else
									Me.Enabled = True
									Me.Cursor = System.Windows.Forms.Cursors.Default
									frmwait.Close()
									MsgBox(LoadLicString(556), 16, LoadLicString(302))
									Exit Sub
								End If
							Else
								frmwait.Close()
								MsgBox(LoadLicString(556), 16, LoadLicString(302))
								Exit Sub

							End If
						Else
							frmwait.Close()
							If Trim$(sheader) = "" Then   'software server error
								MsgBox(LoadLicString(521) & "(Activate Product)", 16, LoadLicString(301))
							Else
								MsgBox(LoadLicString(521) & sheader, 16, LoadLicString(301))
							End If
							Exit Sub
						End If
						' After success, if no sign-in existed before, boolOpen is cleared so
						' closing does not show the reminder, and the login form opens instead.
						If boolIn = False Then
							boolOpen = False
							newfrmLogin = New frmLogin
							newfrmLogin.Show()
						End If
						Me.Close()
					ElseIf intRetry = 0 Then
						intRetry = 1
						System.Threading.Thread.Sleep(200)
						GoTo L2
					Else
						frmwait.Close()
						' An empty tmp_result means the reply held no result tag, so a server
						' error is shown, tagged with the header or "(Verify User)". Otherwise the
						' server rejected the credentials.
						If tmp_result = "" Then
							If Trim$(sheader) = "" Then   'software server error
								MsgBox(LoadLicString(521) & "(Verify User)", 16, LoadLicString(301))
							Else
								MsgBox(LoadLicString(521) & sheader, 16, LoadLicString(301))
							End If
						Else
							MsgBox(LoadLicString(557), 16, LoadLicString(302))
						End If
					End If
				Else
					frmwait.Close()
					MsgBox(LoadLicString(521) & sheader, 16, LoadLicString(301))
				End If
			End If
		End If
		Exit Sub
' Re-enables the form, restores the cursor and closes the wait form before reporting the error.
L1:
		Me.Enabled = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		frmwait.Close()
		MsgBox(LoadLicString(524) & Err.Description, 16, LoadLicString(301))
	End Sub


	''' <summary>
	''' Splits on "&lt;/status&gt;" and scans every chunk except the last, which is text after the
	''' final closing tag. Later blocks overwrite earlier ones, so the last block wins: in the
	''' sample, uid and result end as Error and 1. Offsets are 1-based; for
	''' "&lt;uid&gt;John&lt;/uid&gt;", lFrom is 1 and lTo is 10, so Mid(s, 6, 4) gives John.
	''' </summary>
	Private Sub ParseSerial1(ByVal StrIn As String)
		Dim lFrom, lTo As Integer
		Dim n As Integer
		Dim strFields() As String
		On Error GoTo L0
		tmp_result = ""
		tmp_uid = ""
	
		If Trim$(StrIn) = "" Then Exit Sub
		'<root>
		'<status>
		'<uid>John</uid>
		'<result>0</result>
		'</status>
		'<status>
		'<uid>Error</uid>
		'<result>1</result>
		'</status>
		'</root>

		strFields = Split(StrIn, "</status>")
		For n = 0 To UBound(strFields) - 1
			lFrom = InStr(strFields(n), "<uid>")
			lTo = InStr(strFields(n), "</uid>")
			If lFrom > 0 And lTo > lFrom Then
				tmp_uid = Mid(strFields(n), lFrom + 5, lTo - lFrom - 5)
			End If
			lFrom = InStr(strFields(n), "<result>")
			lTo = InStr(strFields(n), "</result>")
			If lFrom > 0 And lTo > lFrom Then
				tmp_result = Mid(strFields(n), lFrom + 8, lTo - lFrom - 8)
			End If
		Next
L0:

	End Sub
	''' <summary>
	''' Works like ParseSerial1, but splits on "&lt;/register&gt;" and reads the eight-character
	''' "&lt;status&gt;" tag into tmp_result.
	''' </summary>
	Private Sub ParseSerial2(ByVal StrIn As String)
		Dim lFrom, lTo As Integer
		Dim n As Integer
		Dim strFields() As String
		On Error GoTo L0
		tmp_result = ""
		tmp_uid = ""
		If Trim$(StrIn) = "" Then Exit Sub
		strFields = Split(StrIn, "</register>")
		For n = 0 To UBound(strFields) - 1
			lFrom = InStr(strFields(n), "<uid>")
			lTo = InStr(strFields(n), "</uid>")
			If lFrom > 0 And lTo > lFrom Then
				tmp_uid = Mid(strFields(n), lFrom + 5, lTo - lFrom - 5)
			End If
			lFrom = InStr(strFields(n), "<status>")
			lTo = InStr(strFields(n), "</status>")
			If lFrom > 0 And lTo > lFrom Then
				tmp_result = Mid(strFields(n), lFrom + 8, lTo - lFrom - 8)
			End If
		Next
L0:

	End Sub

	''' <summary>
	''' Opens registration and clears boolOpen so closing this form does not also show the reminder.
	''' </summary>
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		Dim newfrmRegisterUser As frmRegisterUser
		newfrmRegisterUser = New frmRegisterUser
		newfrmRegisterUser.Show()
		boolOpen = False
		Me.Close()
	End Sub
End Class
