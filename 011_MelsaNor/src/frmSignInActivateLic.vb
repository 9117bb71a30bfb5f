' Collects a user name, password and four-part license key, signs the user in through UrlPost,
' sends the key for activation through a second post, then asks myLicense to activate locally.
' Load fills captions and the device labels, and the key boxes uppercase their text and move focus
' as the user types. cmdSignIn_Click drives both requests; ParseSerial1 and ParseSerial2 each
' write the shared tmp_uid and tmp_result fields that the click handler checks after each parse.
' The module-level flags boolOpen and boolIn decide what opens when this form closes, and dwRetry
' limits sign-in attempts for one showing of the form.
Imports System.ComponentModel
Imports System.Threading

Partial Public Class frmSignInActivateLic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled only by ParseSerial1 or ParseSerial2, which clear both first, so after a parse they
    ''' hold values from that response alone, or empty strings when a tag was not found.
    ''' </summary>
    Dim tmp_uid, tmp_result As String
    ''' <summary>
    ''' Counts sign-in clicks that passed the key-length check; Load resets it to zero.
    ''' </summary>
    Dim dwRetry As Int32
    Private Sub frmSignInActivateLic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandle
        LoadCaption()
        ' Brand label: with both names it shows "Maker (Product)", with only the maker it shows
        ' the trimmed maker, with only the product it shows "-- (Product)", and with neither it
        ' keeps its designer text.
        If Not Trim(myLicense.ManufactureName) = "" And Not Trim(myLicense.ProductName) = "" Then
            lbBrandVal.Text = myLicense.ManufactureName & " (" & myLicense.ProductName & ")"
        ElseIf Trim(myLicense.ManufactureName) <> "" Then
            lbBrandVal.Text = Trim(myLicense.ManufactureName)
        ElseIf Trim(myLicense.ProductName) <> "" Then
            lbBrandVal.Text = "-- (" & Trim(myLicense.ProductName) & ")"
        End If
        If Not Trim(myLicense.SerialNumber) = "" And Not Trim(myLicense.SerialNumber) = "" And Not Trim(myLicense.SerialNumber) = "" Then
            ' Shown as serial/VID/PID, joined with slashes.
            lbserial.Text = myLicense.SerialNumber & "/" & myLicense.VID & "/" & myLicense.PID
        End If
        ' Marks the form as opened, so frmSignIn_Closed may show the reminder form when the user
        ' leaves without signing in.
        boolOpen = True
        dwRetry = 0
        Exit Sub
' A failure anywhere in Load shows the error text, and the form still opens.
errHandle:
        MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
    End Sub

    ''' <summary>
    ''' Once four characters are typed, focus jumps to the next key box. Shorter text is uppercased
    ''' and the caret is put back at the end, because assigning Text moves it to the start.
    ''' </summary>
    Private Sub txtkey1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtkey1.TextChanged
        On Error Resume Next
        If Len(txtkey1.Text) = 4 Then
            txtkey1.Text = UCase(txtkey1.Text)
            txtkey2.Focus()
        Else
            txtkey1.Text = UCase(txtkey1.Text)
            txtkey1.SelectionStart = Len(txtkey1.Text)
        End If
    End Sub

    ''' <summary>
    ''' The reminder opens only when this form was opened and boolIn is False. The success path
    ''' clears boolOpen and opens frmLogin instead, and cmdCancel clears boolOpen only when boolIn
    ''' is already True.
    ''' </summary>
    Private Sub frmSignIn_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If boolOpen = True And boolIn = False Then
            Dim frmreminder As New frmreminder
            frmreminder.Show()
        End If
    End Sub

    Private Sub txtkey2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtkey2.TextChanged
        On Error Resume Next
        If Len(txtkey2.Text) = 4 Then
            txtkey2.Text = UCase(txtkey2.Text)
            txtkey3.Focus()
        Else
            txtkey2.Text = UCase(txtkey2.Text)
            txtkey2.SelectionStart = Len(txtkey2.Text)
        End If
    End Sub

    Private Sub txtkey3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtkey3.TextChanged
        On Error Resume Next
        If Len(txtkey3.Text) = 4 Then
            txtkey3.Text = UCase(txtkey3.Text)
            txtkey4.Focus()
        Else
            txtkey3.Text = UCase(txtkey3.Text)
            txtkey3.SelectionStart = Len(txtkey3.Text)
        End If
    End Sub

    ''' <summary>
    ''' The last key box hands focus to the sign-in button instead of another box.
    ''' </summary>
    Private Sub txtkey4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtkey4.TextChanged
        On Error Resume Next
        If Len(txtkey4.Text) = 4 Then
            txtkey4.Text = UCase(txtkey4.Text)
            cmdSignIn.Focus()
        Else
            txtkey4.Text = UCase(txtkey4.Text)
            txtkey4.SelectionStart = Len(txtkey4.Text)
        End If
    End Sub

    ''' <summary>
    ''' Backspace (code 8) in an empty box moves focus to the previous box with the caret at its
    ''' end, so the key can be erased across boxes. txtkey1 has no such handler because no box comes
    ''' before it.
    ''' </summary>
    Private Sub txtkey4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        On Error Resume Next
        If KeyAscii = 8 Then
            If Trim(txtkey4.Text) = "" Then
                txtkey3.Focus()
                txtkey3.SelectionStart = Len(txtkey3.Text)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtkey3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        On Error Resume Next
        If KeyAscii = 8 Then
            If Trim(txtkey3.Text) = "" Then
                txtkey2.Focus()
                txtkey2.SelectionStart = Len(txtkey2.Text)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtkey2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        On Error Resume Next
        If KeyAscii = 8 Then
            If Trim(txtkey2.Text) = "" Then
                txtkey1.Focus()
                txtkey1.SelectionStart = Len(txtkey1.Text)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Each localized string replaces the designer text only when it is not blank, so a missing
    ''' string leaves the control unchanged.
    ''' </summary>
    Private Sub LoadCaption()
        On Error GoTo errHandle
        If Trim(LoadLicString(302)) <> "" Then
            ' Every occurrence of %ProgramName is replaced, matched without regard to case (start
            ' 1, count -1, text compare).
            Me.Text = Replace(LoadLicString(302), "%ProgramName", g_OEMProgramName, 1, -1, CompareMethod.Text)
        End If
        If Trim(LoadLicString(594)) <> "" Then
            Me.lbTitle.Text = LoadLicString(594)
        End If
        If Trim(LoadLicString(551)) <> "" Then
            Me.lbuser.Text = LoadLicString(551) & ":"
        End If
        If Trim(LoadLicString(552)) <> "" Then
            Me.lbpwd.Text = LoadLicString(552) & ":"
        End If
        If Trim(LoadLicString(553)) <> "" Then
            Me.lblickey.Text = LoadLicString(553) & ":"
        End If
        If Trim(LoadLicString(548)) <> "" Then
            Me.lbBrand.Text = LoadLicString(548)
        End If
        If Trim(LoadLicString(504)) <> "" Then
            Me.lbserialinfo.Text = LoadLicString(504)
        End If
        If Trim(LoadLicString(114)) <> "" Then
            Me.cmdSignIn.Text = LoadLicString(114)
        End If
        If Trim(LoadLicString(101)) <> "" Then
            Me.cmdCancel.Text = LoadLicString(101)
        End If
        ' These two szLangid values get size 9 fonts, and every other language gets size 8. The
        ' title stays bold in both cases.
        Select Case szLangid
            Case "0804", "0404"
                Me.lbTitle.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.lbuser.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbpwd.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lblickey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbBrand.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbserialinfo.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdSignIn.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                Me.lbTitle.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.lbuser.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbpwd.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lblickey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbBrand.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbserialinfo.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdSignIn.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select
        Exit Sub
errHandle:
        MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
    End Sub
    ''' <summary>
    ''' Chooses from myLicense.NumSerialDetect: 0 reports no device and closes; -1 reports the
    ''' device at index 1, naming its maker and product when they are known, and closes; 1 keeps the
    ''' current device; any other count opens frmSelectUSB modally. Afterwards the brand and serial
    ''' labels are rebuilt as in Load, and any error ends the method without a message.
    ''' </summary>
    Public Sub CheckUSBDevice()
        On Error GoTo CheckError
        Select Case myLicense.NumSerialDetect
            Case 0
                MsgBox(LoadLicString(518), MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, LoadLicString(301))
                Me.Close()
            Case -1
                If Not Trim(myLicense.GetArrManuName(1)) = "" And Not Trim(myLicense.GetArrProdName(1)) = "" Then
                    MsgBox(LoadLicString(546) & " " & myLicense.GetArrManuName(1) & "(" & myLicense.GetArrProdName(1) & ")", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                ElseIf Trim(myLicense.GetArrManuName(1)) <> "" Then
                    MsgBox(LoadLicString(546) & " " & myLicense.GetArrManuName(1), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                Else
                    MsgBox(LoadLicString(547), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                End If
                Me.Close()
            Case 1
            Case Else
                ' boolOK is cleared before the dialog opens, so the form stays open only if
                ' frmSelectUSB sets it to True.
                boolOK = False
                Dim frmSelectUSB As New frmSelectUSB
                frmSelectUSB.ShowDialog()
                If boolOK = False Then Me.Close()
        End Select
        If Not Trim(myLicense.ManufactureName) = "" And Not Trim(myLicense.ProductName) = "" Then
            lbBrandVal.Text = myLicense.ManufactureName & " (" & myLicense.ProductName & ")"
        ElseIf Trim(myLicense.ManufactureName) <> "" Then
            lbBrandVal.Text = Trim(myLicense.ManufactureName)
        ElseIf Trim(myLicense.ProductName) <> "" Then
            lbBrandVal.Text = "-- (" & Trim(myLicense.ProductName) & ")"
        End If
        If Not Trim(myLicense.SerialNumber) = "" And Not Trim(myLicense.SerialNumber) = "" And Not Trim(myLicense.SerialNumber) = "" Then
            lbserial.Text = myLicense.SerialNumber & "/" & myLicense.VID & "/" & myLicense.PID
        End If
        Exit Sub
CheckError:
    End Sub

    ''' <summary>
    ''' This leaves boolOpen set when boolIn is False, so closing through Cancel then shows the
    ''' reminder form.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If boolIn Then boolOpen = False
        Me.Close()
    End Sub

    Private Sub cmdSignIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSignIn.Click

        Dim strError, strResult, strHeader, strAction As String
        Dim strUser, strPass, str_LicKey As String
        Dim bOK, bContinue As Boolean
        On Error GoTo errHandle
        ' Each box must hold exactly four characters. A rejected key returns before dwRetry is
        ' touched, so it does not count as an attempt.
        If Len(txtkey1.Text) <> 4 Or Len(txtkey2.Text) <> 4 Or Len(txtkey3.Text) <> 4 Or Len(txtkey4.Text) <> 4 Then
            MsgBox(LoadLicString(507), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
            Exit Sub
        End If

        ' The counter reaches 1, 2 and 3 on the first three accepted clicks. On the fourth, 3 > 2,
        ' so the message is shown and End terminates the whole application.
        If dwRetry > 2 Then
            MsgBox(LoadLicString(525), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
            End
        End If
        dwRetry = dwRetry + 1

        ' i allows a single automatic repeat of the sign-in post through the reLog label.
        Dim i As Int32 = 0
        strUser = Trim(txtuser.Text)
        strPass = Trim(txtpwd.Text)
        ' Produces the sixteen-character key with no separators, which is sent to the server and
        ' later given to myLicense.
        str_LicKey = txtkey1.Text & txtkey2.Text & txtkey3.Text & txtkey4.Text

        ' Form-style body for the sign-in request. The trimmed user name and password are inserted
        ' as typed.
        strAction = "RecordOperation=SignIn" & "&UserName=" & strUser & "&UserPassword=" & strPass
        strHeader = LoadResString(2000)
        Dim frm As New frmstatus1
reLog:
        ' The form is disabled and DoEvents is called before the blocking post, so the status
        ' window can paint and clicks cannot start a second request.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        frm.Show()
        System.Windows.Forms.Application.DoEvents()
        If Trim(LoadLicString(579)) <> "" Then
            frm.lbdesc.Text = LoadLicString(579)
        End If
        frm.Refresh()
        System.Windows.Forms.Application.DoEvents()
        strResult = ""
        ' The trimmed reply goes to ParseSerial1. strError is read afterwards for the error
        ' messages.
        strResult = UrlPost(strHeader, strAction, strError, "")
        strResult = Trim(strResult)
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        bContinue = True
        If strError.Length > 0 AndAlso strError.Substring(0, 1) = "2" Then
            bContinue = True
        End If

        ' An empty reply skips parsing and goes straight to the error branch at the end.
        If Not (Trim(strResult) = "") And bContinue Then
            ParseSerial1(strResult)
            ' Sign-in counts as accepted only when the result is "0" and the echoed uid equals the
            ' entered user name.
            If tmp_result = "0" And tmp_uid = strUser Then
                ' The activation request carries the user name, the sixteen-character key and the
                ' fixed appid value.
                strAction = "uid=" & strUser & "&lic=" & str_LicKey & "&appid=MM"
                strHeader = LoadResString(2002)
                Me.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                If Trim(LoadLicString(581)) <> "" Then
                    frm.lbdesc.Text = LoadLicString(581)
                Else
                    ' Used when the localized text for this step is blank.
                    frm.lbdesc.Text = "Activating product..."
                End If
                frm.Refresh()
                System.Windows.Forms.Application.DoEvents()
                strResult = ""
                strResult = UrlPost(strHeader, strAction, strError, "")
                strResult = Trim(strResult)
                Me.Enabled = True
                Me.Cursor = Cursors.Default

                bOK = False
                If Trim(strResult) <> "" Then
                    ' bOK is set when the reply holds a non-blank status value, whatever that
                    ' value is.
                    ParseSerial2(strResult)
                    If tmp_result <> "" Then bOK = True
                End If

                If strError.Length > 0 AndAlso strError.Substring(0, 1) = "2" Then
                    bOK = True
                End If
                If Not (Trim(strResult) = "") And bOK Then
                    ' Activation requires the same pair as sign-in: a status of "0" and a uid
                    ' equal to the entered user name.
                    If tmp_result = "0" And tmp_uid = strUser Then
                        Me.Enabled = False
                        Me.Cursor = Cursors.WaitCursor
                        ' The key must be placed in TempLicenseKey before ActivateLicense runs. A
                        ' return value of 1 is treated as success and clears boolTrial.
                        myLicense.TempLicenseKey = str_LicKey
                        Dim i_Res As Integer
                        i_Res = myLicense.ActivateLicense
                        If i_Res = 1 Then
                            boolTrial = False
                            Me.Enabled = True
                            Me.Cursor = Cursors.Default
                            frm.Close()
                            MsgBox(Replace(LoadLicString(508), "%s", g_OEMProgramName, 1, -1, CompareMethod.Text), MsgBoxStyle.OKOnly + MsgBoxStyle.Information, LoadLicString(305))
                        Else
                            Me.Enabled = True
                            Me.Cursor = Cursors.Default
                            frm.Close()
                            MsgBox(LoadLicString(556), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                            Exit Sub
                        End If
                        ' Clearing boolOpen keeps frmSignIn_Closed from opening the reminder when
                        ' frmLogin takes over.
                        If Not boolIn Then
                            boolOpen = False
                            Dim frmLogin As New frmLogin
                            frmLogin.Show()
                        End If
                        Me.Close()
                    Else
                        frm.Close()
                        MsgBox(LoadLicString(556), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                    End If
                Else
                    frm.Close()
                    If Trim(strError) = "" Then
                        MsgBox(LoadLicString(521) & "(Activate Product)", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                    Else
                        MsgBox(LoadLicString(521) & strError, MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                    End If
                End If
                ' Every activation outcome leaves the handler here, so the repeat below applies
                ' only to sign-in replies that did not match.
                Exit Sub
            End If
            ' The first unmatched sign-in reply waits 200 ms and posts once more. The second falls
            ' through to the messages. The repeat does not increase dwRetry.
            If i = 0 Then
                i = 1
                Thread.CurrentThread.Sleep(200)
                GoTo reLog
            End If
            ' Common.SignIn fail
            frm.Close()
            ' An empty tmp_result means no result tag was found, so the error text is shown, or a
            ' "(Verify User)" marker when there is none. A value that is present but not matching
            ' gets its own message.
            If tmp_result = "" Then
                If Trim(strError) = "" Then
                    MsgBox(LoadLicString(521) & "(Verify User)", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                Else
                    MsgBox(LoadLicString(521) & strError, MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
                End If
            Else
                MsgBox(LoadLicString(557), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(302))
            End If
        Else
            frm.Close()
            MsgBox(LoadLicString(521) & strError, MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
        End If
        Exit Sub
' Restores the form and cursor and closes the status window, so an exception does not leave the
' form disabled.
errHandle:
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        frm.Close()
        MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, LoadLicString(301))
    End Sub
    ''' <summary>
    ''' Splits on the closing status tag and scans only segments that were followed by that tag.
    ''' Text after the last tag is ignored, and a reply without the tag leaves both fields empty. A
    ''' later segment overwrites values from an earlier one.
    ''' </summary>
    Private Sub ParseSerial1(ByVal StrIn As String)
        On Error GoTo errHandle
        tmp_result = ""
        tmp_uid = ""
        If Trim(StrIn) = "" Then Exit Sub
        Dim arr_Str() As String
        Dim iTmp1, iTmp2, i As Int32
        arr_Str = Split(StrIn, "</status>")
        For i = 0 To UBound(arr_Str) - 1
            iTmp1 = InStr(arr_Str(i), "<uid>")
            iTmp2 = InStr(arr_Str(i), "</uid>")
            If iTmp1 > 0 And iTmp2 > iTmp1 Then
                ' For example, "<status><uid>bob</uid><result>0</result></status>" puts "<uid>" at
                ' position 9 and "</uid>" at 17, so Mid starts at 14 with length 17-9-5=3 and
                ' returns "bob". The 5 is the length of "<uid>".
                tmp_uid = Mid(arr_Str(i), iTmp1 + 5, iTmp2 - iTmp1 - 5)
            End If
            iTmp1 = InStr(arr_Str(i), "<result>")
            iTmp2 = InStr(arr_Str(i), "</result>")
            If iTmp1 > 0 And iTmp2 > iTmp1 Then
                ' Eight is the length of "<result>". In the same example the opening tag is at 23
                ' and the closing tag at 32, so Mid(…, 31, 1) returns "0".
                tmp_result = Mid(arr_Str(i), iTmp1 + 8, iTmp2 - iTmp1 - 8)
            End If
        Next
        Exit Sub
' A parse error ends the method silently and keeps whatever fields were already set.
errHandle:
    End Sub
    ''' <summary>
    ''' Works like ParseSerial1, but segments end at the closing register tag and tmp_result comes
    ''' from the status element.
    ''' </summary>
    Private Sub ParseSerial2(ByVal StrIn As String)
        On Error GoTo errHandle
        tmp_result = ""
        tmp_uid = ""
        If Trim(StrIn) = "" Then Exit Sub
        Dim arr_Str() As String
        Dim iTmp1, iTmp2, i As Int32
        arr_Str = Split(StrIn, "</register>")
        For i = 0 To UBound(arr_Str) - 1
            iTmp1 = InStr(arr_Str(i), "<uid>")
            iTmp2 = InStr(arr_Str(i), "</uid>")
            If iTmp1 > 0 And iTmp2 > iTmp1 Then
                tmp_uid = Mid(arr_Str(i), iTmp1 + 5, iTmp2 - iTmp1 - 5)
            End If
            iTmp1 = InStr(arr_Str(i), "<status>")
            iTmp2 = InStr(arr_Str(i), "</status>")
            If iTmp1 > 0 And iTmp2 > iTmp1 Then
                ' "<status>" is also eight characters long, so the offset and length arithmetic
                ' match ParseSerial1.
                tmp_result = Mid(arr_Str(i), iTmp1 + 8, iTmp2 - iTmp1 - 8)
            End If
        Next
        Exit Sub
errHandle:
    End Sub
End Class
