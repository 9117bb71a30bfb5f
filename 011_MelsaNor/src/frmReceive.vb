' Runs a POP3 pass on a background thread over the accounts named in PrevDownload, and reports
' progress on this form and on the main status bar. Timer1 starts the worker thread, which runs
' RecvMailClick. That routine builds a list of distinct accounts, counts the work, and calls
' RecvRunActual once per account to connect, match server messages by UIDL, and download, record
' and delete them. The EAGetMail callbacks show each session stage and hand back m_bcancel, which
' the Stop button and the Closing handler set from the UI thread. All control updates go through
' RunUI. When the run ends, the Completed event shows collected errors, or the form closes.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.ComponentModel
Imports System.Threading

Public Class frmReceive
    ''' <summary>
    ''' Cancel flag written on the UI thread and read by the worker thread. The worker checks it
    ''' between accounts and between messages, and every library callback copies it into its cancel
    ''' argument.
    ''' </summary>
    Dim m_bcancel As Boolean = False
    ''' <summary>
    ''' Set by ErrorView. Once it is set, the Hide button closes the form instead of hiding it.
    ''' </summary>
    Dim GotError As Boolean = False
    ''' <summary>
    ''' True from the timer tick until all accounts are done. The Closing handler reads it together
    ''' with IsAlive to decide whether to refuse the close.
    ''' </summary>
    Dim RecvRunning As Boolean = False
    ''' <summary>
    ''' Number of messages handled so far, counted across all accounts and shown as the first figure
    ''' of "n of total".
    ''' </summary>
    Dim RecvMailPos As Integer = 0
    ''' <summary>
    ''' Expected total shown after "of". In archive-delete mode it is every PrevDownload entry;
    ''' otherwise it is only the entries flagged Download.
    ''' </summary>
    Dim RecvMailNum As Integer = 0
    ''' <summary>
    ''' Must be set before Load runs, because Load picks the delete or receive wording from it.
    ''' RecvRunActual also reads it to decide whether a mere deletion advances the counter.
    ''' </summary>
    Public ArchiveDelete As Boolean

    '----Connection
    '-Receive
    'mere delete
    Dim Str1 As String
    ''' <summary>
    ''' Str1 prefixes the task row together with the server name, str2 is the task status and the
    ''' per-message label prefix, and str3 prefixes the counter label.
    ''' </summary>
    Dim str2 As String
    Dim str3 As String

    'in account view

    Dim str4Of As String
    ''' <summary>
    ''' Counts messages whose database record succeeded, summed over all accounts. It decides the
    ''' final status-bar text.
    ''' </summary>
    Dim NewMailRecv As Integer = 0

    '----Connection
    '-Receive

    Private newThread As System.Threading.Thread

    ''' <summary>
    ''' Called by the mail client on the worker thread. Like OnQuit, OnAuthorized and OnSecuring, it
    ''' shows the localized text if that is non-blank, or else the English fallback, on both the
    ''' form and the main status bar.
    ''' </summary>
    Public Sub OnConnected(ByVal sender As Object, ByRef cancel As Boolean)
        On Error Resume Next
        If Trim(LoadAString(708)) <> "" Then
            RunUI(Me, Sub() lbConn2.Text = LoadAString(708) & " ...")
            ShowRecvStatus(LoadAString(708) & " ...")
        Else
                RunUI(Me, Sub() lbConn2.Text = "Connected ...")
                ShowRecvStatus("Connected ...")
        End If
        ' Returning the flag through cancel is how a Stop press reaches into a connect or transfer
        ' call that is still blocking.
        cancel = m_bcancel
        Application.DoEvents()
    End Sub

    Public Sub OnQuit(ByVal sender As Object, ByRef cancel As Boolean)
        On Error Resume Next
        If Trim(LoadAString(520)) <> "" Then
            RunUI(Me, Sub() lbConn2.Text = LoadAString(520) & " ...")
            ShowRecvStatus(LoadAString(520) & " ...")
        Else
            RunUI(Me, Sub() lbConn2.Text = "Disconnecting ...")
            ShowRecvStatus("Disconnecting ...")
        End If
        cancel = m_bcancel
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' received and total drive the progress bar for the message being fetched. For example,
    ''' received 4000 with total 10000 shows 40 percent. Maximum is assigned before Value.
    ''' </summary>
    Public Sub OnReceivingDataStream(ByVal sender As Object, ByVal info As EAGetMail.MailInfo, ByVal received As Integer, ByVal total As Integer, ByRef cancel As Boolean)
        On Error Resume Next
        RunUI(Me, Sub()
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = total
        ProgressBar1.Value = received
        End Sub)
        cancel = m_bcancel
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Only forwards the cancel flag and pumps messages. It is detached before each Quit call.
    ''' </summary>
    Public Sub OnIdle(ByVal sender As Object, ByRef cancel As Boolean)
        cancel = m_bcancel
        Application.DoEvents()
    End Sub

    Public Sub OnAuthorized(ByVal sender As Object, ByRef cancel As Boolean)
        On Error Resume Next
        If Trim(LoadAString(707)) <> "" Then
            RunUI(Me, Sub() lbConn2.Text = LoadAString(707) & " ...")
            ShowRecvStatus(LoadAString(707) & " ...")
        Else
                RunUI(Me, Sub() lbConn2.Text = "Authorized User ...")
                ShowRecvStatus("Authorized User ...")
        End If
        cancel = m_bcancel
        Application.DoEvents()
    End Sub
    Public Sub OnSecuring(ByVal sender As Object, ByRef cancel As Boolean)
        On Error Resume Next
        If Trim(LoadAString(709)) <> "" Then
            RunUI(Me, Sub() lbConn2.Text = LoadAString(709) & " ...")
            ShowRecvStatus(LoadAString(709) & " ...")
        Else
                RunUI(Me, Sub() lbConn2.Text = "Securing connection ...")
                ShowRecvStatus("Securing connection ...")
        End If
        cancel = m_bcancel
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Chooses delete wording or receive wording from ArchiveDelete. Each string falls back to
    ''' fixed English when its localized lookup is blank.
    ''' </summary>
    Private Sub frmReceive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadCaption()

        If ArchiveDelete = True Then
            '-Delete

            'mere delete
            If Trim(LoadAString(786)) <> "" Then
                Str1 = LoadAString(786)
            Else
                Str1 = "Deleting email from"
            End If

            If Trim(LoadAString(787)) <> "" Then
                str2 = LoadAString(787)
            Else
                str2 = "Deleting"
            End If
            If Trim(LoadAString(788)) <> "" Then
                str3 = LoadAString(788)
            Else
                str3 = "Deleting email"
            End If
            '-Delete

        Else
            '-Receive


            If Trim(LoadAString(789)) <> "" Then
                Str1 = LoadAString(789)
            Else
                Str1 = "Receiving email from"
            End If

            If Trim(LoadAString(790)) <> "" Then
                str2 = LoadAString(790)
            Else
                str2 = "Receiving"
            End If
            If Trim(LoadAString(791)) <> "" Then
                str3 = LoadAString(791)
            Else
                str3 = "Receiving email"
            End If

            'in account view

        End If

        If Trim(LoadAString(513)) <> "" Then
            str4Of = LoadAString(513)
        Else
            str4Of = "of"
        End If
        ' 154 is the collapsed height showing only the labels and buttons; 352 shows the task and
        ' error tabs, as cmdDetail toggles.
        Me.Height = 154
        Me.TabControl1.SelectedIndex = 1
        ' Selecting tab 1 and then tab 0 leaves the task tab in front. The next step subscribes
        ' ErrorView to Completed.
        Me.TabControl1.SelectedIndex = 0

        'To add error view event
        AddHandler Completed, AddressOf ErrorView
    End Sub

    ''' <summary>
    ''' Appends one task and status row. RecvRunActual adds one row per account and later rewrites
    ''' the status of the last row, so it relies on its own row still being the last one.
    ''' </summary>
    Private Sub AddLV(ByVal TaskStr As String, ByVal StatusStr As String)
        On Error Resume Next

        'Add the task to ListView
        Dim LvItem As System.Windows.Forms.ListViewItem = New ListViewItem
        LvItem.Text = TaskStr
        LvItem.SubItems.Add(StatusStr)
        Me.ListView1.Items.Add(LvItem)
    End Sub



    ''' <summary>
    ''' The timer is only a start trigger: it disables itself first so that a single tick starts a
    ''' single run. It then resets the state and the views and starts the worker thread.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        Timer1.Enabled = False
        RecvRunning = True
        m_bcancel = False
        Me.Height = 154
        Me.ListView1.Items.Clear()
        Me.TextBox1.Text = ""
        Me.TabControl1.SelectedIndex = 0
        cmdStop.Enabled = True

        ' Start receive thread.
        newThread = New System.Threading.Thread(AddressOf RecvMailClick)
        newThread.Start()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. Every control access here goes through RunUI.
    ''' </summary>
    Private Sub RecvMailClick()
        Dim AccntPos_In As Integer = 0
        Dim blnAccntPosExist As Boolean
        Dim intAccntPos() As Integer
        Dim intAccntPosCnt As Integer
        Dim i As Integer
        Dim j As Integer

        Try
            ' Slot 0 stays unused and accounts fill slots 1 upward, so AccntPos_In also counts the
            ' distinct accounts found.
            ReDim intAccntPos(AccntPos_In)

            'first create list of account to run
            For i = 1 To UBound(PrevDownload)
                blnAccntPosExist = False
                For intAccntPosCnt = 1 To UBound(intAccntPos)
                    If PrevDownload(i).AccntPos = intAccntPos(intAccntPosCnt) Then
                        blnAccntPosExist = True
                    End If
                Next intAccntPosCnt

                If blnAccntPosExist = False Then
                    AccntPos_In = AccntPos_In + 1
                    ReDim Preserve intAccntPos(AccntPos_In)
                    intAccntPos(AccntPos_In) = PrevDownload(i).AccntPos
                End If
            Next i

            ShowRecvStatus("")

            ' With no entries there is nothing to connect to, so the form is closed on the UI
            ' thread.
            If AccntPos_In > 0 Then
                RecvMailPos = 0
                RecvMailNum = 0
                If Me.ArchiveDelete = True Then
                    RecvMailNum = UBound(PrevDownload)
                Else
                    For i = 1 To UBound(PrevDownload)
                        If PrevDownload(i).Download = True Then
                            RecvMailNum = RecvMailNum + 1
                        End If
                    Next i
                End If

                ' Accounts run one after another on this thread, each with its own connection.
                ' Errors during a session are caught and recorded inside RecvRunActual, so later
                ' accounts still run.
                For j = 1 To UBound(intAccntPos)
                    Call RecvRunActual(intAccntPos(j))
                Next j

                RecvRunning = False

                ' Final step on the UI thread. It writes the new-message count to the status bar,
                ' then raises Completed if any error text was collected, or closes the form
                ' otherwise.
                RunUI(Me, Sub()
                If NewMailRecv > 0 Then
                    If Trim(LoadAString(792)) <> "" Then
                        frmMain1.StatusBar1.Panels(1).Text = NewMailRecv & " " & LoadAString(792)
                    Else
                        frmMain1.StatusBar1.Panels(1).Text = NewMailRecv & " new message(s)"
                    End If
                Else
                    If Trim(LoadAString(793)) <> "" Then
                        frmMain1.StatusBar1.Panels(1).Text = LoadAString(793)
                    Else
                        frmMain1.StatusBar1.Panels(1).Text = "No new messages"
                    End If
                End If
                If Trim(TextBox1.Text) <> "" Then
                    RaiseEvent Completed()
                Else
                    Me.Close()
                End If
                End Sub)
            Else
                RecvRunning = False
                RunUI(Me, AddressOf Me.Close)
            End If
        Catch threadex As ThreadAbortException
        Catch ex As Exception
            ' Any other exception ends the whole run here with a message box titled with this
            ' routine's name.
            MsgBox(ex.Message.ToString, vbCritical + vbOKOnly, "frmReceive-RecvMailClick")
        End Try

    End Sub
    ''' <summary>
    ''' Writes to the second panel of the main form's status bar through RunUI, so both threads call
    ''' it.
    ''' </summary>
    Private Function ShowRecvStatus(ByVal StatusStr As String)
        RunUI(frmMain1, Sub() frmMain1.StatusBar1.Panels(1).Text = StatusStr)
    End Function

    ''' <summary>
    ''' One complete POP3 session for the account at index AccntPos_In. Its settings come from the
    ''' act_ arrays, and its work list from the PrevDownload entries for that account.
    ''' </summary>
    Private Sub RecvRunActual(ByVal AccntPos_In As Integer)

        Dim oClient As New EAGetMail.MailClient("EAGETMAIL-LICENSE-KEY")
        Dim bSSL As Boolean = False
        Dim ErrMsgStr As String = ""

        ' Checked before anything is built, so once Stop is pressed every remaining account is
        ' skipped.
        If m_bcancel = True Then
            oClient = Nothing
            Exit Sub
        End If

        Dim UserName, Password, MailServer As String
        Dim RPort As Long

        '-Login
        UserName = act_UserName(AccntPos_In)
        Password = act_Password(AccntPos_In)
        MailServer = act_POP3Server(AccntPos_In)
        '-Port
        RPort = act_POP3Port(AccntPos_In)
        'POPSSL
        If act_POPSSL(AccntPos_In) <> 0 Then
            ' Any nonzero POPSSL value turns SSL on.
            bSSL = True
        End If

        ' The server is always built for POP3 with AuthLogin. Its Port is then set from the
        ' account.
        Dim oServer As New EAGetMail.MailServer(MailServer, UserName, Password, bSSL, _
                                                EAGetMail.ServerAuthType.AuthLogin, EAGetMail.ServerProtocol.Pop3)
        'port
        oServer.Port = act_POP3Port(AccntPos_In)
        '-Proxy
        If act_ProxyEnable(AccntPos_In) = 1 Then
            oServer.SocksProxyServer = act_ProxyAddress(AccntPos_In)
            oServer.SocksProxyPort = CInt(act_ProxyPort(AccntPos_In))
            '-authorisation
            If act_ProxyAuth(AccntPos_In) = 1 Then
                oServer.SocksProxyUser = act_ProxyUserName(AccntPos_In)
                oServer.SocksProxyPassword = act_ProxyPassword(AccntPos_In)
            End If

            If act_ProxyType(AccntPos_In) = "SOCKS4" Then
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.Socks4
            ElseIf act_ProxyType(AccntPos_In) = "SOCKS5" Then
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.Socks5
            Else
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.Http
            End If
        End If
        ' A new client is created for each session, so the handlers are attached to this instance
        ' only.
        AddHandler oClient.OnAuthorized, New EAGetMail.MailClient.OnAuthorizedEventHandler(AddressOf OnAuthorized)
        AddHandler oClient.OnConnected, New EAGetMail.MailClient.OnConnectedEventHandler(AddressOf OnConnected)
        AddHandler oClient.OnQuit, New EAGetMail.MailClient.OnQuitEventHandler(AddressOf OnQuit)
        AddHandler oClient.OnIdle, New EAGetMail.MailClient.OnIdleEventHandler(AddressOf OnIdle)
        AddHandler oClient.OnSecuring, New EAGetMail.MailClient.OnSecuringEventHandler(AddressOf OnSecuring)
        AddHandler oClient.OnReceivingDataStream, New EAGetMail.MailClient.OnReceivingDataStreamEventHandler(AddressOf OnReceivingDataStream)


        ' Before connecting, adds the account's task row, shows "1 of total" as the counter, shows
        ' the connecting text and resets the progress bar.
        RunUI(Me, Sub()
        AddLV(Str1 & " : " & MailServer, str2 & "...")
        Me.lbConn1.Text = str3 & " 1 " & str4Of & " " & RecvMailNum

        If Trim(LoadAString(794)) <> "" Then
            lbConn2.Text = LoadAString(794) & " " & MailServer
            ShowRecvStatus(LoadAString(794) & " " & MailServer)
        Else
            lbConn2.Text = "Connecting " & MailServer
            ShowRecvStatus("Connecting " & MailServer)
        End If

        ProgressBar1.Value = 0
        End Sub)

        Try
            '- create connection
            oClient.Connect(oServer)

            ' A cancel raised during Connect is acted on here, before any message is listed.
            If m_bcancel = True Then
                oClient.Close()
                oClient = Nothing
                oServer = Nothing
                Exit Sub
            End If


            LogReceive("<================== Receive start at " & Now)
            LogReceivePrevDown()

            ' Lists every message on the server. Cancel is checked at the start of each iteration,
            ' and a cancel quits and closes the session before returning.
            Dim infos() As EAGetMail.MailInfo = oClient.GetMailInfos()
            Dim total As Integer = infos.Length

            For i As Integer = 0 To total - 1

                If m_bcancel = True Then
                    RemoveHandler oClient.OnIdle, AddressOf OnIdle
                    oClient.Quit()

                    oClient.Close()

                    oClient = Nothing
                    oServer = Nothing
                    Exit Sub


                End If


                Dim info As EAGetMail.MailInfo = infos(i)

                ' The UIDL is the key that pairs a server message with a PrevDownload entry.
                Dim CurrUidl As String = info.UIDL.ToString

                Dim PrevPos As Integer = 0
                Dim J As Integer
                ' Takes the first entry for this account with the same UIDL that is not yet
                ' Processed, and marks it Processed. Each entry therefore pairs with at most one
                ' server message, and a message with no match leaves PrevPos at 0 and is skipped.
                For J = 1 To UBound(PrevDownload)
                    If PrevDownload(J).Processed = False AndAlso (PrevDownload(J).AccntPos = AccntPos_In And PrevDownload(J).UIDL.ToString = CurrUidl) Then
                        PrevPos = J
                        PrevDownload(J).Processed = True
                        Exit For
                    End If
                Next J

                LogReceive("Current Run UIDL :" & CurrUidl)

                If PrevPos > 0 Then

                    ' Three cases. Download means fetch, save, record and, if Delete is set,
                    ' delete. Delete alone means remove from the server only. Neither flag means
                    ' no action.
                    If PrevDownload(PrevPos).Download = True Then

                        ''-start mail receiving and copy to folder
                        'build file path before get email on server
                        Dim strSaveFileName As String

                        ' Only downloads advance the counter here, which matches RecvMailNum
                        ' counting Download entries in receive mode.
                        RecvMailPos = RecvMailPos + 1

                        LogReceive("Start download mail UIDL :" & CurrUidl)


                        If RecvMailNum > 0 Then
                            'account view
                            RunUI(Me, Sub() lbConn1.Text = str3 & " " & RecvMailPos & " " & str4Of & " " & RecvMailNum)
                            ShowRecvStatus(str3 & " " & RecvMailPos & " " & str4Of & " " & RecvMailNum)
                        Else
                            RunUI(Me, Sub() lbConn1.Text = "")
                            ShowRecvStatus("")
                        End If

                        ' The subject shown comes from the PrevDownload entry, not from the
                        ' fetched message.
                        RunUI(Me, Sub() lbConn2.Text = str2 & " : " & PrevDownload(PrevPos).Subject)

                        Dim oMail As EAGetMail.Mail = New EAGetMail.Mail("EAGETMAIL-LICENSE-KEY")
                        oMail = oClient.GetMail(info)

                        Dim FromStr As String
                        Dim MsgFilterPath As String
                        Dim StrMsgNum As String

                        FromStr = oMail.From.ToString

                        Dim FromAddr As String
                        Dim strSubject As String
                        FromAddr = oMail.From.Address.ToString

                        strSubject = oMail.Subject.ToString

                        '-Filters
                        MsgFilterPath = MsgFilterRun(AccntPos_In, FromStr, FromAddr, strSubject)

                        StrMsgNum = GetMsgNum()


                        ' For example, account name "Work", filter path "Inbox" and message number
                        ' "123" give StartupPath\UserFolder\Work\Inbox\123.eml.
                        strSaveFileName = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & MsgFilterPath & "\" & StrMsgNum & ".eml"

                        LogReceive("Downloading mail StrMsgNum :" & StrMsgNum & "   <>,strSubject: " & strSubject)

                        ' On a name clash, a new number is drawn from GetMsgNum until the path is
                        ' unused, for at most 10,000,000 attempts.
                        If FileExists(strSaveFileName) = True Then

                            Dim IngI As Long

                            For IngI = 1 To 10000000

                                StrMsgNum = GetMsgNum()
                                strSaveFileName = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & MsgFilterPath & "\" & StrMsgNum & ".eml"
                                If FileExists(strSaveFileName) = False Then Exit For

                            Next IngI

                        End If


                        oMail.SaveAs(strSaveFileName, True)
                        LogReceive("After saving file :" & strSaveFileName)

                        '-end of downloading

                        ''-mail DB function
                        Dim TotalTo As String = ""
                        ' Joins the To addresses with ";" and then trims the trailing separator.
                        ' For example, two recipients a and b give "a;b;" and then "a;b".
                        For j = LBound(oMail.To) To UBound(oMail.To)
                            TotalTo = TotalTo & oMail.To.GetValue(j).ToString & ";"
                        Next
                        If Strings.Right(TotalTo, 1) = ";" Then TotalTo = Strings.Left(TotalTo, Len(TotalTo) - 1)


                        Dim hasAttached As String = "0"
                        ' Attachment presence is passed to the database as the string "1" or "0".
                        If oMail.Attachments.Length > 0 Then hasAttached = "1"

                        ' A database record is made only if the .eml file exists after saving.
                        If FileExists(strSaveFileName) = True Then
                            ''-end of mail receiving and copy to folder
                            'Convert Senddate to date time format
                            Dim ParsedDate As Date
                            ParsedDate = oMail.SentDate
                            ' SentDate is formatted with the "r" date pattern, taking the first
                            ' result.
                            Dim RFC822Date As String = ParsedDate.GetDateTimeFormats("r"c)(0).ToString

                            Dim DateSend As String = RFC822Date
                            ' The size is taken from the saved .eml before any compression.
                            Dim mailsize As Long = FileLen(strSaveFileName)


                            Dim IsMailCompressed As Boolean = False


                            ' Mode 1 zips with g_LoginPass, mode 2 zips without a password, and
                            ' mode 3 or any other value leaves the file as is. The original file
                            ' is wiped, and IsMailCompressed set, only when zipping succeeds.
                            Select Case g_CompressMail

                                Case 1
                                    If zipfile(strSaveFileName, g_LoginPass) = True Then
                                        STWipe(strSaveFileName)
                                        IsMailCompressed = True
                                    End If
                                Case 2
                                    If zipfile(strSaveFileName, "") = True Then
                                        STWipe(strSaveFileName)
                                        IsMailCompressed = True
                                    End If
                                Case 3
                            End Select

                            LogReceive("Before begin UpdateMailContent")

                            Dim bRecorded As Boolean = False
                            ' UpdateMailContent runs through RunUI, and its result reaches
                            ' bRecorded through the closure. Only a True result leads to the steps
                            ' below.
                            RunUI(Me, Sub() bRecorded = frmMain1.UpdateMailContent(MsgFilterPath, AccntPos_In, FromStr, strSubject, _
                                       DateSend, mailsize, StrMsgNum, TotalTo, "1", hasAttached, _
                                       True, IsMailCompressed, 1))
                            ' The UIDL is stored before the server copy is deleted, so a message
                            ' leaves the server only after its record was written.
                            If bRecorded = True Then
                                InsertUidl(CurrUidl, AccntPos_In)
                                LogReceive("After InsertUIDL: " & CurrUidl)

                                If PrevDownload(PrevPos).Delete Then
                                    Call oClient.Delete(info)
                                    LogReceive("After delete UIDL : " & CurrUidl)
                                End If

                                NewMailRecv = NewMailRecv + 1

                            End If

                        End If

                        'clear mail from memory
                        oMail.Clear()
                        oMail = Nothing

                    ElseIf PrevDownload(PrevPos).Delete Then
                        '-just delete
                        LogReceive("Start mere delete mail UIDL :" & CurrUidl)
                        ' In archive-delete mode RecvMailNum counts every entry, so deletions
                        ' advance the counter as well.
                        If Me.ArchiveDelete = True Then
                            RecvMailPos = RecvMailPos + 1
                            RunUI(Me, Sub() lbConn1.Text = str3 & " " & RecvMailPos & " " & str4Of & " " & RecvMailNum)
                            ShowRecvStatus(str3 & " " & RecvMailPos & " " & str4Of & " " & RecvMailNum)
                        End If
                        If Trim(LoadAString(787)) <> "" Then
                            RunUI(Me, Sub() lbConn2.Text = LoadAString(787) & " : " & PrevDownload(PrevPos).Subject)
                        Else
                            RunUI(Me, Sub() lbConn2.Text = "Deleting : " & PrevDownload(PrevPos).Subject)
                        End If

                        oClient.Delete(info)
                        LogReceive("After mere delete mail UIDL :" & CurrUidl)
                    End If

                    ' Clears the per-message label after any matched message, whichever branch
                    ' ran.
                    RunUI(Me, Sub() lbConn2.Text = "")

                End If

            Next
            '-end of connect

            RemoveHandler oClient.OnIdle, AddressOf OnIdle
            ' Ends the session normally. Close follows at the end of the method, on both the
            ' success path and the error path.
            oClient.Quit()

            ' Marks this account's row (the last row) Completed with image 0.
            RunUI(Me, Sub()
            If ListView1.Items.Count > 0 Then
                If Trim(LoadAString(601)) <> "" Then
                    ListView1.Items(ListView1.Items.Count - 1).SubItems(1).Text = LoadAString(601)
                Else
                    ListView1.Items(ListView1.Items.Count - 1).SubItems(1).Text = "Completed"
                End If
                ListView1.Items(ListView1.Items.Count - 1).ImageIndex = 0
            End If
            End Sub)

        Catch ex As EAGetMail.MailServerException
            '-Error message from server
            ErrMsgStr = "Account Name = " & act_AccntName(AccntPos_In) & " , Server  = " & MailServer & " response : " & ex.Message.ToString

        Catch ex As System.Net.Sockets.SocketException
            ' Connection Error
            ErrMsgStr = "Account Name = " & act_AccntName(AccntPos_In) & " , Server  = " & MailServer & " connection error : " & ex.Message.ToString

        Catch ex As Exception
            ' Server replies and socket errors name the account and server in the message; any
            ' other exception gives only its message.
            ErrMsgStr = "System Error: " & ex.Message.ToString

        End Try
        ' Quit is attempted and any failure is ignored. The last row is marked Failed with image
        ' 1, and the message is appended to TextBox1 with a blank line between entries. Non-empty
        ' text there later makes RecvMailClick raise Completed.
        If ErrMsgStr <> "" Then
            Try
                RemoveHandler oClient.OnIdle, AddressOf OnIdle
                oClient.Quit()
            Catch
            End Try
            RunUI(Me, Sub()
            If Trim(LoadAString(602)) <> "" Then
                ListView1.Items(ListView1.Items.Count - 1).SubItems(1).Text = LoadAString(602)
            Else
                ListView1.Items(ListView1.Items.Count - 1).SubItems(1).Text = "Failed"
            End If
            ListView1.Items(ListView1.Items.Count - 1).ImageIndex = 1

            If Trim(TextBox1.Text) = "" Then
                TextBox1.Text = "==> " & ErrMsgStr
            Else
                TextBox1.Text = TextBox1.Text & vbCrLf & vbCrLf & "==> " & ErrMsgStr
            End If
            End Sub)
            LogReceive("Error Str : " & ErrMsgStr)
        End If

        ' Reached on both the success path and the error path. Cancel exits earlier close the
        ' client themselves.
        oClient.Close()
        oClient = Nothing
        oServer = Nothing
        LogReceive("<================== Receive end at " & Now)
        LogReceive("")

    End Sub

    ''' <summary>
    ''' Handles Completed, which is raised inside a RunUI call and so runs on the UI thread. It
    ''' shows the two-line error summary, switches to the error tab, expands the form, and shows it
    ''' again in case it was hidden.
    ''' </summary>
    Private Sub ErrorView()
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
        Me.TabControl1.SelectedIndex = 1
        Me.Height = 352
        Me.Show()

    End Sub
    ''' <summary>
    ''' Only sets the flag. The worker acts on it at its next check or callback.
    ''' </summary>
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        m_bcancel = True
        cmdStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Closes the form after an error or a cancel. Otherwise it hides the form while the run
    ''' continues.
    ''' </summary>
    Private Sub cmdHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHide.Click
        On Error Resume Next
        If GotError = True Then

            Me.Close()
            Exit Sub
        End If
        If m_bcancel = True Then
            Me.Close()
        Else
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the collapsed height of 154 and the expanded height of 352.
    ''' </summary>
    Private Sub cmdDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetail.Click
        On Error Resume Next
        If Me.Height > 154 Then
            Me.Height = 154
        Else
            Me.Height = 352
        End If
    End Sub

    Private Sub frmReceive_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global reference to this form once it has closed.
        frmReceive1 = Nothing
    End Sub

    ''' <summary>
    ''' Replaces designer text only where the localized string is non-blank. Language ids 0804 and
    ''' 0404 get size-9 button fonts; all others get size 8.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next
        '-Loading string into form gui
        If Trim(LoadAString(121)) <> "" Then
            Me.Text = LoadAString(121) '"Receive Mail" 'frmReceive
        End If

        '----Connection
        If Trim(LoadAString(784)) <> "" Then
            cmdHide.Text = LoadAString(784) ' "&Hide" 'frmReceiveCommand1
        End If
        If Trim(LoadAString(733)) <> "" Then
            cmdStop.Text = LoadAString(733) ' "&Stop" 'frmReceiveCommand3
        End If
        If Trim(LoadAString(785)) <> "" Then
            cmdDetail.Text = LoadAString(785) ' "&Detail" 'frmReceiveCommand2
        End If

        '----Connection

        If Trim(LoadAString(230)) <> "" Then
            TabPage1.Text = LoadAString(230) 'tasks
        End If
        If Trim(LoadAString(229)) <> "" Then
            TabPage2.Text = LoadAString(229) 'errors
        End If

        If Trim(LoadAString(230)) <> "" Then
            ListView1.Columns(0).Text = LoadAString(230) ' task
        End If
        If Trim(LoadAString(231)) <> "" Then
            ListView1.Columns(1).Text = LoadAString(231) '- status
        End If

        Select Case szLangid
            Case "0804", "0404" '--chinese size
                cmdHide.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdStop.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdDetail.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                cmdHide.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdStop.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdDetail.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select

    End Sub

    Private Sub frmReceive_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' A running receive is asked to stop; its thread closes the form itself when it ends.
        If Not newThread Is Nothing Then
            ' Once RecvRunning is False the close proceeds, which lets the worker's own Close call
            ' succeed.
            If newThread.IsAlive = True AndAlso RecvRunning = True Then
                m_bcancel = True
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Private event raised only in RecvMailClick and handled by ErrorView, which Load subscribes.
    ''' </summary>
    Private Event Completed()
End Class
