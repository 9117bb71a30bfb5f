Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading
Imports System.Collections.Generic

''' <summary>
''' Sends the Outbox of one account, or of every account when CurRunAccntPos is -1, and moves
''' each sent message to Sent Items. ModMail.SendThread shows the form, sets CurRunAccntPos and
''' enables Timer1, which starts the run.
''' </summary>
Public Class frmSend
    ''' <summary>
    ''' -1 sends every account, and 1 up to the account count sends that one. Any other value sends
    ''' nothing and the run ends at once.
    ''' </summary>
    Public CurRunAccntPos As Integer = 0
    ''' <summary>
    ''' True from the Timer1 tick until SendDone ends the run; cmdHide_Click reads it to choose
    ''' between hiding and closing.
    ''' </summary>
    Public boolSendingMail As Boolean = False
    Public boolSendAgain As Boolean = False
    ''' <summary>
    ''' The Stop flag. It is checked before each account and before each message.
    ''' </summary>
    Private m_bcancel As Boolean = False
    ''' <summary>
    ''' Set by ErrorView. Once errors are shown, Hide closes the window instead of hiding it.
    ''' </summary>
    Private GotError As Boolean = False
    ''' <summary>
    ''' Counts messages across every account of a run and any follow-up runs started by SendDone. It
    ''' is reset only on a Timer1 tick.
    ''' </summary>
    Private NumMailSent As Integer = 0
    Private newThread As Thread
    ''' <summary>
    ''' Lets the worker run frmMain1.MoveOutboxToSent on the main window's thread through Invoke and
    ''' get its Boolean result back.
    ''' </summary>
    Private Delegate Function MoveOutboxToSentHandler(ByVal FileId As String, ByVal Folder_In As String, ByVal AccntPos_In As Integer) As Boolean

    Private Sub frmSend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadCaption()
        ' 154 is the collapsed height; 352 shows the task and error tabs.
        Me.Height = 154
    End Sub


    ''' <summary>
    ''' Each account adds one task row here. SendRunActual later updates the status cell of the last
    ''' row.
    ''' </summary>
    Private Sub AddLV(ByVal TaskStr As String, ByVal StatusStr As String)
        RunUI(Me, Sub()
                  Dim LvItem As New ListViewItem(TaskStr)
                  LvItem.SubItems.Add(StatusStr)
                  ListView1.Items.Add(LvItem)
              End Sub)
    End Sub

    ''' <summary>
    ''' Conn1 is also copied to panel 1 of the main window's status bar.
    ''' </summary>
    Private Sub ShowSendStatus(ByVal Conn1 As String, ByVal Conn2 As String)
        RunUI(Me, Sub()
                  lbConn1.Text = Conn1
                  lbConn2.Text = Conn2
                  frmMain1.StatusBar1.Panels(1).Text = Conn1
              End Sub)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' The timer runs this once; state from any earlier run is reset before the thread starts.
        Timer1.Enabled = False
        boolSendingMail = True
        boolSendAgain = False
        m_bcancel = False
        GotError = False
        NumMailSent = 0
        ' Collapsing the window and clearing the task list and error text means errors from an
        ' earlier run cannot keep this run's window open in SendDone.
        Me.Height = 154
        ListView1.Items.Clear()
        TextBox1.Text = ""
        TabControl1.SelectedIndex = 0
        cmdStop.Enabled = True
        newThread = New Thread(AddressOf SendMailClick)
        newThread.Start()
    End Sub

    Private Sub SendMailClick()
        Dim i As Integer
        Try
            If CurRunAccntPos = -1 Then
                ' Accounts are numbered from 1. SendRunActual returns at once for every account
                ' after Stop is pressed.
                For i = 1 To act_AccntName.GetUpperBound(0)
                    SendRunActual(i)
                Next i
            ElseIf CurRunAccntPos > 0 And CurRunAccntPos <= act_AccntName.GetUpperBound(0) Then
                SendRunActual(CurRunAccntPos)
            End If
            ' SendDone runs on the window's thread only after every account has been processed.
            RunUI(Me, AddressOf SendDone)
        Catch threadex As ThreadAbortException
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmSend-SendMailClick")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the window's thread once a run has ended. A send asked for during the run
    ''' (boolSendAgain) starts another run over every account, because ModMail keeps only the flag,
    ''' not the account the new message belongs to.
    ''' </summary>
    Private Sub SendDone()
        ' Stop drops a pending send-again request, and the run simply finishes.
        If boolSendAgain And Not m_bcancel Then
            boolSendAgain = False
            CurRunAccntPos = -1
            newThread = New Thread(AddressOf SendMailClick)
            newThread.Start()
            Exit Sub
        End If
        boolSendingMail = False
        frmMain1.StatusBar1.Panels(1).Text = ""
        ' Panel 0 shows the total across the whole run, for example "4 message(s) sent".
        frmMain1.StatusBar1.Panels(0).Text = NumMailSent & " message(s) sent"
        ' Errors keep the window open on the Errors tab; otherwise it closes.
        If Trim(TextBox1.Text) <> "" Then
            ErrorView()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Message ids of the account's Outbox index: field 0 of every record of 8 fields or more.
    ''' </summary>
    Private Function ReadOutboxIds(ByVal IndexFile As String) As String()
        Dim Ids As New List(Of String)
        Dim Fields() As String
        ' Waits for other readers of the index, marks it as being read, and clears that mark even
        ' when the read fails, since the catch is empty. A missing file or a failed read gives an
        ' empty array.
        WaitFileFinishRead(IndexFile)
        If FileExists(IndexFile) Then
            SetFileIsReading(IndexFile, True)
            Try
                For Each StrLine As String In File.ReadAllLines(IndexFile)
                    Fields = Split(Trim(StrLine), "<~|!>")
                    ' Records are split on "<~|!>". A record with 8 fields has upper bound 7 and
                    ' is kept; one with 7 fields is skipped.
                    If Fields.GetUpperBound(0) > 6 Then Ids.Add(Trim(Fields(0)))
                Next
            Catch ex As Exception
            End Try
            SetFileIsReading(IndexFile, False)
        End If
        Return Ids.ToArray
    End Function

    Private Sub SendRunActual(ByVal AccntPos_In As Integer)
        ' The Outbox folder is StartupPath\UserFolder\account\FolderName(1)\. Its index file is
        ' FolderName(1) plus the data extension, inside that same folder.
        Dim OutboxPath As String = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & FolderName(1) & "\"
        Dim IdList() As String = ReadOutboxIds(OutboxPath & FolderName(1) & g_DataFileExtension)
        Dim SmtpServer As String = act_SMTPServer(AccntPos_In)
        Dim ErrMsgStr As String = ""
        Dim EmlFile As String = ""
        Dim TempEml As String = Application.StartupPath & "\TempEml\Send"
        Dim i As Integer

        ' An empty Outbox or a requested stop returns before anything is logged or any task row is
        ' added, so such an account leaves no row.
        If m_bcancel Or IdList.Length = 0 Then Exit Sub
        LogSend("<================== Send start at " & Now & " account : " & act_AccntName(AccntPos_In))

        ' When act_LogonPOP3 is not 1, no user or password is set on the server.
        Dim oServer As New EASendMail.SmtpServer(SmtpServer)
        If IsNumeric(act_SMTPPort(AccntPos_In)) Then oServer.Port = act_SMTPPort(AccntPos_In)
        ' Only the value 1 turns on SSL; any other value keeps the library's default connection
        ' type.
        If act_SMTPSSL(AccntPos_In) = 1 Then oServer.ConnectType = EASendMail.SmtpConnectType.ConnectSSLAuto
        ' As in the account test: with authentication on, a separate SMTP logon is used when one is
        ' stored for the account, otherwise the POP3 logon.
        If act_LogonPOP3(AccntPos_In) = 1 Then
            If GetOtherLogon(act_AccntName(AccntPos_In)) And Trim(LogonOtherAccnt) <> "" Then
                oServer.User = LogonOtherAccnt
                oServer.Password = LogonPassword
            Else
                oServer.User = act_UserName(AccntPos_In)
                oServer.Password = act_Password(AccntPos_In)
            End If
        End If
        If act_ProxyEnable(AccntPos_In) = 1 Then
            oServer.SocksProxyServer = act_ProxyAddress(AccntPos_In)
            oServer.SocksProxyPort = CInt(act_ProxyPort(AccntPos_In))
            If act_ProxyAuth(AccntPos_In) = 1 Then
                oServer.SocksProxyUser = act_ProxyUserName(AccntPos_In)
                oServer.SocksProxyPassword = act_ProxyPassword(AccntPos_In)
            End If
            ' Same proxy rules as receiving, except that any type other than "SOCKS4" or "SOCKS5"
            ' maps to HTTP CONNECT.
            If act_ProxyType(AccntPos_In) = "SOCKS4" Then
                oServer.ProxyProtocol = EASendMail.SocksProxyProtocol.Socks4
            ElseIf act_ProxyType(AccntPos_In) = "SOCKS5" Then
                oServer.ProxyProtocol = EASendMail.SocksProxyProtocol.Socks5
            Else
                oServer.ProxyProtocol = EASendMail.SocksProxyProtocol.HttpConnect
            End If
        End If

        ' This row is added before any message is sent. The status update at the end relies on it
        ' still being the last row.
        AddLV("Sending email from " & act_AccntName(AccntPos_In) & " : " & SmtpServer, "Sending...")
        RunUI(Me, Sub()
                  ' The maximum counts every id, including ids whose file is missing. Those are
                  ' skipped but still advance the bar.
                  ProgressBar1.Maximum = IdList.Length
                  ProgressBar1.Value = 0
              End Sub)
        ' One client sends every message of this account.
        Dim oSmtp As New EASendMail.SmtpClient
        Try
            ' Any exception ends the loop for this account. Messages already sent have been moved,
            ' and the rest stay in the Outbox.
            For i = 0 To IdList.GetUpperBound(0)
                If m_bcancel Then Exit For
                ' A message stored compressed is unpacked into TempEml\Send, sent from there and
                ' the copy wiped afterwards.
                EmlFile = OutboxPath & IdList(i) & ".eml"
                If Not FileExists(EmlFile) And FileExists(OutboxPath & IdList(i) & ".zip") Then
                    If Not FolderExists(TempEml) Then Directory.CreateDirectory(TempEml)
                    ' A result of 1 means the archive was extracted, with g_LoginPass as its
                    ' password. Any other result leaves EmlFile pointing at the missing .eml, so
                    ' the message is skipped.
                    If extractfileTo(OutboxPath & IdList(i) & ".zip", g_LoginPass, TempEml) = 1 Then
                        EmlFile = TempEml & "\" & IdList(i) & ".eml"
                    End If
                End If
                ' A message with no file is skipped without an error and is not counted.
                If FileExists(EmlFile) Then
                    Dim oMail As New EASendMail.SmtpMail("YOUR-EASENDMAIL-LICENSE-CODE")
                    oMail.LoadMessage(EmlFile)
                    ' The status reads, for example, "Sending email 2 of 5 : " followed by the
                    ' server, with the subject on the second line.
                    ShowSendStatus("Sending email " & (i + 1) & " " & LoadOf() & " " & IdList.Length & " : " & SmtpServer, oMail.Subject)
                    oSmtp.SendMail(oServer, oMail)
                    LogSend("Sent mail fileID :" & IdList(i))
                    ' The unpacked copy is wiped right after the send, before the message is
                    ' moved.
                    If EmlFile.StartsWith(TempEml) Then STWipe(EmlFile)
                    ' When the move fails, the message stays in the Outbox and is only logged. It
                    ' is still counted as sent.
                    If Not CBool(frmMain1.Invoke(New MoveOutboxToSentHandler(AddressOf frmMain1.MoveOutboxToSent), IdList(i), FolderName(1), AccntPos_In)) Then
                        LogSend("Sent mail left in Outbox (index in use) fileID :" & IdList(i))
                    End If
                    NumMailSent = NumMailSent + 1
                End If
                ' Math.Min keeps the value within the bar's maximum.
                RunUI(Me, Sub() ProgressBar1.Value = Math.Min(i + 1, ProgressBar1.Maximum))
            Next i
        Catch ep As EASendMail.SmtpTerminatedException
            ' Each error kind is formatted differently: termination gives only its message, a
            ' server error gives the server's reply, and a socket error gives its code and
            ' message.
            ErrMsgStr = ep.Message
        Catch ep As EASendMail.SmtpServerException
            ErrMsgStr = String.Format("Server Respond: {0}", ep.ErrorMessage)
        Catch ep As System.Net.Sockets.SocketException
            ErrMsgStr = String.Format("Networking Error: {0} {1}", ep.ErrorCode, ep.Message)
        Catch ex As Exception
            ErrMsgStr = "System Error: " & ex.Message.ToString
        End Try
        ' This wipes the unpacked copy left behind when an exception ended the loop before the
        ' wipe after sending.
        If EmlFile.StartsWith(TempEml) Then STWipe(EmlFile)
        ShowSendStatus("", "")

        ' The row added above for this account is the last one.
        RunUI(Me, Sub()
                  Dim LvItem As ListViewItem = ListView1.Items(ListView1.Items.Count - 1)
                  If ErrMsgStr = "" Then
                      ' Status texts come from the language strings, with "Completed" and "Failed"
                      ' as fallbacks.
                      LvItem.SubItems(1).Text = IIf(Trim(LoadAString(601)) <> "", LoadAString(601), "Completed")
                  Else
                      LvItem.SubItems(1).Text = IIf(Trim(LoadAString(602)) <> "", LoadAString(602), "Failed")
                      ' The error is prefixed with the account and server and added to the Errors
                      ' box, with a blank line between entries. A non-empty box makes SendDone
                      ' call ErrorView.
                      ErrMsgStr = "Account Name = " & act_AccntName(AccntPos_In) & " , Server  = " & SmtpServer & " : " & ErrMsgStr
                      If Trim(TextBox1.Text) = "" Then
                          TextBox1.Text = "==> " & ErrMsgStr
                      Else
                          TextBox1.Text = TextBox1.Text & vbCrLf & vbCrLf & "==> " & ErrMsgStr
                      End If
                  End If
              End Sub)
        If ErrMsgStr <> "" Then LogSend("Error Str : " & ErrMsgStr)
        LogSend("<================== Send end at " & Now)
    End Sub

    Private Function LoadOf() As String
        ' Gives the word used in "Sending email 2 of 5", falling back to "of".
        If Trim(LoadAString(513)) <> "" Then Return LoadAString(513)
        Return "of"
    End Function

    Private Sub ErrorView()
        ' Setting GotError makes Hide close the window from now on.
        GotError = True
        Dim ErrMsg As String
        If Trim(LoadAString(795)) <> "" Then
            ErrMsg = LoadAString(795)
        Else
            ErrMsg = "Some errors occurred while processing the requested tasks."
        End If
        If Trim(LoadAString(796)) <> "" Then
            ErrMsg = ErrMsg & vbCrLf & LoadAString(796)
        Else
            ErrMsg = ErrMsg & vbCrLf & "Please review the list of error below for more details."
        End If
        lbConn1.Text = ErrMsg
        lbConn2.Text = ""
        cmdStop.Enabled = False
        TabControl1.SelectedIndex = 1
        Me.Height = 352
        ' The window is expanded to 352 with the Errors tab selected. Show brings it back if Hide
        ' had hidden it during the run.
        Me.Show()
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' The message being sent finishes; the rest stay in the Outbox.
        m_bcancel = True
        ' The button is disabled so Stop acts only once.
        cmdStop.Enabled = False
    End Sub

    Private Sub cmdHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHide.Click
        ' While sending, Hide only hides the window and the run goes on.
        If GotError Or m_bcancel Or Not boolSendingMail Then
            ' Once there are errors, a stop request or no run in progress, Hide closes the window.
            Me.Close()
        Else
            Me.Hide()
        End If
    End Sub

    Private Sub cmdDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetail.Click
        ' Toggles between the collapsed height of 154 and the detailed height of 352.
        If Me.Height > 154 Then
            Me.Height = 154
        Else
            Me.Height = 352
        End If
    End Sub

    Private Sub frmSend_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing aborts a run still in progress, so a message being sent is cut off and SendDone
        ' does not run.
        If Not newThread Is Nothing Then
            If newThread.IsAlive Then newThread.Abort()
        End If
    End Sub

    Private Sub frmSend_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared reference so the next send opens a new window.
        frmSend1 = Nothing
    End Sub

    Private Sub LoadCaption()
        On Error Resume Next
        ' Each caption changes only when its language string is not blank, so the designer text is
        ' the fallback.
        If Trim(LoadAString(120)) <> "" Then Me.Text = LoadAString(120) '"Send Mail"
        If Trim(LoadAString(784)) <> "" Then cmdHide.Text = LoadAString(784) '"&Hide"
        If Trim(LoadAString(733)) <> "" Then cmdStop.Text = LoadAString(733) '"&Stop"
        If Trim(LoadAString(785)) <> "" Then cmdDetail.Text = LoadAString(785) '"&Detail"
        If Trim(LoadAString(230)) <> "" Then
            ' The same text titles the tasks tab and the first list column.
            TabPage1.Text = LoadAString(230) 'tasks
            ListView1.Columns(0).Text = LoadAString(230)
        End If
        If Trim(LoadAString(229)) <> "" Then TabPage2.Text = LoadAString(229) 'errors
        If Trim(LoadAString(231)) <> "" Then ListView1.Columns(1).Text = LoadAString(231) 'status
    End Sub
End Class
