' Shows a license reminder screen whose captions come from a string table, then routes the user to
' a login form, to a sign-in form that checks a USB device, to a purchase URL, or out of the
' program. Load calls LoadCaption before the user can click anything. Each of the two navigation
' handlers sets the shared boolIn flag, True for the login path and False for the sign-in path,
' before closing this form and showing the next one.
Option Strict Off
Option Explicit On

Public Class frmreminder

    Private Sub frmreminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadCaption()
    End Sub

    Private Sub cmdTesting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTesting.Click
        On Error Resume Next

        ' Marks the login path in the shared flag before this form goes away.
        boolIn = True

        ' Close does not end the handler, so the next form is still created and shown after it.
        Me.Close()
        Dim fReminder As New frmLogin
        fReminder.Show()

    End Sub

    Private Sub cmdKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKey.Click
        On Error Resume Next

        boolIn = False

        Me.Close()
        Dim fReminder As New frmSignIn
        fReminder.Show()
        ' Runs after Show, so the sign-in form is already visible when the device check starts.
        fReminder.CheckUSBDevice()
    End Sub

    Private Sub cmdBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuy.Click
        On Error Resume Next

        Cursor = Cursors.WaitCursor
        Dim strTempURL As String
        ' An OEM URL takes precedence. Resource 1002 is used only when that global is empty.
        If g_OEMBuyLicenseURL <> "" Then
            strTempURL = g_OEMBuyLicenseURL
        Else
            strTempURL = LoadResString(1002)
        End If
        ' Trim makes a URL of only spaces count as empty, so the message is shown instead of
        ' launching nothing.
        If Trim(strTempURL) = "" Then
            MsgBox(LoadLicString(515), MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, LoadLicString(301))
        Else
            FileExecute(strTempURL, "")
        End If

        ' With Resume Next this is reached even if FileExecute fails, so the wait cursor is always
        ' cleared.
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' End stops the whole application at once rather than closing only this form.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    ' load resource strings from string table
    Private Sub LoadCaption()
        ' A failing lookup or assignment skips to the next line, so the remaining captions still
        ' load.
        On Error Resume Next
        ' set the text properties of the controls

        If Trim(LoadLicString(308)) <> "" Then
            ' Each caption is replaced only when its table entry is non-blank, so the designer
            ' text stays as the fallback.
            Me.Text = LoadLicString(308)
        End If
        ' Shows the file version of the running assembly, not a value from the string table.
        lblVersion.Text = "Version " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion
        lblTitle.Text = g_OEMProgramName

        If Trim(LoadLicString(510)) <> "" Then
            lbTrial.Text = LoadLicString(510)
        End If

        ' Main Message
        If Trim(LoadLicString(526)) <> "" Then
            lbTerm.Text = LoadLicString(526)
        End If
        If Trim(LoadLicString(529)) <> "" Then
            lbTerm1.Text = LoadLicString(529)
        End If
        If Trim(LoadLicString(530)) <> "" Then
            lbTerm2.Text = LoadLicString(530)
        End If
        If Trim(LoadLicString(531)) <> "" Then
            lbTerm3.Text = LoadLicString(531)
        End If

        If Trim(LoadLicString(500)) <> "" Then
            lblDisclaimer.Text = LoadLicString(500)
        End If

        ' In the OEM branch, the buy button keeps its designer text and is hidden only when no OEM
        ' purchase URL exists.
        If g_OEMGotOtherComp = True Then
            ' special OEM setting
            If g_OEMBuyLicenseURL = "" Then
                cmdBuy.Visible = False
            End If
        Else
            If Trim(LoadLicString(116)) <> "" Then
                cmdBuy.Text = LoadLicString(116)
            End If
        End If
        If Trim(LoadLicString(117)) <> "" Then
            cmdKey.Text = LoadLicString(117)
        End If
        If Trim(LoadLicString(102)) <> "" Then
            cmdExit.Text = LoadLicString(102)
        End If

        If Trim(LoadLicString(118)) <> "" Then
            cmdTesting.Text = LoadLicString(118)
        End If

        ' Set the font
        Select Case szLangid
            ' These two language ids get DEFAULT_FONTSIZE_9. Every other value, including an empty
            ' szLangid, falls to Case Else with DEFAULT_FONTSIZE_8.
            Case "0804", "0404"
                lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)

                lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm3.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)

                lblDisclaimer.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)

                cmdBuy.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdExit.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdTesting.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm3.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lblDisclaimer.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdBuy.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdExit.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdTesting.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select

    End Sub

    Private Sub frmreminder_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed


    End Sub
End Class
