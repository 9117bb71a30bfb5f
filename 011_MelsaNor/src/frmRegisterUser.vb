''' <summary>
''' Collects a new account's details and a four-part license key, then runs a chain of web posts
''' whose URLs come from LoadResString: a user-name availability check, an account save, and a
''' license activation. Each response is parsed from tag-delimited text by one of the ParseSerial
''' routines into the shared tmp_uid, tmp_rid and tmp_result fields, and a step moves on only when
''' tmp_result is "0" and tmp_uid matches the typed user name. After the server accepts the key,
''' myLicense.ActivateLicense runs locally; a return of 1 clears boolOpen2 before the form closes.
''' While boolOpen2 is still True, the Closed handler reopens frmSignIn. The key boxes upper-case
''' their input, move focus forward at four characters, and move back on Backspace in an empty box.
''' </summary>
Public Class frmRegisterUser
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' User id from the uid tag of the last parsed response, compared with the typed name to
    ''' confirm the server answered for that user.
    ''' </summary>
    Private tmp_uid As String
    ''' <summary>
    ''' Set only by ParseSerial2, from the rid tag of the account-save response.
    ''' </summary>
    Private tmp_rid As String
    ''' <summary>
    ''' Text of the result tag (ParseSerial1/2) or status tag (ParseSerial3) from the last parsed
    ''' response; "0" is the only value treated as success, and empty means no such tag was found.
    ''' </summary>
    Private tmp_result As String
    ''' <summary>
    ''' Counts Submit clicks from form load: clicks 1 to 3 raise it to 3, and click 4 sees 3 &gt; 2
    ''' and ends the application. Clicks that fail field validation also count, because the
    ''' increment comes before the checks.
    ''' </summary>
    Private dwRetry As Integer

    'Required by the Windows Form Designer
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Fills captions and the country list, builds the brand and serial labels from myLicense,
    ''' resets the submit counter and sets boolOpen2. Any runtime error here shows a message with
    ''' the error description instead of stopping the form.
    ''' </summary>
    Private Sub frmRegisterUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errorhandler
        LoadCaption()
        LoadCountry()

        ' With both names the label reads "Maker (Product)", with only the maker it shows the
        ' maker alone, and with only the product it shows "-- (Product)". If both are blank the
        ' designer text stays.
        If Trim$(myLicense.ManufactureName) <> "" And _
            Trim$(myLicense.ProductName) <> "" Then
            lbBrandVal.Text = myLicense.ManufactureName & " (" & myLicense.ProductName & ")"
        ElseIf Trim$(myLicense.ManufactureName) <> "" Then
            lbBrandVal.Text = Trim$(myLicense.ManufactureName)
        ElseIf Trim$(myLicense.ProductName) <> "" Then
            lbBrandVal.Text = "-- (" & Trim$(myLicense.ProductName) & ")"
        End If

        ' The label is set whenever SerialNumber is non-blank, and VID and PID are appended with
        ' slashes without their own check.
        If Trim$(myLicense.SerialNumber) <> "" And _
            Trim$(myLicense.SerialNumber) <> "" And _
            Trim$(myLicense.SerialNumber) <> "" Then
            lbserial.Text = myLicense.SerialNumber & "/" & myLicense.VID & "/" & myLicense.PID
        End If

        dwRetry = 0
        ' True means closing this form reopens the sign-in form; only a successful activation in
        ' cmdSubmit_Click clears it.
        boolOpen2 = True

        Exit Sub
errorhandler:
        MsgBox(LoadLicString(524) & Err().Description, 16, LoadLicString(301))
    End Sub
    ''' <summary>
    ''' Asks the server whether the typed name is free, without saving anything. A result of "0"
    ''' with a matching uid shows an information box; any other parsed answer is retried once after
    ''' 200 ms and then reported.
    ''' </summary>
    Private Sub cmdCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheck.Click
        'check available
        On Error GoTo Chkerr

        Dim dwRetrytimes As Integer
        Dim dwRet As Boolean
        Dim szSendData As String
        Dim szRecv As String
        Dim szStatus As String
        Dim szUrl As String
        Dim szUser As String
        Dim szPwd As String
        Dim f As frmstatus1

        ' 0 on the first pass and 1 after the retry, so the request is sent at most twice.
        dwRetrytimes = 0

        szUser = Trim$(txtuser.Text)
        szPwd = Trim$(txtpwd.Text)

        If szUser = "" Then
            MsgBox(LoadLicString(567), 48, LoadLicString(300))
            txtuser.Focus()
            Exit Sub
        End If

        ' The user name is URL-encoded so characters such as & or = cannot split the post into
        ' extra fields.
        szSendData = "RecordOperation=CheckAvail" & "&UserName=" & Uri.EscapeDataString(szUser)

        szUrl = LoadResString(2001)

        f = New frmstatus1

' Jump target for the single retry. The form is disabled with a wait cursor during the blocking
' post, and DoEvents lets the status window paint before UrlPost runs.
DoLogInAgain:
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        f.Show()
        System.Windows.Forms.Application.DoEvents()

        If Trim(LoadLicString(579)) <> "" Then
            f.lbdesc.Text = LoadLicString(579)
        End If
        f.Refresh()
        System.Windows.Forms.Application.DoEvents()

        szRecv = UrlPost(szUrl, szSendData, szStatus, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Nothing, Nothing)

        szRecv = Trim$(szRecv)

        Me.Enabled = True
        Me.Cursor = Cursors.Default


        ' dwRet already starts True, so the status test below leaves it unchanged and the next
        ' decision rests on whether a non-empty body came back.
        dwRet = True

        If Len(szStatus) > 0 AndAlso szStatus.Substring(0, 1) = "2" Then ' <--> szStatus = "200"
            dwRet = True
        End If

        ' An empty body closes the status window and shows an error with the status text appended;
        ' this path does not retry.
        If Trim$(szRecv) <> "" And dwRet = True Then
            ParseSerial1(szRecv)

            If tmp_result = "0" And tmp_uid = szUser Then
                f.Close()
                MsgBox(LoadLicString(568), 64, LoadLicString(309))
                Exit Sub
            End If
        Else
            f.Close()
            MsgBox(LoadLicString(521) & szStatus, 16, LoadLicString(301))
            Exit Sub
        End If

        ' After the first unsuccessful answer the counter is 0, so the code sleeps 200 ms and
        ' repeats from DoLogInAgain; after the second answer it is 1 and goes to Cleanup.
        If Not (dwRetrytimes = 0) Then
            GoTo Cleanup
        End If
        dwRetrytimes = 1

        System.Threading.Thread.Sleep(200)
        GoTo DoLogInAgain

' An empty tmp_result means no result tag was found, so the message reports the status text, or a
' fixed text if there was none. Any other result is reported as the name being unavailable.
Cleanup:
        f.Close()

        'display error message
        If tmp_result = "" Then
            If Trim$(szStatus) = "" Then
                MsgBox(LoadLicString(521) & "(Check available User)", 16, LoadLicString(301))
            Else
                MsgBox(LoadLicString(521) & szStatus, 16, LoadLicString(301))
            End If
        Else
            MsgBox(LoadLicString(569), 48, LoadLicString(300))
        End If

        Exit Sub

' Runtime errors only restore the cursor and enabled state; no message is shown.
Chkerr:
        f.Close()
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub
    ''' <summary>
    ''' Splits on "&lt;/status&gt;" and scans every piece except the one after the last split, so
    ''' text after the final "&lt;/status&gt;" is ignored and a reply without that tag leaves both
    ''' fields empty. When several records are present, later ones overwrite earlier values.
    ''' </summary>
    Private Sub ParseSerial1(ByVal StrIn As String)

        Dim intPosTmp As Integer
        Dim intPosTmp1 As Integer
        Dim lpResult As Integer
        Dim strTemp() As String

        On Error GoTo Endhere
        ' Cleared first so an empty or unparsable reply cannot leave values from an earlier call.
        tmp_result = ""
        tmp_uid = ""

        If Trim$(StrIn) = "" Then
            Exit Sub
        End If

        strTemp = Split(StrIn, "</status>")

        For lpResult = 0 To UBound(strTemp) - 1
            intPosTmp1 = InStr(strTemp(lpResult), "<uid>")
            intPosTmp = InStr(strTemp(lpResult), "</uid>")
            If intPosTmp1 > 0 And intPosTmp > intPosTmp1 Then
                ' Example: with "<status><uid>bob</uid>", "<uid>" is at 9 and "</uid>" at 17, so
                ' Mid starts at 9+5=14 and takes 17-9-5=3 characters, giving "bob". The 5 is the
                ' length of "<uid>".
                tmp_uid = Mid$(strTemp(lpResult), intPosTmp1 + 5, intPosTmp - intPosTmp1 - 5)
            End If

            intPosTmp1 = InStr(strTemp(lpResult), "<result>")
            intPosTmp = InStr(strTemp(lpResult), "</result>")
            If intPosTmp1 > 0 And intPosTmp > intPosTmp1 Then
                ' 8 is the length of "<result>", so the same arithmetic returns only the text
                ' between the tags.
                tmp_result = Mid$(strTemp(lpResult), intPosTmp1 + 8, intPosTmp - intPosTmp1 - 8)
            End If

        Next

Endhere:
    End Sub
    ''' <summary>
    ''' Same scheme as ParseSerial1 with an extra rid tag; it parses the account-save reply.
    ''' </summary>
    Private Sub ParseSerial2(ByVal StrIn As String)

        Dim intPosTmp As Integer
        Dim intPosTmp1 As Integer
        Dim lpResult As Integer
        Dim strTemp() As String

        On Error GoTo Endhere
        tmp_uid = ""
        tmp_rid = ""
        tmp_result = ""

        If Trim$(StrIn) = "" Then
            Exit Sub
        End If

        strTemp = Split(StrIn, "</status>")

        For lpResult = 0 To UBound(strTemp) - 1
            intPosTmp1 = InStr(strTemp(lpResult), "<uid>")
            intPosTmp = InStr(strTemp(lpResult), "</uid>")
            If intPosTmp1 > 0 And intPosTmp > intPosTmp1 Then
                tmp_uid = Mid$(strTemp(lpResult), intPosTmp1 + 5, intPosTmp - intPosTmp1 - 5)
            End If

            intPosTmp1 = InStr(strTemp(lpResult), "<rid>")
            intPosTmp = InStr(strTemp(lpResult), "</rid>")
            If intPosTmp1 > 0 And intPosTmp > intPosTmp1 Then
                ' "<rid>" is also 5 characters long, so the uid offsets apply unchanged.
                tmp_rid = Mid$(strTemp(lpResult), intPosTmp1 + 5, intPosTmp - intPosTmp1 - 5)
            End If

            intPosTmp1 = InStr(strTemp(lpResult), "<result>")
            intPosTmp = InStr(strTemp(lpResult), "</result>")
            If intPosTmp1 > 0 And intPosTmp > intPosTmp1 Then
                tmp_result = Mid$(strTemp(lpResult), intPosTmp1 + 8, intPosTmp - intPosTmp1 - 8)
            End If
        Next

Endhere:
    End Sub
    ''' <summary>
    ''' Parses the activation reply, whose records end in "&lt;/register&gt;". The text inside its
    ''' status tag goes into tmp_result, so callers test it the same way as the other parsers'
    ''' result.
    ''' </summary>
    Private Sub ParseSerial3(ByVal StrIn As String)
        Dim intPosTmp As Integer
        Dim intPosTmp1 As Integer
        Dim lpResult As Integer
        Dim strTemp() As String

        On Error GoTo Endhere
        tmp_uid = ""
        tmp_result = ""

        If Trim$(StrIn) = "" Then
            Exit Sub
        End If

        ' Splitting on "</register>" keeps each record's "<status>...</status>" pair inside one
        ' piece.
        strTemp = Split(StrIn, "</register>")

        For lpResult = 0 To UBound(strTemp) - 1
            intPosTmp1 = InStr(strTemp(lpResult), "<uid>")
            intPosTmp = InStr(strTemp(lpResult), "</uid>")
            If intPosTmp1 > 0 And intPosTmp > intPosTmp1 Then
                tmp_uid = Mid$(strTemp(lpResult), intPosTmp1 + 5, intPosTmp - intPosTmp1 - 5)
            End If

            intPosTmp1 = InStr(strTemp(lpResult), "<status>")
            intPosTmp = InStr(strTemp(lpResult), "</status>")
            If intPosTmp1 > 0 And intPosTmp > intPosTmp1 Then
                tmp_result = Mid$(strTemp(lpResult), intPosTmp1 + 8, intPosTmp - intPosTmp1 - 8)
            End If

        Next
Endhere:
    End Sub
    ''' <summary>
    ''' Runs the full registration: an attempt limit, field checks in screen order with focus on the
    ''' first bad field, then availability (resource 2001), save (2004) and activation (2002) posts,
    ''' and finally a local ActivateLicense.
    ''' </summary>
    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        On Error GoTo Chkerr

        If dwRetry > 2 Then
            MsgBox(LoadLicString(525), 16, LoadLicString(301))
            End
            Exit Sub
        End If

        Dim dwRetrytimes As Integer
        dwRetrytimes = 0

        dwRetry = dwRetry + 1

        Dim dwRet As Boolean
        Dim szSendData As String
        Dim szRecv As String
        Dim szStatus As String
        Dim szUrl As String
        Dim szUser As String
        Dim szPwd As String
        Dim szPwd1 As String
        Dim szName As String
        Dim szEmail As String
        Dim szCity As String
        Dim szCountry As String
        Dim f As frmstatus1

        szUser = Trim$(txtuser.Text)
        szPwd = Trim$(txtpwd.Text)
        szPwd1 = Trim$(txtpwd1.Text)
        szName = Trim$(txtname.Text)
        szEmail = Trim$(txtemail.Text)
        ' City is not trimmed or required, so it is sent as typed, even when empty.
        szCity = txtcity.Text

        If szUser = "" Then
            MsgBox(LoadLicString(570), 48, LoadLicString(300))
            txtuser.Focus()
            Exit Sub
        End If

        ' Leading and trailing spaces were trimmed above, so this rejects only names with an inner
        ' space.
        If InStr(1, szUser, " ", vbTextCompare) > 0 Then
            MsgBox(LoadLicString(578), 48, LoadLicString(300))
            txtuser.Focus()
            Exit Sub
        End If

        If szPwd = "" Then
            MsgBox(LoadLicString(571), 48, LoadLicString(300))
            txtpwd.Focus()
            Exit Sub
        End If

        ' Both passwords are compared after trimming, so "abc " and "abc" count as equal.
        If szPwd <> szPwd1 Then
            MsgBox(LoadLicString(572), 48, LoadLicString(300))
            txtpwd1.Focus()
            Exit Sub
        End If

        If szName = "" Then
            MsgBox(LoadLicString(573), 48, LoadLicString(300))
            txtname.Focus()
            Exit Sub
        End If

        If szEmail = "" Then
            MsgBox(LoadLicString(574), 48, LoadLicString(300))
            txtemail.Focus()
            Exit Sub
        End If

        If cbCountry.SelectedIndex = -1 Then
            MsgBox(LoadLicString(575), 48, LoadLicString(300))
            cbCountry.Focus()
            Exit Sub
        End If


        ' Each box must hold exactly 4 characters; the key sent later is their 16-character
        ' concatenation.
        If Len(txtkey1.Text) <> 4 Or Len(txtkey2.Text) <> 4 Or Len(txtkey3.Text) <> 4 Or Len(txtkey4.Text) <> 4 Then
            MsgBox(LoadLicString(507), 16, LoadLicString(301))
            txtkey1.Focus()
            Exit Sub
        End If

        ' Country items are a full name padded to 200 characters followed by the short code, so
        ' the rightmost Len-200 characters give the code. Example: "Norway" padded to 200 plus
        ' "NO" is 202 long, and Right(..., 2) returns "NO".
        szCountry = Microsoft.VisualBasic.Right(cbCountry.Text, Len(cbCountry.Text) - 200)
        f = New frmstatus1

DoLogInAgain:
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        f.Show()
        System.Windows.Forms.Application.DoEvents()


        If Trim(LoadLicString(579)) <> "" Then
            f.lbdesc.Text = LoadLicString(579)
        End If
        f.Refresh()
        System.Windows.Forms.Application.DoEvents()

        ' Availability is checked again on every submit, so a name taken since the Check button
        ' was used still stops the save.
        szSendData = "RecordOperation=CheckAvail" & "&UserName=" & Uri.EscapeDataString(szUser)

        szUrl = LoadResString(2001)

        szRecv = UrlPost(szUrl, szSendData, szStatus, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Nothing, Nothing)

        szRecv = Trim$(szRecv)

        Me.Enabled = True
        Me.Cursor = Cursors.Default

        dwRet = True
        If Len(szStatus) > 0 AndAlso szStatus.Substring(0, 1) = "2" Then ' <--> szStatus = "200"
            dwRet = True
        End If

        If Trim$(szRecv) <> "" And dwRet = True Then
            ParseSerial1(szRecv)

            If tmp_result = "0" And tmp_uid = szUser Then
                ' Both password copies are sent, along with fixed Yes flags for
                ' SamePersonalBillingInformation and GetNews.
                szSendData = _
                  "RecordOperation=Save&SamePersonalBillingInformation=Yes" & _
                  "&PIUserName=" & Uri.EscapeDataString(szUser) & _
                  "&PIUserPassword=" & Uri.EscapeDataString(szPwd) & _
                  "&PIUserPassword2=" & Uri.EscapeDataString(szPwd1) & _
                  "&PINameX=" & Uri.EscapeDataString(szName) & _
                  "&PIEmailAddress=" & Uri.EscapeDataString(szEmail) & _
                  "&PICity=" & Uri.EscapeDataString(szCity) & _
                  "&PICountry=" & Uri.EscapeDataString(szCountry) & _
                  "&GetNews=Yes"

                szUrl = LoadResString(2004)


                Me.Enabled = False
                Me.Cursor = Cursors.WaitCursor


                If Trim(LoadLicString(580)) <> "" Then
                    f.lbdesc.Text = LoadLicString(580)
                Else
                    f.lbdesc.Text = "Registering user...."
                End If
                f.Refresh()
                System.Windows.Forms.Application.DoEvents()
                szRecv = UrlPost(szUrl, szSendData, szStatus, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Nothing, Nothing)

                szRecv = Trim$(szRecv)

                Me.Enabled = True
                Me.Cursor = Cursors.Default
                ' Here dwRet starts False and becomes True if the reply has any result tag or the
                ' status text starts with "2", as a 2xx code does.
                dwRet = False
                If Trim$(szRecv) <> "" Then
                    ParseSerial2(szRecv)
                    If tmp_result <> "" Then
                        dwRet = True
                    End If
                End If

                If Len(szStatus) > 0 AndAlso szStatus.Substring(0, 1) = "2" Then ' <--> szStatus = "200"
                    dwRet = True
                End If

                If Trim$(szRecv) <> "" And dwRet = True Then
                    ' Activation is attempted only when the save result is "0" and the echoed uid
                    ' matches the typed name.
                    If tmp_result = "0" And tmp_uid = szUser Then
                        Dim strLic As String

                        strLic = txtkey1.Text & txtkey2.Text & txtkey3.Text & txtkey4.Text

                        ' The key is sent as shown in the boxes, already upper-cased by the
                        ' TextChanged handlers, with the fixed appid "MM".
                        szSendData = "uid=" & Uri.EscapeDataString(szUser) & "&lic=" & Uri.EscapeDataString(strLic) & _
                            "&appid=" & "MM"

                        szUrl = LoadResString(2002)

                        If Trim(LoadLicString(581)) <> "" Then
                            f.lbdesc.Text = LoadLicString(581)
                        Else
                            f.lbdesc.Text = "Activating product...."
                        End If
                        f.Refresh()
                        System.Windows.Forms.Application.DoEvents()
                        szRecv = UrlPost(szUrl, szSendData, szStatus, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Nothing, Nothing)

                        szRecv = Trim$(szRecv)
                        dwRet = False

                        If Trim$(szRecv) <> "" Then
                            ParseSerial3(szRecv)
                            If tmp_result <> "" Then
                                dwRet = True
                            End If
                        End If
                        If Len(szStatus) > 0 AndAlso szStatus.Substring(0, 1) = "2" Then ' <--> szStatus = "200"
                            dwRet = True
                        End If

                        If Trim$(szRecv) <> "" And dwRet = True Then
                            If tmp_result = "0" And tmp_uid = szUser Then
                                Dim lErr As Integer
                                ' The server accepted the key, so it is stored on myLicense before
                                ' ActivateLicense is called. Only a return of 1 counts as success.
                                myLicense.TempLicenseKey = strLic
                                lErr = myLicense.ActivateLicense()
                                If lErr = 1 Then
                                    boolTrial = False
                                    f.Close()
                                    MsgBox(Replace$(LoadLicString(508), "%s", LoadResString(998), , , vbTextCompare), 64, LoadLicString(305))
                                    ' Cleared so the Closed handler does not also open frmSignIn;
                                    ' frmLogin is opened instead, but only when boolIn is False.
                                    boolOpen2 = False

                                    If boolIn = False Then
                                        Dim NewForm As New frmLogin
                                        NewForm.Show()
                                    End If
                                    Close()
                                    Exit Sub
                                End If
                                ' Any other ActivateLicense return reports an error naming the uid
                                ' and closes the form, and because boolOpen2 is still True the
                                ' sign-in form reappears.
                                f.Close()
                                MsgBox(Replace$(LoadLicString(576), "%s", tmp_uid, , , vbTextCompare), 16, LoadLicString(301))

                                Me.Close()
                            Else
                                f.Close()
                                MsgBox(Replace$(LoadLicString(577), "%s", tmp_uid, , , vbTextCompare), 16, LoadLicString(301))
                            End If
                        Else
                            f.Close()
                            MsgBox(Replace$(LoadLicString(577), "%s", tmp_uid, , , vbTextCompare), 16, LoadLicString(301))
                        End If
                        ' Every activation outcome leaves the handler here; activation is never
                        ' retried.
                        Exit Sub
                    End If
                Else
                    ' The save produced no usable reply: the body was empty, or there was no
                    ' result tag and no 2xx status.
                    f.Close()
                    MsgBox(LoadLicString(521) & szStatus, 16, LoadLicString(301))
                End If


                ' A save reply whose result is not "0", or whose uid differs, also reaches this
                ' exit without a message.
                Exit Sub
            End If
        Else
            f.Close()
            MsgBox(LoadLicString(521) & szStatus, 16, LoadLicString(301))
            Exit Sub
        End If

        ' Reached only when the availability reply says the name is not free. One retry after 200
        ' ms repeats from DoLogInAgain without increasing dwRetry.
        If Not (dwRetrytimes = 0) Then
            GoTo Cleanup
        End If
        dwRetrytimes = 1

        System.Threading.Thread.Sleep(200)
        GoTo DoLogInAgain

' Same reporting as in cmdCheck_Click, except an unavailable name is shown as an error here.
Cleanup:
        f.Close()

        'display error message
        If tmp_result = "" Then
            If Trim$(szStatus) = "" Then
                MsgBox(LoadLicString(521) & "(Check Availability)", 16, LoadLicString(301))
            Else
                MsgBox(LoadLicString(521) & szStatus, 16, LoadLicString(301))
            End If
        Else
            MsgBox(LoadLicString(569), 16, LoadLicString(301))
        End If

        Exit Sub

' Only restores the cursor and enabled state; no message is shown.
Chkerr:
        f.Close()
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Upper-cases the box and jumps to the next box at 4 characters. Setting Text moves the caret,
    ''' so below 4 characters it is put back at the end to keep typing natural.
    ''' </summary>
    Private Sub txtkey1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey1.TextChanged
        'If we type in 4 characters, then set focus on next text box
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
    ''' Same behaviour for the second key box, passing focus to the third.
    ''' </summary>
    Private Sub txtkey2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey2.TextChanged
        'If we type in 4 characters, then set focus on next text box
        On Error Resume Next
        If Len(txtkey2.Text) = 4 Then
            txtkey2.Text = UCase$(txtkey2.Text)
            txtkey3.Focus()
        Else
            txtkey2.Text = UCase$(txtkey2.Text)
            txtkey2.SelectionStart = Len(txtkey2.Text)
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour for the third key box, passing focus to the fourth.
    ''' </summary>
    Private Sub txtkey3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey3.TextChanged
        'If we type in 4 characters, then set focus on next text box
        On Error Resume Next
        If Len(txtkey3.Text) = 4 Then
            txtkey3.Text = UCase$(txtkey3.Text)
            txtkey4.Focus()
        Else
            txtkey3.Text = UCase$(txtkey3.Text)
            txtkey3.SelectionStart = Len(txtkey3.Text)
        End If
    End Sub

    ''' <summary>
    ''' The last box sends focus to the Submit button once it holds 4 characters.
    ''' </summary>
    Private Sub txtkey4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey4.TextChanged
        'If we type in 4 characters, then set focus on next text box
        On Error Resume Next
        If Len(txtkey4.Text) = 4 Then
            txtkey4.Text = UCase$(txtkey4.Text)
            cmdSubmit.Focus()
        Else
            txtkey4.Text = UCase$(txtkey4.Text)
            txtkey4.SelectionStart = Len(txtkey4.Text)
        End If
    End Sub

    ''' <summary>
    ''' Backspace (code 8, equal to Keys.Back) in an empty box moves focus to the previous box with
    ''' the caret at its end. A null character (Keys.None, 0) is swallowed.
    ''' </summary>
    Private Sub txtkey4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey4.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        On Error Resume Next
        If KeyAscii = System.Windows.Forms.Keys.Back Then
            'If we are deleting, keep going back into the chain of key boxes until we hit a non-empty box
            If Trim$(txtkey4.Text) = "" Then
                txtkey3.Focus()
                ' This puts the cursor at the end of the box text
                txtkey3.SelectionStart = Len(txtkey3.Text)
            End If
        End If
        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same backspace chaining from the third box to the second.
    ''' </summary>
    Private Sub txtkey3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey3.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        On Error Resume Next
        If KeyAscii = System.Windows.Forms.Keys.Back Then
            'If we are deleting, keep going back into the chain of key boxes until we hit a non-empty box
            If Trim$(txtkey3.Text) = "" Then
                txtkey2.Focus()
                ' This puts the cursor at the end of the box text
                txtkey2.SelectionStart = Len(txtkey2.Text)
            End If
        End If
        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same backspace chaining from the second box to the first; the first box has no KeyPress
    ''' handler, so the chain stops there.
    ''' </summary>
    Private Sub txtkey2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey2.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        On Error Resume Next
        If KeyAscii = System.Windows.Forms.Keys.Back Then
            'If we are deleting, keep going back into the chain of key boxes until we hit a non-empty box
            If Trim$(txtkey2.Text) = "" Then
                txtkey1.Focus()
                ' This puts the cursor at the end of the box text
                txtkey1.SelectionStart = Len(txtkey1.Text)
            End If
        End If
        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on every close, including Cancel and the title-bar button; it reopens frmSignIn unless
    ''' a successful activation cleared boolOpen2.
    ''' </summary>
    Private Sub frmRegisterUser_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If boolOpen2 = True Then
            Dim NewForm As New frmSignIn
            NewForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Each string replaces the designer text only when it is non-blank, so a missing resource
    ''' leaves the default caption. In the title, "%ProgramName" is replaced case-insensitively with
    ''' g_OEMProgramName.
    ''' </summary>
    Private Sub LoadCaption()
        On Error GoTo errorhandler

        If Trim$(LoadLicString(309)) <> "" Then
            Me.Text = Replace$(LoadLicString(309), "%ProgramName", g_OEMProgramName, , , vbTextCompare)
        End If

        If Trim$(LoadLicString(563)) <> "" Then
            lbSignIn.Text = LoadLicString(563)
        End If

        If Trim$(LoadLicString(564)) <> "" Then
            lbPersonal.Text = LoadLicString(564)
        End If

        If Trim$(LoadLicString(565)) <> "" Then
            lbLicense.Text = LoadLicString(565)
        End If

        If Trim$(LoadLicString(551)) <> "" Then
            lbuser.Text = LoadLicString(551) & ":"
        End If

        If Trim$(LoadLicString(552)) <> "" Then
            lbpwd.Text = LoadLicString(552) & ":"
        End If

        If Trim$(LoadLicString(558)) <> "" Then
            lbpwd1.Text = LoadLicString(558) & ":"
        End If

        If Trim$(LoadLicString(559)) <> "" Then
            lbfullname.Text = LoadLicString(559) & ":"
        End If

        If Trim$(LoadLicString(560)) <> "" Then
            lbemail.Text = LoadLicString(560) & ":"
        End If

        If Trim$(LoadLicString(561)) <> "" Then
            lbcity.Text = LoadLicString(561) & ":"
        End If

        If Trim$(LoadLicString(562)) <> "" Then
            lbcountry.Text = LoadLicString(562) & ":"
        End If

        If Trim$(LoadLicString(553)) <> "" Then
            lblickey.Text = LoadLicString(553) & ":"
        End If

        If Trim$(LoadLicString(548)) <> "" Then
            lbBrand.Text = LoadLicString(548)
        End If

        If Trim$(LoadLicString(504)) <> "" Then
            lbserialinfo.Text = LoadLicString(504)
        End If

        If Trim$(LoadLicString(566)) <> "" Then
            lbnotice.Text = LoadLicString(566)
        End If

        If Trim$(LoadLicString(120)) <> "" Then
            cmdCheck.Text = LoadLicString(120)
        End If

        If Trim$(LoadLicString(121)) <> "" Then
            cmdSubmit.Text = LoadLicString(121)
        End If

        If Trim$(LoadLicString(101)) <> "" Then
            cmdCancel.Text = LoadLicString(101)
        End If

        Dim sType As FontStyle
        sType = FontStyle.Regular
        ' The second assignment overrides the first; Bold and Underline are separate flag bits, so
        ' adding them combines both styles.
        sType = FontStyle.Bold + FontStyle.Underline

        ' The two listed language ids use DEFAULT_FONTSIZE_9 and all others use
        ' DEFAULT_FONTSIZE_8; section headers get bold underline and the notice gets italic.
        Select Case szLangid
            Case "0804", "0404"
                lbSignIn.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, sType)
                lbPersonal.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, sType)
                lbLicense.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, sType)
                lbuser.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbpwd.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbpwd1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbfullname.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbemail.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbcity.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbcountry.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lblickey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbBrand.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbserialinfo.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbnotice.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Italic)
                cmdCheck.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdSubmit.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                lbSignIn.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, sType)
                lbPersonal.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, sType)
                lbLicense.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, sType)
                lbuser.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbpwd.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbpwd1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbfullname.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbemail.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbcity.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbcountry.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lblickey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbBrand.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbserialinfo.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbnotice.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Italic)
                cmdCheck.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdSubmit.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)

        End Select

        ' Label1 is outside the language switch and always uses size 9 bold.
        Label1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)

        Exit Sub
errorhandler:
        MsgBox(LoadLicString(524) & Err().Description, 16, LoadLicString(301))
    End Sub
    ''' <summary>
    ''' Reads country.db from the startup folder in one pass. Lines are split on CRLF, and each line
    ''' holds a short code, a tab, then the full name. An error, such as a missing file or a line
    ''' without a tab, goes to Cleanup silently and keeps any items already added.
    ''' </summary>
    Private Sub LoadCountry()
        On Error GoTo errorhandler
        Dim szTemp As String
        Dim aryTemp() As String
        Dim lpLoop As Short
        Dim ShortName As String
        Dim fullName As String
        Dim aryTemp1() As String
        Dim hFile As Short

        Cursor.Current = Cursors.WaitCursor
        cbCountry.Items.Clear()

        hFile = FreeFile()
        FileOpen(hFile, System.Windows.Forms.Application.StartupPath & "\country.db", OpenMode.Binary, OpenAccess.Read)
        ' Sizing the string to the file length makes FileGet read the whole file in one call.
        szTemp = Space(LOF(hFile))
        FileGet(hFile, szTemp)
        FileClose(hFile)

        aryTemp = Split(szTemp, vbCrLf)

        ' The loop stops before the last split piece, so a final line without a trailing CRLF is
        ' not added.
        For lpLoop = 0 To UBound(aryTemp) - 1
            aryTemp1 = Split(aryTemp(lpLoop), vbTab)
            ShortName = aryTemp1(0)
            fullName = aryTemp1(1)
            ' Padding with 200 spaces and taking 200 characters gives a fixed-width name,
            ' truncating longer names, so cmdSubmit_Click can cut off the code by position.
            cbCountry.Items.Add(Microsoft.VisualBasic.Left(fullName & Space(200), 200) & ShortName)
        Next
        ' Nothing is preselected, so the country check in cmdSubmit_Click forces a choice.
        cbCountry.SelectedIndex = -1

Cleanup:
        Cursor.Current = Cursors.Default
        Exit Sub

errorhandler:
        GoTo Cleanup
    End Sub

    ''' <summary>
    ''' Closing here leaves boolOpen2 True, so the Closed handler brings the sign-in form back.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
