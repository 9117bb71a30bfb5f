' Runs a one-time check of a mail account's settings and shows each step's outcome in a five-row
' list. Load fills the list and starts a timer, and the first tick runs the receive test against
' the POP3 server. The send test over SMTP runs only if the receive test left no error text. Both
' tests read server, port, proxy and login values from the controls of frmSetting1, and the client
' callbacks update status cells by fixed row index, so the row order built in Load must match
' those indexes. An error text in txtError both skips the send test and raises Completed, which
' enlarges the form.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.ComponentModel
Public Class frmAccntTest
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Account folder name under UserFolder, used to find the stored SMTP login files; when blank,
    ''' the files are looked for directly in UserFolder.
    ''' </summary>
    Public AccntName_Test As String = ""
    ''' <summary>
    ''' Raised by AccntTestRun only when an error text is present; Load attaches ErrorView to it.
    ''' </summary>
    Private Event Completed()

    Private Sub frmAccntTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Starts short; ErrorView later raises the height to 344 when a test fails.
        Me.Height = 200
        ListView1.Items.Clear()
        txtError.Text = ""
        ' Rows are added in a fixed order, 0 to 4, and the status code addresses them by index, so
        ' inserting or reordering rows here shifts every status update. Each caption uses the
        ' localized string when it is non-blank and the English fallback otherwise.
        If Trim(LoadAString(603)) <> "" Then
            AddLV(LoadAString(603), "")
        Else
            AddLV("Establish network connection", "")
        End If
        If Trim(LoadAString(604)) <> "" Then
            AddLV(LoadAString(604), "")
        Else
            AddLV("Connect incoming mail server (POP3)", "")
        End If
        If Trim(LoadAString(605)) <> "" Then
            AddLV(LoadAString(605), "")
        Else
            AddLV("Log onto incoming mail server (POP3)", "")
        End If
        If Trim(LoadAString(606)) <> "" Then
            AddLV(LoadAString(606), "")
        Else
            AddLV("Connect outgoing mail server (SMTP)", "")
        End If
        If Trim(LoadAString(607)) <> "" Then
            AddLV(LoadAString(607), "")
        Else
            AddLV("Send test e-mail", "")
        End If

        ' Added once per Load, so each raise of Completed calls ErrorView a single time.
        AddHandler Me.Completed, AddressOf ErrorView

        LoadCaption()
        ' Enabling the timer last means the list and captions are ready before the first tick
        ' starts the test.
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Builds a two-column row with the task text in the item and the status in its first subitem,
    ''' which is the SubItems(1) that the tests write to.
    ''' </summary>
    Private Sub AddLV(ByVal TaskStr As String, ByVal StatusStr As String)
        On Error Resume Next
        Dim item As New ListViewItem

        item.Text = TaskStr
        item.SubItems.Add(StatusStr)
        ListView1.Items.Add(item)
    End Sub

    ''' <summary>
    ''' The test starts from the timer rather than from Load, so the form is shown before it runs.
    ''' The timer is disabled first so the test runs only once.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        AccntTestRun()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, where the controls are used.
    ''' Sending is tried only if receiving left txtError blank, and
    ''' Completed is raised only when an error text was set.
    ''' </summary>
    Private Sub AccntTestRun()
        On Error Resume Next
        TestRecv()
        If Trim(txtError.Text) = "" Then
            TestSend()
        End If
        ' The button caption switches from the 144 text set by LoadCaption to the 143 text once
        ' the tests are over, whatever the result.
        cmdOK.Text = LoadAString(143)
        If Trim(txtError.Text) <> "" Then
            RaiseEvent Completed()
        End If

    End Sub


    Private Sub ErrorView()
        On Error Resume Next
        ' Grows the form from the 200 set in Load, so the part holding the error text becomes
        ' visible.
        Me.Height = 344
    End Sub

    '****************************************
    'Test Recv
    '****************************************

    
    Public Sub OnConnected(ByVal sender As Object, ByRef cancel As Boolean)
        On Error Resume Next
        ' Fired by the receive client once the server connection is up. Rows 0 and 1 get the 601
        ' text and the logon row 2 gets the 600 text, which TestRecv replaces with 601 after
        ' Connect returns. Setting cancel to False lets the client go on.
        ListView1.Items(0).SubItems(1).Text = LoadAString(601)
        ListView1.Items(1).SubItems(1).Text = LoadAString(601)
        ListView1.Items(2).SubItems(1).Text = LoadAString(600)
        cancel = False
        Application.DoEvents()
    End Sub

    
    Public Sub OnAuthorized(ByVal sender As Object, ByRef cancel As Boolean)
        ' Lets the logon continue; the logon row is updated by TestRecv after Connect, not here.
        cancel = False
        Application.DoEvents()

    End Sub

    ' The test runs on the UI thread: the window is kept painted while a client waits.
    Public Sub OnIdle(ByVal sender As Object, ByRef cancel As Boolean)
        Application.DoEvents()
    End Sub

 
    Private Sub TestRecv()
        ' The client is created before the Try so the Close call after the error handling can
        ' reach it.
        Dim oClient As New EAGetMail.MailClient("YOUR-EAGETMAIL-LICENSE-CODE")
        Dim oServer As EAGetMail.MailServer
        Dim bSSL As Boolean
        Dim sErrMsg As String
        Dim Password As String
        Dim UserName As String
        Dim Pop3Server As String
        ' SSL defaults to off and is turned on only by the POP3 SSL checkbox.
        bSSL = False
        sErrMsg = ""

        UserName = frmSetting1.txtUserName.Text
        Password = frmSetting1.txtPassword.Text
        Pop3Server = frmSetting1.txtPop3Server.Text
        If frmSetting1.CBoxPOPSSL.Checked = True Then
            bSSL = True
        End If
        ' The network row is set to the 600 text before any connect, so a failure before
        ' OnConnected leaves 600 there and the error block turns it into 602.
        ListView1.Items(0).SubItems(1).Text = LoadAString(600)

        Try
        ' Built inside the Try, so bad settings such as a non-numeric port text, which Option
        ' Strict Off converts implicitly, end in the general catch instead of escaping.
        oServer = New EAGetMail.MailServer(Pop3Server, UserName, Password, bSSL, EAGetMail.ServerAuthType.AuthLogin, EAGetMail.ServerProtocol.Pop3)
        oServer.Port = frmSetting1.txtPOP3Port.Text

        ' Proxy settings come from the same controls as in TestSend: Socks4 or Socks5 by radio
        ' button, HTTP CONNECT when neither is checked. Proxy credentials are set only when proxy
        ' auth is checked.
        If frmSetting1.CBoxEnableProxy.Checked = True Then
            oServer.SocksProxyServer = frmSetting1.txtProxyAddress.Text
            oServer.SocksProxyPort = frmSetting1.txtProxyPort.Text
            If frmSetting1.CBoxNeedProxyAuth.Checked = True Then
                oServer.SocksProxyUser = frmSetting1.txtProxyUser.Text
                oServer.SocksProxyPassword = frmSetting1.txtProxyPassword.Text
            End If
            If frmSetting1.RadioButtonSocks4.Checked = True Then
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.Socks4
            ElseIf frmSetting1.RadioButtonSocks5.Checked = True Then
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.Socks5
            Else
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.HttpConnect
            End If
        End If
        ' Handlers are attached before Connect so the status rows change while the client is
        ' working.
        AddHandler oClient.OnAuthorized, AddressOf OnAuthorized
        AddHandler oClient.OnConnected, AddressOf OnConnected
        AddHandler oClient.OnIdle, AddressOf OnIdle
            ' Connect Mail Server 
            oClient.Connect(oServer)
            ' Reached only when Connect returned without throwing.
            ListView1.Items(2).SubItems(1).Text = LoadAString(601)
            ' Quit and pure emails marked for deletion from the server.
            ListView1.Items(3).SubItems(1).Text = LoadAString(600)
            oClient.Quit()
        Catch ep As EAGetMail.MailServerException
            ' Catch order runs from server replies to socket failures to anything else, and each
            ' case yields one line of text that names the server where it is known.
            sErrMsg = "Server  = " + Pop3Server + " response : " + ep.Message.ToString()
        Catch ex As System.Net.Sockets.SocketException
            sErrMsg = "Server  = " + Pop3Server + " connection error : " + ex.Message.ToString()
        Catch ex As System.Exception
            sErrMsg = "System Error: " + ex.Message.ToString()
        End Try

        ' Only rows still holding the 600 text are changed to 602, so rows already marked 601 keep
        ' their result. Example: a wrong password fails after OnConnected, so rows 0 and 1 stay
        ' 601 and row 2 flips to 602.
        If sErrMsg <> "" Then
            If ListView1.Items(0).SubItems(1).Text = LoadAString(600) Then
                ListView1.Items(0).SubItems(1).Text = LoadAString(602)
            End If
            If ListView1.Items(1).SubItems(1).Text = LoadAString(600) Then
                ListView1.Items(1).SubItems(1).Text = LoadAString(602)
            End If
            If ListView1.Items(2).SubItems(1).Text = LoadAString(600) Then
                ListView1.Items(2).SubItems(1).Text = LoadAString(602)
            End If
            If ListView1.Items(3).SubItems(1).Text = LoadAString(600) Then
                ListView1.Items(3).SubItems(1).Text = LoadAString(602)
            End If
            ' A non-blank txtError here is what stops AccntTestRun from calling TestSend.
            txtError.Text = sErrMsg
        End If
        oClient.Close()

    End Sub

    Public Sub OnConnectedSend(ByVal sender As Object, ByRef cancel As Boolean)
        cancel = False
        ' The SMTP connect row 3 is marked 601, and the send row 4 holds the 600 text until
        ' SendMail returns.
        ListView1.Items(3).SubItems(1).Text = LoadAString(601)
        ListView1.Items(4).SubItems(1).Text = LoadAString(600)

    End Sub

    Public Sub OnAuthorizedSend(ByVal sender As Object, ByRef cancel As Boolean)
        ' Only lets the SMTP logon continue; no row is updated.
        cancel = False

    End Sub

    '****************************************
    'Test Send
    '****************************************

    Private Sub TestSend()
        Dim errormsg As String
        ' The message and the client are created outside the Try so Quit can be called after the
        ' error handling.
        Dim oMail As New EASendMail.SmtpMail("YOUR-EASENDMAIL-LICENSE-CODE")
        Dim oSmtp As New EASendMail.SmtpClient
        errormsg = ""

        Try
            ' Row 3 already holds 600 from TestRecv when the receive test succeeded; it is set
            ' again here before any SMTP work.
            ListView1.Items(3).SubItems(1).Text = LoadAString(600)
            Dim oServer As EASendMail.SmtpServer
            Dim Server As String
            Server = frmSetting1.txtSMTPServer.Text
            oServer = New EASendMail.SmtpServer(Server)
            ' Converting the port text to a number relies on Option Strict Off; a bad value throws
            ' into the common catch.
            oServer.Port = frmSetting1.txtSMTPPort.Text

            If frmSetting1.CBoxEnableProxy.Checked = True Then
                oServer.SocksProxyServer = frmSetting1.txtProxyAddress.Text
                oServer.SocksProxyPort = frmSetting1.txtProxyPort.Text
                If frmSetting1.CBoxNeedProxyAuth.Checked = True Then
                    oServer.SocksProxyUser = frmSetting1.txtProxyUser.Text
                    oServer.SocksProxyPassword = frmSetting1.txtProxyPassword.Text
                End If
                If frmSetting1.RadioButtonSocks4.Checked = True Then
                    oServer.ProxyProtocol = EASendMail.SocksProxyProtocol.Socks4
                ElseIf frmSetting1.RadioButtonSocks5.Checked = True Then
                    oServer.ProxyProtocol = EASendMail.SocksProxyProtocol.Socks5
                Else
                    oServer.ProxyProtocol = EASendMail.SocksProxyProtocol.HttpConnect
                End If
            End If

            'If your smtp server requires user authentication, don't forget set user name and password
            Server = frmSetting1.txtFromAddress.Text
            ' The From address also serves as the envelope sender.
            oServer.MailFrom = Server
            ' Without the checkbox, the connect type is left at the library default.
            If frmSetting1.CBoxSMTPSSL.Checked = True Then
                oServer.ConnectType = EASendMail.SmtpConnectType.ConnectSSLAuto
            End If


            ' Credentials are set only when the SMTP auth checkbox is on; otherwise the server
            ' object carries no user or password.
            If frmSetting1.CBoxAuth.Checked = True Then
                Dim bAuthEnabled As Boolean
                Dim sAuthName As String
                Dim oAuthFile As StreamReader
                Dim sAuth As String
                Dim encData As String
                Dim decData As String
                bAuthEnabled = False
                ' The TP-named files are preferred. If either the encrypted file or the flag file
                ' is missing, all three paths switch to the plain names as a set. Example: an
                ' AccntName_Test of " Work " trims to Work, so the first path tried ends in
                ' Work\logonsmtpTP.stp under UserFolder.
                If Trim(AccntName_Test) <> "" Then
                    encData = Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_Test) & "\logonsmtpTP.stp"
                    decData = Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_Test) & "\logonsmtpTP.ini"
                    sAuthName = Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_Test) & "\logonotherTP" & g_DataFileExtension
                    If (FileExists(encData) = False Or FileExists(sAuthName) = False) Then
                        encData = Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_Test) & "\logonsmtp.stp"
                        decData = Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_Test) & "\logonsmtp.ini"
                        sAuthName = Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntName_Test) & "\logonother" & g_DataFileExtension
                    End If
                Else
                    encData = Application.StartupPath & "\" & UserFolder & "\logonsmtpTP.stp"
                    decData = Application.StartupPath & "\" & UserFolder & "\logonsmtpTP.ini"
                    sAuthName = Application.StartupPath & "\" & UserFolder & "\logonotherTP" & g_DataFileExtension
                    If (FileExists(encData) = False Or FileExists(sAuthName) = False) Then
                        encData = Application.StartupPath & "\" & UserFolder & "\logonsmtp.stp"
                        decData = Application.StartupPath & "\" & UserFolder & "\logonsmtp.ini"
                        sAuthName = Application.StartupPath & "\" & UserFolder & "\logonother" & g_DataFileExtension
                    End If
                End If
                ' The flag file's first line must trim to "1" to use the stored login. Any other
                ' text, an empty file or no file falls back to the POP3 user name and password
                ' fields.
                If FileExists(sAuthName) Then
                    oAuthFile = New StreamReader(sAuthName)
                    sAuth = oAuthFile.ReadLine()
                    oAuthFile.Close()
                    If Trim(sAuth) = "1" Then
                        bAuthEnabled = True
                    Else
                        bAuthEnabled = False
                    End If
                Else
                    bAuthEnabled = False
                End If
                If bAuthEnabled = True Then
                    If FileExists(encData) Then
                        Dim cStringCls As clsEncDecString
                        cStringCls = New clsEncDecString
                        ' Decrypts to the ini path, reads the LogonSMTP AccountName and Password
                        ' keys, then deletes the decrypted copy.
                        cStringCls.DecryptFile128Bit(encData, decData, g_Password)
                        cStringCls = Nothing
                        Server = ReadINI("LogonSMTP", "AccountName", "", decData)
                        oServer.User = Server
                        Server = ReadINI("LogonSMTP", "Password", "", decData)
                        oServer.Password = Server
                        File.Delete(decData)
                    Else
                        ' The stored login is enabled but its encrypted file is absent, so the
                        ' POP3 user name and password are reused.
                        Server = frmSetting1.txtUserName.Text
                        oServer.User = Server
                        Server = frmSetting1.txtPassword.Text
                        oServer.Password = Server
                    End If
                Else
                    Server = frmSetting1.txtUserName.Text
                    oServer.User = Server
                    Server = frmSetting1.txtPassword.Text
                    oServer.Password = Server
                End If
            End If

            AddHandler oSmtp.OnAuthorized, AddressOf OnAuthorizedSend
            AddHandler oSmtp.OnConnected, AddressOf OnConnectedSend
            AddHandler oSmtp.OnIdle, AddressOf OnIdle

            ' The test message goes from the configured From address to that same address, and its
            ' subject and body are both built from g_OEMProgramName.
            oMail.From = New EASendMail.MailAddress(frmSetting1.txtFromAddress.Text)
            oMail.To.Add(New EASendMail.MailAddress(frmSetting1.txtFromAddress.Text))
            oMail.Subject = g_OEMProgramName & " testing account email message."
            oMail.TextBody = g_OEMProgramName & " testing account email message."
            oSmtp.SendMail(oServer, oMail)
            ' Row 4 becomes 601 only after SendMail returns without throwing.
            ListView1.Items(4).SubItems(1).Text = LoadAString(601)
        Catch ep As EASendMail.SmtpTerminatedException
            ' Catches run from the most specific library exceptions to the general one. The first
            ' match formats the text, adding error codes for socket and Win32 failures.
            errormsg = ep.Message
        Catch ep As EASendMail.SmtpServerException
            errormsg = String.Format("Exception: Server Respond: {0}", ep.ErrorMessage)
        Catch ep As System.Net.Sockets.SocketException
            errormsg = String.Format("Exception: Networking Error: {0} {1}", ep.ErrorCode, ep.Message)
        Catch ep As Win32Exception
            errormsg = String.Format("Exception: System Error: {0} {1}", ep.ErrorCode, ep.Message)
        Catch ep As Exception
            errormsg = String.Format("Exception: Common: {0}", ep.Message)
        End Try

        ' As in TestRecv, only rows still at the 600 text become 602. The text placed in txtError
        ' is what AccntTestRun checks before raising Completed.
        If errormsg <> "" Then
            If ListView1.Items(3).SubItems(1).Text = LoadAString(600) Then
                ListView1.Items(3).SubItems(1).Text = LoadAString(602)
            End If
            If ListView1.Items(4).SubItems(1).Text = LoadAString(600) Then
                ListView1.Items(4).SubItems(1).Text = LoadAString(602)
            End If
            txtError.Text = errormsg
        End If
        oSmtp.Quit()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Closes the form both while the caption shows the 144 text and after the tests have set
        ' the 143 text.
        Me.Close()
    End Sub

    Private Sub LoadCaption()
        On Error Resume Next
        ' Each localized string replaces the designer text only when it is non-blank.
        If Trim(LoadAString(227)) <> "" Then
            Me.Text = LoadAString(227)
        End If
        If Trim(LoadAString(228)) <> "" Then
            ' Every %ProgramName in the label text is replaced with g_OEMProgramName, matched
            ' case-insensitively.
            Me.lbTestAccnt.Text = Replace(LoadAString(228), "%ProgramName", g_OEMProgramName, 1, -1, CompareMethod.Text)
        End If
        If Trim(LoadAString(229)) <> "" Then
            Me.lbError.Text = LoadAString(229) & " : " ' "Error : "
        End If
        If Trim(LoadAString(230)) <> "" Then
            ListView1.Columns(0).Text = LoadAString(230) '"Tasks"
        End If
        If Trim(LoadAString(231)) <> "" Then
            ListView1.Columns(1).Text = LoadAString(231) 'Status
        End If
        If Trim(LoadAString(144)) <> "" Then
            Me.cmdOK.Text = LoadAString(144) '"Cancel"
        End If
        ' The two listed language ids give the test label, error label and button the size-9 font;
        ' all others get size 8.
        Select Case szLangid
            Case "0804", "0404"
                Me.lbTestAccnt.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.lbError.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                Me.lbTestAccnt.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.lbError.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select
    End Sub
End Class
