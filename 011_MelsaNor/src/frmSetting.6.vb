' Edits the proxy, SMTP logon and server parts of a mail account settings form. Choosing a preset
' in ComboServerSetting fills the server, port, SSL, authentication, user name and sender fields
' from PopServerSetting.ini in the startup folder. That choice also stores a guide file name in
' PopGuideFile, which the guide button later opens. Account testing validates the fields first and
' then hands over to a separate dialog. Every handler uses On Error Resume Next, so a failing
' statement is skipped and the next one runs.
Option Strict Off
Option Explicit On
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills in a default proxy port: 1080 when either SOCKS option is selected, otherwise 80. It
    ''' never overwrites a port unless the button is pressed.
    ''' </summary>
    Private Sub cmdProxyDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProxyDefault.Click
        On Error Resume Next
        If RadioButtonSocks4.Checked = True Or RadioButtonSocks5.Checked = True Then
            txtProxyPort.Text = "1080"
        Else
            txtProxyPort.Text = "80"
        End If
    End Sub

    ''' <summary>
    ''' Keeps the SMTP logon button usable only while authentication is ticked. Because the preset
    ''' handler sets CBoxAuth.Checked, choosing a preset also updates this button.
    ''' </summary>
    Private Sub CBoxAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBoxAuth.CheckedChanged
        On Error Resume Next
        If CBoxAuth.Checked = True Then
            cmdLogonSetting.Enabled = True
        Else
            cmdLogonSetting.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the SMTP logon dialog modally and disposes it once it closes. The account name is
    ''' passed only when AccntFlag is not "Add", so a new account opens the dialog without a name.
    ''' </summary>
    Private Sub cmdLogonSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogonSetting.Click
        On Error Resume Next
        Dim myFrmLogonSmtp As New frmLogonSmtp
        If AccntFlag <> "Add" Then
            myFrmLogonSmtp.AccntName_logon = txtAccntName.Text
        End If
        myFrmLogonSmtp.ShowDialog()
        myFrmLogonSmtp.Dispose()

    End Sub
    ''' <summary>
    ''' Checks the required fields in a fixed order: sender name, sender address, user, password,
    ''' POP3 server and port, then SMTP server and port. Only the first failure is reported, and the
    ''' matching field gets focus before the method exits.
    ''' </summary>
    Private Sub cmdTestAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestAccount.Click
        On Error Resume Next
        If Trim(txtFromName.Text) = "" Then
            MsgBox(LoadAString(522), 16, LoadAString(315))
            txtFromName.Focus()
            Exit Sub
        End If

        If Trim(txtFromAddress.Text) = "" Then
            MsgBox(LoadAString(523), 16, LoadAString(315))
            txtFromAddress.Focus()
            Exit Sub
        End If

        If Trim(txtUserName.Text) = "" Then
            MsgBox(LoadAString(524), 16, LoadAString(315))
            txtUserName.Focus()
            Exit Sub
        End If

        If Trim(txtPassword.Text) = "" Then
            MsgBox(LoadAString(525), 16, LoadAString(315))
            txtPassword.Focus()
            Exit Sub
        End If

        If Trim(txtPop3Server.Text) = "" Then
            MsgBox(LoadAString(526), 16, LoadAString(315))
            txtPop3Server.Focus()
            Exit Sub
        End If

        If Trim(txtPOP3Port.Text) = "" Then
            MsgBox(LoadAString(527), 16, LoadAString(315))
            txtPOP3Port.Focus()
            Exit Sub
        Else
            ' A port must pass IsDigit after trimming; an empty port is caught by the branch
            ' above.
            If IsDigit(Trim(txtPOP3Port.Text)) = False Then
                MsgBox(LoadAString(616), 16, LoadAString(315))
                txtPOP3Port.Focus()
                Exit Sub
            End If
        End If

        If Trim(txtSMTPServer.Text) = "" Then
            MsgBox(LoadAString(528), 16, LoadAString(315))
            txtSMTPServer.Focus()
            Exit Sub
        End If

        If Trim(txtSMTPPort.Text) = "" Then
            MsgBox(LoadAString(529), 16, LoadAString(315))
            txtSMTPPort.Focus()
            Exit Sub
        Else
            If IsDigit(Trim(txtSMTPPort.Text)) = False Then
                MsgBox(LoadAString(616), 16, LoadAString(315))
                txtSMTPPort.Focus()
                Exit Sub
            End If

        End If

        ' Proxy address and port are checked only when the proxy is enabled. The proxy user is
        ' checked only when proxy authentication is also ticked.
        If CBoxEnableProxy.Checked Then
            If Trim(txtProxyAddress.Text) = "" Then
                MsgBox(LoadAString(528), 16, LoadAString(315))
                txtProxyAddress.Focus()
                Exit Sub
            End If

            If Trim(txtProxyPort.Text) = "" Then
                MsgBox(LoadAString(529), 16, LoadAString(315))
                txtProxyPort.Focus()
                Exit Sub
            Else
                If IsDigit(Trim(txtProxyPort.Text)) = False Then
                    MsgBox(LoadAString(616), 16, LoadAString(315))
                    txtProxyPort.Focus()
                    Exit Sub
                End If
            End If

            If CBoxNeedProxyAuth.Checked Then
                If Trim(txtProxyUser.Text) = "" Then
                    MsgBox(LoadAString(528), 16, LoadAString(315))
                    txtProxyUser.Focus()
                    Exit Sub
                End If
            End If

        End If
        ' The test dialog is created only after every check passes. As with logon, the account
        ' name is passed only when not adding.
        Dim myFrmAccntTest As New frmAccntTest
        If AccntFlag <> "Add" Then
            myFrmAccntTest.AccntName_Test = txtAccntName.Text
        End If
        myFrmAccntTest.ShowDialog()
    End Sub

    ''' <summary>
    ''' Adds one combo entry per server listed in the INI file. The entries come from keys SName1 to
    ''' SNameN in the ServerSetting section, where N is NumServerSetting.
    ''' </summary>
    Private Sub PopulateServerSetting()
        On Error Resume Next
        Dim iCount As Integer
        Dim sNumServer As String
        Dim iSNum As Integer
        sNumServer = ReadINI("NumServerSetting", "NumServerSetting", "0", Application.StartupPath & "\PopServerSetting.ini")
        ' A missing count defaults to "0", so the loop runs zero times. A count that fails IsDigit
        ' leaves the combo untouched.
        If IsDigit(sNumServer) = False Then
            Exit Sub
        End If
        iSNum = CInt(sNumServer)
        For iCount = 1 To iSNum
            Dim sServerName As String
            sServerName = ReadINI("ServerSetting", "SName" & CStr(iCount), "", Application.StartupPath & "\PopServerSetting.ini")
            ' Blank names stay in the list as empty entries, so list positions match the file.
            If Trim(sServerName) <> "" Then
                ComboServerSetting.Items.Add(Trim(sServerName))
            Else
                ComboServerSetting.Items.Add("")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Maps the zero-based combo position to the one-based INI section. For example, picking the
    ''' third entry (SelectedIndex 2) reads section SName3. This depends on PopulateServerSetting
    ''' keeping blank names, so positions line up with the file.
    ''' </summary>
    Private Sub ComboServerSetting_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboServerSetting.SelectedIndexChanged
        On Error Resume Next
        Dim iIndex As Integer
        Dim iSSL As Integer
        iIndex = ComboServerSetting.SelectedIndex + 1
        txtPop3Server.Text = ReadINI("SName" & CStr(iIndex), "POP3Server", "", Application.StartupPath & "\PopServerSetting.ini")
        txtPOP3Port.Text = ReadINI("SName" & CStr(iIndex), "POP3Port", "", Application.StartupPath & "\PopServerSetting.ini")
        ' Each flag box is ticked only when its value equals 1. Any other number, or the "0"
        ' default for a missing key, clears it.
        iSSL = CInt(ReadINI("SName" & CStr(iIndex), "POP3SSL", "0", Application.StartupPath & "\PopServerSetting.ini"))
        If iSSL = 1 Then
            CBoxPOPSSL.Checked = True
        Else
            CBoxPOPSSL.Checked = False
        End If

        txtSMTPServer.Text = ReadINI("SName" & CStr(iIndex), "SMTPServer", "", Application.StartupPath & "\PopServerSetting.ini")
        txtSMTPPort.Text = ReadINI("SName" & CStr(iIndex), "SMTPPort", "", Application.StartupPath & "\PopServerSetting.ini")

        iSSL = CInt(ReadINI("SName" & CStr(iIndex), "SMTPSSL", "0", Application.StartupPath & "\PopServerSetting.ini"))
        If iSSL = 1 Then
            CBoxSMTPSSL.Checked = True
        Else
            CBoxSMTPSSL.Checked = False
        End If

        ' iSSL is reused here to hold the SMTP authentication flag.
        iSSL = CInt(ReadINI("SName" & CStr(iIndex), "SMTPReqAuth", "0", Application.StartupPath & "\PopServerSetting.ini"))
        If iSSL = 1 Then
            CBoxAuth.Checked = True
        Else
            CBoxAuth.Checked = False
        End If

        txtUserName.Text = ReadINI("SName" & CStr(iIndex), "UserNameDNS", "", Application.StartupPath & "\PopServerSetting.ini")
        txtFromAddress.Text = ReadINI("SName" & CStr(iIndex), "FromDNS", "", Application.StartupPath & "\PopServerSetting.ini")
        ' Stored for cmdPopGuide_Click; a blank value makes the guide button do nothing.
        PopGuideFile = ReadINI("SName" & CStr(iIndex), "PopGuideFile", "", Application.StartupPath & "\PopServerSetting.ini")
    End Sub
    ''' <summary>
    ''' Runs the preset's guide file, resolved relative to the startup folder. A missing file
    ''' produces a message that includes the file name, and nothing is executed.
    ''' </summary>
    Private Sub cmdPopGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPopGuide.Click
        On Error Resume Next

        If Trim(PopGuideFile) = "" Then
            Exit Sub
        End If
        If FileExists(Application.StartupPath & "\" & PopGuideFile) = False Then
            MsgBox(LoadAString(651) & " " & PopGuideFile, 16, LoadAString(337))
            Exit Sub
        End If
        FileExecute(Application.StartupPath & "\" & PopGuideFile, "")
    End Sub
End Class
