Option Strict Off
Option Explicit On 
Public Class frmSignIn
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' User id taken from the last server reply by ParseSerial1 or ParseSerial2; cmdSignIn_Click
	''' compares it with the typed user name.
	''' </summary>
	Private tmp_uid As String
	''' <summary>
	''' Result or status code from the last server reply; it is reset to empty at the start of each
	''' parse, so an empty value means that no tag was found.
	''' </summary>
	Private tmp_result As String
	''' <summary>
	''' Number of sign-in attempts since the form loaded. cmdSignIn_Click raises it once per click
	''' that passes the key-length check.
	''' </summary>
	Private dwRetry As Integer
	
	''' <summary>
	''' Building the form runs InitializeComponent, so every text box, label and button exists
	''' before the Load handler fills them in.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Applies the localized captions, then shows the detected device's brand and serial. It also
	''' sets boolOpen, which the Closed handler reads.
	''' </summary>
	Private Sub frmSignIn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo erropen
		Call LoadCaption()
		' Builds the brand label. With both names it shows "Maker (Product)", with only the maker
		' it shows the maker, and with only the product it shows "-- (Product)". If neither name
		' is set, the designer text stays.
		If Trim(myLicense.ManufactureName) <> "" And Trim(myLicense.ProductName) <> "" Then 
			lbBrandVal.Text = myLicense.ManufactureName & " (" & myLicense.ProductName & ")"
		ElseIf Trim(myLicense.ManufactureName) <> "" Then 
			lbBrandVal.Text = Trim(myLicense.ManufactureName)
		ElseIf Trim(myLicense.ProductName) <> "" Then 
			lbBrandVal.Text = "-- (" & Trim(myLicense.ProductName) & ")"
		End If
		If Trim(myLicense.SerialNumber) <> "" And Trim(myLicense.SerialNumber) <> "" And Trim(myLicense.SerialNumber) <> "" Then 
			' The serial label reads serial/VID/PID, joined by slashes.
			lbserial.Text = myLicense.SerialNumber & "/" & myLicense.VID & "/" & myLicense.PID
		End If
		' Marks the form as opened so that closing it can bring up the reminder form.
		boolOpen = True
		dwRetry = 0
		Exit Sub
erropen: 
		MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.Critical, LoadLicString(301))
	End Sub
	
	''' <summary>
	''' The four key boxes act as one key field. Once a box holds 4 characters it is uppercased and
	''' focus jumps to the next box.
	''' </summary>
	Private Sub txtkey1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtkey1.TextChanged
		On Error Resume Next
		If Len(txtkey1.Text) = 4 Then 
			txtkey1.Text = UCase(txtkey1.Text)
			txtkey2.Focus()
		Else
			txtkey1.Text = UCase(txtkey1.Text)
			' Assigning Text moves the caret to the start, so it is put back at the end and typing
			' carries on where it left off.
			txtkey1.SelectionStart = Len(txtkey1.Text)
		End If
	End Sub
	
	''' <summary>
	''' Shows the reminder form only when the form was opened and boolIn is False. Cancel (when
	''' boolIn is set), the new-user button and a successful sign-in without boolIn all clear
	''' boolOpen first, so no reminder appears in those cases.
	''' </summary>
	Private Sub frmSignIn_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		If boolOpen And Not boolIn Then
			Dim neofr As New frmreminder
			neofr.Show()
		End If
	End Sub
	
	Private Sub txtkey2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtkey2.TextChanged
		On Error Resume Next
		If Len(txtkey2.Text) = 4 Then 
			txtkey2.Text = UCase(txtkey2.Text)
			txtkey3.Focus()
		Else
			txtkey2.Text = UCase(txtkey2.Text)
			txtkey2.SelectionStart = Len(txtkey2.Text)
		End If
	End Sub
	
	Private Sub txtkey3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtkey3.TextChanged
		On Error Resume Next
		If Len(txtkey3.Text) = 4 Then 
			txtkey3.Text = UCase(txtkey3.Text)
			txtkey4.Focus()
		Else
			txtkey3.Text = UCase(txtkey3.Text)
			txtkey3.SelectionStart = Len(txtkey3.Text)
		End If
	End Sub
	
	Private Sub txtkey4_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtkey4.TextChanged
		On Error Resume Next
		If Len(txtkey4.Text) = 4 Then 
			txtkey4.Text = UCase(txtkey4.Text)
			' The last box hands focus to the sign-in button instead of another key box.
			cmdSignIn.Focus()
		Else
			txtkey4.Text = UCase(txtkey4.Text)
			txtkey4.SelectionStart = Len(txtkey4.Text)
		End If
	End Sub
	
	''' <summary>
	''' Backspace (code 8) in an empty box moves focus back to the previous box, with the caret at
	''' its end, so the user can keep deleting across the boxes.
	''' </summary>
	Private Sub txtkey4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtkey4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 8 Then
			If Trim(txtkey4.Text) = "" Then
				txtkey3.Focus()
				txtkey3.SelectionStart = Len(txtkey3.Text)
			End If
		End If
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtkey3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtkey3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 8 Then
			If Trim(txtkey3.Text) = "" Then
				txtkey2.Focus()
				txtkey2.SelectionStart = Len(txtkey2.Text)
			End If
		End If
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtkey2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtkey2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 8 Then
			If Trim(txtkey2.Text) = "" Then
				txtkey1.Focus()
				txtkey1.SelectionStart = Len(txtkey1.Text)
			End If
		End If
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Each caption is replaced only when its localized string is not blank; otherwise the designer
	''' text stays. The " :" suffix is added only to the field labels.
	''' </summary>
	Private Sub LoadCaption()
		On Error GoTo erropen
		If Trim(LoadLicString(302)) <> "" Then Me.Text = LoadLicString(302)
		If Trim(LoadLicString(550)) <> "" Then lbTitle.Text = LoadLicString(550)
		If Trim(LoadLicString(551)) <> "" Then lbuser.Text = LoadLicString(551) & ":"
		If Trim(LoadLicString(552)) <> "" Then lbpwd.Text = LoadLicString(552) & ":"
		If Trim(LoadLicString(553)) <> "" Then lblickey.Text = LoadLicString(553) & ":"
		If Trim(LoadLicString(548)) <> "" Then lbBrand.Text = LoadLicString(548)
		If Trim(LoadLicString(504)) <> "" Then lbserialinfo.Text = LoadLicString(504)
		If Trim(LoadLicString(555)) <> "" Then lbnew.Text = LoadLicString(555)
		If Trim(LoadLicString(114)) <> "" Then cmdSignIn.Text = LoadLicString(114)
		If Trim(LoadLicString(101)) <> "" Then cmdCancel.Text = LoadLicString(101)
		If Trim(LoadLicString(119)) <> "" Then cmdNew.Text = LoadLicString(119)
		
		' The two listed language IDs get the size-9 font set. Every other language gets size 8,
		' and the title is bold in both cases.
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
erropen: 
		MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.Critical, LoadLicString(301))
	End Sub
	''' <summary>
	''' Acts on the number of devices the license object detected. One device needs no action. -1
	''' and 0 each show a message and close the form. Any other count opens the device picker
	''' modally, and the form closes unless boolOK is True when the picker returns.
	''' </summary>
	Public Sub CheckUSBDevice()
		Dim neofr As frmSelectUSB
		On Error GoTo erropen
		'Select USB Devices Number
		Select Case myLicense.NumSerialDetect
			Case 1
			Case -1
				'no usb device attach
				If Trim(myLicense.GetArrManuName(1)) <> "" And Trim(myLicense.GetArrProdName(1)) <> "" Then 
					' The message names the maker and product stored in slot 1 of the license
					' object's arrays, or falls back to a generic message when no maker is stored.
					MsgBox(LoadLicString(546) & " " & myLicense.GetArrManuName(1) & "(" & myLicense.GetArrProdName(1) & ")", MsgBoxStyle.Critical, LoadLicString(301))
				ElseIf Trim(myLicense.GetArrManuName(1)) <> "" Then 
					MsgBox(LoadLicString(546) & " " & myLicense.GetArrManuName(1), MsgBoxStyle.Critical, LoadLicString(301))
				Else
					MsgBox(LoadLicString(547), MsgBoxStyle.Critical, LoadLicString(301))
				End If
				Me.Close()
			Case 0
				MsgBox(LoadLicString(518), MsgBoxStyle.Exclamation, LoadLicString(301))
				Me.Close()
			Case Else
				boolOK = False
				neofr = New frmSelectUSB
				neofr.ShowDialog()
				If boolOK = False Then Me.Close()
		End Select
		' The brand and serial labels are refreshed because the device picker may have changed the
		' selected device. This runs even after Me.Close has been called above.
		If Trim(myLicense.ManufactureName) <> "" And Trim(myLicense.ProductName) <> "" Then 
			lbBrandVal.Text = myLicense.ManufactureName & " (" & myLicense.ProductName & ")"
		ElseIf Trim(myLicense.ManufactureName) <> "" Then 
			lbBrandVal.Text = Trim(myLicense.ManufactureName)
		ElseIf Trim(myLicense.ProductName) <> "" Then 
			lbBrandVal.Text = "-- (" & Trim(myLicense.ProductName) & ")"
		End If
		If Trim(myLicense.SerialNumber) <> "" And Trim(myLicense.SerialNumber) <> "" And Trim(myLicense.SerialNumber) <> "" Then 
			lbserial.Text = myLicense.SerialNumber & "/" & myLicense.VID & "/" & myLicense.PID
		End If
		Exit Sub
' Errors in this method end it without any message.
erropen: 
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Cancel clears boolOpen only when boolIn is set, so otherwise closing still shows the
		' reminder.
		If boolIn Then boolOpen = False
		Me.Close()
	End Sub
	
	''' <summary>
	''' Signs in with the server, then activates the 16-character key with a second request, and
	''' finally activates the license locally. A status form is shown while each request runs, and
	''' the whole exchange is retried once.
	''' </summary>
	Private Sub cmdSignIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSignIn.Click
		Dim str_errstatus As String
		Dim retfrm As frmstatus1
		Dim retstatus As String
		Dim result As Boolean
		Dim strArgs As String
		Dim user_name As String
		Dim user_pwd As String
		Dim serial As String
		Dim strTemp As String
		
		On Error GoTo erropen
		' All four boxes must hold exactly 4 characters before any request is sent.
		If Len(txtkey1.Text) <> 4 Or Len(txtkey2.Text) <> 4 Or Len(txtkey3.Text) <> 4 Or Len(txtkey4.Text) <> 4 Then
			MsgBox(LoadLicString(507), MsgBoxStyle.Critical, LoadLicString(301))
			Exit Sub
		End If
		' Clicks 1 to 3 raise dwRetry to 1, 2 and 3. On the fourth click it is 3, which is greater
		' than 2, so the message is shown and End stops the application.
		If dwRetry > 2 Then 
			MsgBox(LoadLicString(525), MsgBoxStyle.Critical, LoadLicString(301))
			End
		End If
		Dim dwretry1 As Integer = 0
		dwRetry = dwRetry + 1
		user_name = Trim(txtuser.Text)
		user_pwd = Trim(txtpwd.Text)
		' Joins the four 4-character boxes into the 16-character key sent as lic.
		serial = txtkey1.Text & txtkey2.Text & txtkey3.Text & txtkey4.Text
		strArgs = "RecordOperation=SignIn&UserName=" & user_name & "&UserPassword=" & user_pwd
		strTemp = LoadResString(2000)
		
		retfrm = New frmstatus1
		
		' Runs at most twice. dwretry1 allows one repeat of the sign-in request after a 200 ms
		' pause.
		Do While True
			' The form is disabled and DoEvents is called so the status form can paint while
			' UrlPost blocks.
			Me.Enabled = False
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			retfrm.Show()
			System.Windows.Forms.Application.DoEvents()
			If Trim(LoadLicString(579)) <> "" Then retfrm.lbdesc.Text = LoadLicString(579)
			retfrm.Refresh()
			System.Windows.Forms.Application.DoEvents()
			
			retstatus = ""
			retstatus = UrlPost(strTemp, strArgs, str_errstatus, "")
			
			retstatus = Trim(retstatus)
			
			Me.Enabled = True
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
			'Valid Server
			result = True
			If str_errstatus.Length > 0 Then
				If str_errstatus.Substring(0, 1) = "2" Then result = True
			End If
			
			' A blank reply goes to the error branch below, which closes the status form and
			' leaves without retrying.
			If Trim(retstatus) <> "" And (result = True) Then
				
				ParseSerial1(retstatus)
				
				' The sign-in counts only when the server returns result "0" and echoes back the
				' same user name that was typed.
				If tmp_result = "0" And tmp_uid = user_name Then
					'done with sign in
					strArgs = "uid=" & user_name & "&lic=" & serial & "&appid=MM"
					strTemp = LoadResString(2002)
					
					Me.Enabled = False
					Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
					
					If Trim(LoadLicString(581)) <> "" Then
						retfrm.lbdesc.Text = LoadLicString(581)
					Else
						retfrm.lbdesc.Text = "Activating product..."
					End If
					retfrm.Refresh()
					System.Windows.Forms.Application.DoEvents()
					
					retstatus = UrlPost(strTemp, strArgs, str_errstatus, "")
					
					retstatus = Trim(retstatus)
					
					Me.Enabled = True
					Me.Cursor = System.Windows.Forms.Cursors.Default
					
					'Valid Server
					result = False
					If Trim(retstatus) <> "" Then
						' The activation reply uses register blocks, and its status tag is what
						' fills tmp_result.
						ParseSerial2(retstatus)
						If tmp_result <> "" Then 
							result = True
						End If
					End If
					
					If str_errstatus.Length > 0 Then
						If str_errstatus.Substring(0, 1) = "2" Then result = True
					End If
					
					If Trim(retstatus) <> "" And (result = True) Then
						If tmp_result = "0" And tmp_uid = user_name Then
							Me.Enabled = False
							Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
							' The server-accepted key is given to the license object, and
							' ActivateLicense returning 1 is the only outcome treated as success.
							myLicense.TempLicenseKey = serial
							Dim _Activate_result As Integer = myLicense.ActivateLicense()
							If _Activate_result = 1 Then
								boolTrial = False
								Me.Enabled = True
								Me.Cursor = System.Windows.Forms.Cursors.Default
								retfrm.Close()
								' The success message has its %s placeholder replaced by resource
								' string 998, matched without regard to case.
								MsgBox(Replace(LoadLicString(508), "%s", LoadResString(998), , , CompareMethod.Text), MsgBoxStyle.Information, LoadLicString(305))
							Else
								Me.Enabled = True
								Me.Cursor = System.Windows.Forms.Cursors.Default
								retfrm.Close()
								MsgBox(LoadLicString(556), MsgBoxStyle.Critical, LoadLicString(302))
								Exit Sub
							End If
							' Without boolIn, the main form is created here. boolOpen is cleared
							' first so the Closed handler skips the reminder.
							If boolIn = False Then
								boolOpen = False
								mainFrmMain = New frmMain
								mainFrmMain.Show()
							End If
							Me.Close()
						Else
							retfrm.Close()
							MsgBox(LoadLicString(556), MsgBoxStyle.Critical, LoadLicString(302))
						End If
					Else
						retfrm.Close()
						If Trim(str_errstatus) = "" Then
							MsgBox(LoadLicString(521) & "(Activate Product)", MsgBoxStyle.Critical, LoadLicString(301))
						Else
							MsgBox(LoadLicString(521) & str_errstatus, MsgBoxStyle.Critical, LoadLicString(301))
						End If
					End If
					
					' Every path that reaches activation leaves here, so the retry loop never
					' sends the activation request again.
					Exit Sub
				End If
				
				' A reply that is not blank but is rejected is retried once. The second rejection
				' leaves the loop.
				If dwretry1 = 0 Then
					dwretry1 = 1
					System.Threading.Thread.Sleep(200)
				Else
					Exit Do
				End If
			Else
				retfrm.Close()
				MsgBox(LoadLicString(521) & str_errstatus, MsgBoxStyle.Critical, LoadLicString(301))
				Exit Sub
			End If
		Loop 
		
		retfrm.Close()
		' An empty tmp_result means no result tag could be read, which is reported as a
		' communication error. A tag that was read but rejected shows message 557 instead.
		If tmp_result = "" Then
			If Trim(str_errstatus) = "" Then
				MsgBox(LoadLicString(521) & "(Verify User)", MsgBoxStyle.Critical, LoadLicString(301))
			Else
				MsgBox(LoadLicString(521) & str_errstatus, MsgBoxStyle.Critical, LoadLicString(301))
			End If
		Else
			MsgBox(LoadLicString(557), MsgBoxStyle.Critical, LoadLicString(302))
		End If
		
		Exit Sub
erropen: 
		' Puts the form back to usable and closes the status form before reporting the error.
		Me.Enabled = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		retfrm.Close()
		MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.Critical, LoadLicString(301))
	End Sub
	
	''' <summary>
	''' Splits the reply on "&lt;/status&gt;" and reads uid and result from every segment except the
	''' last one, which is the text after the final closing tag. Later segments overwrite earlier
	''' ones. If the reply has no closing tag, the loop never runs and both fields stay empty.
	''' </summary>
	Private Sub ParseSerial1(ByVal StrIn As String)
		Dim arrSplit() As String
		Dim i As Integer
		Dim tmp_start As Integer
		Dim tmp_end As Integer
		On Error GoTo errorl
		
		tmp_result = ""
		tmp_uid = ""
		
		If Trim(StrIn) = "" Then Exit Sub
		
		arrSplit = Split(StrIn, "</status>")
		For i = 0 To UBound(arrSplit) - 1
			tmp_start = InStr(arrSplit(i), "<uid>")
			tmp_end = InStr(arrSplit(i), "</uid>")
			If (tmp_start > 0) And (tmp_end > tmp_start) Then
				' The offset 5 is the length of "<uid>". For the segment "<status><uid>bob</uid>",
				' "<uid>" is found at 9 and "</uid>" at 17, so Mid(s, 14, 3) gives "bob".
				tmp_uid = Mid(arrSplit(i), tmp_start + 5, tmp_end - tmp_start - 5)
			End If
			tmp_start = InStr(arrSplit(i), "<result>")
			tmp_end = InStr(arrSplit(i), "</result>")
			If (tmp_start > 0) And (tmp_end > tmp_start) Then
				' The offset 8 is the length of "<result>".
				tmp_result = Mid(arrSplit(i), tmp_start + 8, tmp_end - tmp_start - 8)
			End If
		Next 
		Exit Sub
errorl: 
	End Sub
	
	''' <summary>
	''' Works the same way as ParseSerial1 but splits on "&lt;/register&gt;" and reads the status
	''' tag into tmp_result. "&lt;status&gt;" is also 8 characters long, so the same offset
	''' arithmetic applies.
	''' </summary>
	Private Sub ParseSerial2(ByVal StrIn As String)
		Dim arrSplit() As String
		Dim i As Integer
		Dim tmp_start As Integer
		Dim tmp_end As Integer
		On Error GoTo errorl
		
		tmp_result = ""
		tmp_uid = ""
		
		If Trim(StrIn) = "" Then Exit Sub
		
		arrSplit = Split(StrIn, "</register>")
		For i = 0 To UBound(arrSplit) - 1
			tmp_start = InStr(arrSplit(i), "<uid>")
			tmp_end = InStr(arrSplit(i), "</uid>")
			If (tmp_start > 0) And (tmp_end > tmp_start) Then
				tmp_uid = Mid(arrSplit(i), tmp_start + 5, tmp_end - tmp_start - 5)
			End If
			tmp_start = InStr(arrSplit(i), "<status>")
			tmp_end = InStr(arrSplit(i), "</status>")
			If (tmp_start > 0) And (tmp_end > tmp_start) Then
				tmp_result = Mid(arrSplit(i), tmp_start + 8, tmp_end - tmp_start - 8)
			End If
		Next 
		Exit Sub
' A parse error leaves whatever values were set before it happened.
errorl: 
	End Sub
	
	''' <summary>
	''' Opens the registration form and clears boolOpen before closing, so no reminder is shown. Any
	''' exception is ignored.
	''' </summary>
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		Try
			Dim frmreg As frmRegisterUser = New frmRegisterUser
			frmreg.Show()
			boolOpen = False
			Me.Close()
		Catch ex As Exception
		End Try
	End Sub
	
End Class
