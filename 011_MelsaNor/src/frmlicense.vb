' Shows a license key entry form whose key is split across four four-character boxes. On load it
' sets captions and fonts through LoadCaption and fills the brand and serial labels from
' ModGeneral.myLicense. A stored key is shown masked and locked, and the re-enter button is the
' only way to unlock the boxes; with no stored key the boxes start empty and editable. The
' TextChanged and KeyPress handlers upper-case input, jump to the next box when one fills, and
' jump back on backspace in an empty box. Activation joins the boxes into TempLicenseKey, calls
' ActivateLicense, and counts failures in dwRetry so that a click after two failures closes the
' form.
Imports Microsoft.VisualBasic.Compatibility
Public Class frmlicense
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Number of ActivateLicense calls that did not return 1 while this form is open; it starts at
    ''' zero with each new form instance.
    ''' </summary>
    Private dwRetry As Integer

#End Region

    Private Sub frmlicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error in the load steps below jumps to ErrHandler, which shows the error
        ' text and leaves the remaining steps undone.
        On Error GoTo ErrHandler

        LoadCaption()


        ' Picks the brand text from whichever of manufacturer and product are nonblank: both give
        ' "Maker (Product)", only a product gives "-- (Product)", and if both are blank the
        ' designer text stays.
        If Trim$(ModGeneral.myLicense.ManufactureName) <> "" And Trim$(ModGeneral.myLicense.ProductName) <> "" Then
            lbBrandVal.Text = ModGeneral.myLicense.ManufactureName & " (" & ModGeneral.myLicense.ProductName & ")"
        ElseIf Trim$(ModGeneral.myLicense.ManufactureName) <> "" Then
            lbBrandVal.Text = Trim$(ModGeneral.myLicense.ManufactureName)
        ElseIf Trim$(ModGeneral.myLicense.ProductName) <> "" Then
            lbBrandVal.Text = "-- (" & Trim$(ModGeneral.myLicense.ProductName) & ")"
        End If

        If Trim$(ModGeneral.myLicense.SerialNumber) <> "" And Trim$(ModGeneral.myLicense.SerialNumber) <> "" And Trim$(ModGeneral.myLicense.SerialNumber) <> "" Then
            ' Joins serial, VID and PID with slashes, so S1, V2 and P3 show as "S1/V2/P3".
            lbserial.Text = ModGeneral.myLicense.SerialNumber & "/" & ModGeneral.myLicense.VID & "/" & ModGeneral.myLicense.PID
        End If

        Dim strkey As String
        ' A nonblank stored key is shown locked and masked; an empty one leaves the boxes open for
        ' a new entry.
        If ModGeneral.myLicense.LicenseKey <> "" Then
            strkey = ModGeneral.myLicense.LicenseKey
            If strkey = "" Then
                MsgBox(Replace(ModLoadResLicense.LoadLicString(509), "<CRLF>", vbCrLf, 1, -1, CompareMethod.Text), MsgBoxStyle.Critical, ModLoadResLicense.LoadLicString(301))
                Exit Sub
            End If

            txtkey1.PasswordChar = "*"
            txtkey2.PasswordChar = "*"
            txtkey3.PasswordChar = "*"
            txtkey4.PasswordChar = "*"

            ' Splits the stored key four characters per box: for a 16-character key the boxes get
            ' characters 1-4, 5-8, 9-12 and 13-16.
            txtkey1.Text = Microsoft.VisualBasic.Left(strkey, 4)
            txtkey2.Text = Mid(strkey, 5, 4)
            txtkey3.Text = Mid(strkey, 9, 4)
            txtkey4.Text = Microsoft.VisualBasic.Right(strkey, 4)

            ' Disabled boxes cannot be edited, so cmdReenter_Click is the only way to clear and
            ' unlock them.
            txtkey1.Enabled = False
            txtkey2.Enabled = False
            txtkey3.Enabled = False
            txtkey4.Enabled = False

            cmdReenter.Visible = True
        Else
            txtkey1.PasswordChar = ""
            txtkey2.PasswordChar = ""
            txtkey3.PasswordChar = ""
            txtkey4.PasswordChar = ""

            txtkey1.Enabled = True
            txtkey2.Enabled = True
            txtkey3.Enabled = True
            txtkey4.Enabled = True

            cmdReenter.Visible = False
        End If
        ' Red text is used when the license is not activated and blue when it is; the blue text is
        ' two resource strings on separate lines, with %s in the second replaced by the OEM
        ' program name.
        If ModGeneral.myLicense.Activated = False Then
            lbstatus.ForeColor = System.Drawing.Color.Red
            lbstatus.Text = ModLoadResLicense.LoadLicString(510)
        Else
            lbstatus.ForeColor = System.Drawing.Color.Blue
            lbstatus.Text = ModLoadResLicense.LoadLicString(511) & vbCrLf & Replace(ModLoadResLicense.LoadLicString(512), "%s", ModOEM.g_OEMProgramName, 1, -1, CompareMethod.Text)
        End If

        Exit Sub
ErrHandler:
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Sub LoadCaption()
        ' Errors here are skipped line by line, so one failing caption or font leaves the others
        ' applied.
        On Error Resume Next

        ' Each caption is replaced only when its resource string is nonblank, so a missing string
        ' keeps the designer text.
        If Trim$(ModLoadResLicense.LoadLicString(304)) <> "" Then Me.Text = ModLoadResLicense.LoadLicString(304)
        If Trim$(ModLoadResLicense.LoadLicString(501)) <> "" Then lbdesc.Text = Replace(ModLoadResLicense.LoadLicString(501), "%s", ModOEM.g_OEMProgramName, 1, -1, CompareMethod.Text)
        If Trim$(ModLoadResLicense.LoadLicString(502)) <> "" Then lblickey.Text = ModLoadResLicense.LoadLicString(502)
        If Trim$(ModLoadResLicense.LoadLicString(503)) <> "" Then lbstat.Text = ModLoadResLicense.LoadLicString(503)
        If Trim$(ModLoadResLicense.LoadLicString(504)) <> "" Then lbserialinfo.Text = ModLoadResLicense.LoadLicString(504)
        If Trim$(ModLoadResLicense.LoadLicString(548)) <> "" Then lbBrand.Text = ModLoadResLicense.LoadLicString(548)

        If Trim$(ModLoadResLicense.LoadLicString(113)) <> "" Then cmdReenter.Text = ModLoadResLicense.LoadLicString(113)
        If Trim$(ModLoadResLicense.LoadLicString(114)) <> "" Then cmdActivate.Text = ModLoadResLicense.LoadLicString(114)
        If Trim$(ModLoadResLicense.LoadLicString(115)) <> "" Then cmdCancel.Text = ModLoadResLicense.LoadLicString(115)

        ' Language ids "0804" and "0404" get the size-9 default font and every other id gets size
        ' 8; only the description label is bold in both cases.
        Select Case ModGeneral.szLangid
            Case "0804", "0404"
                lbdesc.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Bold)
                lblickey.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
                lbstat.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
                lbstatus.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
                lbserialinfo.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
                lbBrand.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
                lbBrandVal.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
                cmdReenter.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
                cmdActivate.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
                cmdCancel.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9)
            Case Else
                lbdesc.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Bold)
                lblickey.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
                lbstat.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
                lbstatus.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
                lbserialinfo.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
                lbBrand.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
                lbBrandVal.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
                cmdReenter.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
                cmdActivate.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
                cmdCancel.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8)
        End Select


    End Sub

    Private Sub txtkey1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey1.TextChanged
        On Error Resume Next
        ' Assigning the upper-cased text raises this event again; if the text has not changed,
        ' WinForms does not raise it a further time, so the handler does not loop.
        If Len(txtkey1.Text) = 4 Then
            txtkey1.Text = UCase(txtkey1.Text)
            txtkey2.Focus()
        Else
            txtkey1.Text = UCase(txtkey1.Text)
            ' Assigning Text moves the caret to the start, so it is put back at the end to let
            ' typing continue.
            txtkey1.SelectionStart = Len(txtkey1.Text)
        End If

    End Sub

    Private Sub txtkey2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey2.TextChanged
        On Error Resume Next

        If Len(txtkey2.Text) = 4 Then
            txtkey2.Text = UCase(txtkey2.Text)
            txtkey3.Focus()
        Else
            txtkey2.Text = UCase(txtkey2.Text)
            txtkey2.SelectionStart = Len(txtkey2.Text)
        End If

    End Sub

    Private Sub txtkey3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey3.TextChanged
        On Error Resume Next
        If Len(txtkey3.Text) = 4 Then
            txtkey3.Text = UCase(txtkey3.Text)
            txtkey4.Focus()
        Else
            txtkey3.Text = UCase(txtkey3.Text)
            txtkey3.SelectionStart = Len(txtkey3.Text)
        End If

    End Sub

    Private Sub txtkey4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtkey4.TextChanged
        On Error Resume Next

        If Len(txtkey4.Text) = 4 Then
            txtkey4.Text = UCase(txtkey4.Text)
            ' A full last box moves focus to the activate button, not to another box.
            cmdActivate.Focus()
        Else
            txtkey4.Text = UCase(txtkey4.Text)
            txtkey4.SelectionStart = Len(txtkey4.Text)
        End If

    End Sub
    Private Sub txtkey4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey4.KeyPress
        ' KeyAscii 8 is backspace; the box keeps focus unless it is already blank.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        On Error Resume Next
        If KeyAscii = 8 Then
            ' Backspace in a blank box moves focus to the previous box with the caret at its end,
            ' so the user can keep deleting there. The first box has no such handler because it
            ' has no previous box.
            If Trim$(txtkey4.Text) = "" Then
                txtkey3.Focus()
                txtkey3.SelectionStart = Len(txtkey3.Text)
            End If
        End If
        ' A NUL character is marked handled so it is not inserted.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtkey3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        On Error Resume Next

        If KeyAscii = 8 Then
            If Trim$(txtkey3.Text) = "" Then
                txtkey2.Focus()
                txtkey2.SelectionStart = Len(txtkey2.Text)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtkey2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtkey2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        On Error Resume Next

        If KeyAscii = 8 Then
            If Trim$(txtkey2.Text) = "" Then
                txtkey1.Focus()
                txtkey1.SelectionStart = Len(txtkey1.Text)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Unmasks, clears and enables all four boxes so that a new key can be typed, then hides
    ''' itself.
    ''' </summary>
    Private Sub cmdReenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReenter.Click
        On Error Resume Next
        txtkey1.PasswordChar = ""
        txtkey2.PasswordChar = ""
        txtkey3.PasswordChar = ""
        txtkey4.PasswordChar = ""

        txtkey1.Text = ""
        txtkey2.Text = ""
        txtkey3.Text = ""
        txtkey4.Text = ""

        txtkey1.Enabled = True
        txtkey2.Enabled = True
        txtkey3.Enabled = True
        txtkey4.Enabled = True

        cmdReenter.Visible = False

        txtkey1.Focus()
    End Sub

    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
        On Error Resume Next

        ' After two failed activations, the next click shows a message and closes the form without
        ' trying again.
        If dwRetry >= 2 Then
            MsgBox(ModLoadResLicense.LoadLicString(525), MsgBoxStyle.Critical, ModLoadResLicense.LoadLicString(301))
            Me.Close()
            Exit Sub
        End If

        ' When the license is already active the user must confirm; No is the default button, and
        ' answering No returns without counting a retry.
        If ModGeneral.myLicense.Activated = True Then
            Dim lResult As MsgBoxResult = MsgBox(Replace(ModLoadResLicense.LoadLicString(506), "%s", ModOEM.g_OEMProgramName, 1, -1, CompareMethod.Text), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, ModLoadResLicense.LoadLicString(305))
            If lResult = MsgBoxResult.No Then Exit Sub
        End If


        ' Every box must hold exactly four characters. A shorter entry shows a message and does
        ' not count toward dwRetry.
        If Len(txtkey1.Text) <> 4 Or Len(txtkey2.Text) <> 4 Or Len(txtkey3.Text) <> 4 Or Len(txtkey4.Text) <> 4 Then
            MsgBox(ModLoadResLicense.LoadLicString(507), MsgBoxStyle.Critical, ModLoadResLicense.LoadLicString(301))
            Exit Sub
        End If

        ' The four boxes joined in order form a 16-character key, which ActivateLicense reads from
        ' TempLicenseKey.
        Dim strkey As String = txtkey1.Text & txtkey2.Text & txtkey3.Text & txtkey4.Text
        ModGeneral.myLicense.TempLicenseKey = strkey

        ' Only a return of 1 is treated as success: trial mode is cleared and the form closes. Any
        ' other value counts one failed attempt and leaves the form open.
        Select Case ModGeneral.myLicense.ActivateLicense()
            Case 1
                ModGeneral.boolTrial = False
                MsgBox(Replace(ModLoadResLicense.LoadLicString(508), "%s", ModOEM.g_OEMProgramName, 1, -1, CompareMethod.Text), MsgBoxStyle.Information, ModLoadResLicense.LoadLicString(305))
                Me.Close()
            Case Else
                dwRetry += 1
        End Select
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closes without activating, leaving the license fields as they were.
        Me.Close()
    End Sub

End Class
