' Downloads new POP3 messages for one configured account or for all of them on a background
' thread, saves each message as an .eml file, records it through the main form and reports
' progress in this dialog and in the main status bar. Timer1 starts the worker; RecvMailClick
' picks the accounts and calls RecvRunActual for each one. RecvRunActual wires the mail client's
' progress callbacks, which update the UI through RunUI. m_bcancel is shared by the Stop button
' and the worker: the worker checks it between steps, and every callback returns it through its
' cancel argument. Failures collect in TextBox1, which decides whether Completed shows ErrorView
' or the form closes; Closing and Closed then handle aborting the thread and restarting automatic
' receive.
Option Strict Off
Option Explicit On

Imports EAGetMail

Public Class frmReceiveAll
	Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Set by cmdStop or by the trial limit and reset at each run start. It is read on the worker
  ''' thread and copied into each callback's cancel argument, so the client library can also stop
  ''' mid-operation.
  ''' </summary>
  Private m_bcancel As Boolean = False
  ''' <summary>
  ''' Set once ErrorView has run; after that, cmdHide closes the form instead of hiding it.
  ''' </summary>
  Private GotError As Boolean = False
  ''' <summary>
  ''' True only while the worker is going through accounts; Closing aborts the thread only when this
  ''' and IsAlive are both true.
  ''' </summary>
  Private RecvRunning As Boolean = False
  ''' <summary>
  ''' Counts downloaded messages across every account and every run of this form instance, because
  ''' Timer1 does not reset it; the trial check reads it.
  ''' </summary>
  Private RecvMailPos As Integer = 0
  Private RecvMailNum As Integer = 0
  ''' <summary>
  ''' -1 receives every account from index 1 to the upper bound of act_AccntName; a value inside
  ''' that range receives that account only; 0 or any other value receives nothing.
  ''' </summary>
  Public CurRunAccntPosRecv As Integer = 0
  ''' <summary>
  ''' Str1 to str4Of hold captions cached once in Load so the worker can build progress text without
  ''' looking them up again.
  ''' </summary>
  Private Str1 As String
  Private str2 As String
  Private str3 As String
  Private str4Of As String
  ''' <summary>
  ''' Counts messages the main form accepted, across all accounts; it is not reset per run and feeds
  ''' the final status bar text.
  ''' </summary>
  Private NewMailRecv As Integer = 0
  Public AutoCall As Boolean = False
  ''' <summary>
  ''' Set only when Timer2CloseAuto closes the form; Closed then restarts automatic receive after
  ''' 1000 ms instead of the full interval.
  ''' </summary>
  Private AutoClose As Boolean = False
  ''' <summary>
  ''' When set together with AutoCall, Closing cancels the first close request and starts
  ''' Timer2CloseAuto, so the close happens after a delay.
  ''' </summary>
  Private WaitClose As Boolean = False
  Private newThread As System.Threading.Thread

  ''' <summary>
  ''' Completed is raised inside a RunUI lambda, so ErrorView runs on the UI thread.
  ''' </summary>
  Private Delegate Sub CompletedEventHandler()
  Private Event Completed As CompletedEventHandler

  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Library callback that runs on the worker thread during Connect; RunUI carries the label change
  ''' to the form.
  ''' </summary>
  Public Sub OnConnected(ByVal sender As Object, ByRef cancel As Boolean)
    On Error Resume Next
    ' Uses the localized text when it is not blank; otherwise it falls back to the English
    ' literal. The other callbacks follow the same pattern.
    If Trim(LoadAString(708)) <> "" Then
      RunUI(Me, Sub() lbConn1.Text = LoadAString(708) & " ...")
      ShowRecvStatus(LoadAString(708) & " ...")
    Else
      RunUI(Me, Sub() lbConn1.Text = "Connected ...")
      ShowRecvStatus("Connected ...")
    End If
    ' Returning the shared flag lets Stop interrupt the connection inside the library.
    cancel = m_bcancel
    System.Windows.Forms.Application.DoEvents()
  End Sub

  Public Sub OnQuit(ByVal sender As Object, ByRef cancel As Boolean)
    On Error Resume Next
    If Trim(LoadAString(520)) <> "" Then
      RunUI(Me, Sub() lbConn1.Text = LoadAString(520) & " ...")
      ShowRecvStatus(LoadAString(520) & " ...")
    Else
      RunUI(Me, Sub() lbConn1.Text = "Disconnecting ...")
      ShowRecvStatus("Disconnecting ...")
    End If

    cancel = m_bcancel
    System.Windows.Forms.Application.DoEvents()
  End Sub

  ''' <summary>
  ''' The bar range is reset to the byte total on every call; for example, received 2048 of total
  ''' 8192 fills a quarter of the bar.
  ''' </summary>
  Public Sub OnReceivingDataStream(ByVal sender As Object, ByVal info As EAGetMail.MailInfo, ByVal received As Integer, ByVal total As Integer, ByRef cancel As Boolean)
    On Error Resume Next
    RunUI(Me, Sub()
    ProgressBar1.Minimum = 0
    ProgressBar1.Maximum = total
    ProgressBar1.Value = received
    End Sub)
    cancel = m_bcancel
    System.Windows.Forms.Application.DoEvents()
  End Sub

  ''' <summary>
  ''' OnIdle only passes cancel back; RecvRunActual removes this handler before each Quit.
  ''' </summary>
  Public Sub OnIdle(ByVal sender As Object, ByRef cancel As Boolean)
    cancel = m_bcancel
    System.Windows.Forms.Application.DoEvents()
  End Sub

  Public Sub OnAuthorized(ByVal sender As Object, ByRef cancel As Boolean)
    On Error Resume Next
    If Trim(LoadAString(707)) <> "" Then
      RunUI(Me, Sub() lbConn1.Text = LoadAString(707) & " ...")
      ShowRecvStatus(LoadAString(707) & " ...")
    Else
      RunUI(Me, Sub() lbConn1.Text = "Authorized User ...")
      ShowRecvStatus("Authorized User ...")
    End If
    cancel = m_bcancel
    System.Windows.Forms.Application.DoEvents()
  End Sub

  Public Sub OnSecuring(ByVal sender As Object, ByRef cancel As Boolean)
    On Error Resume Next
    If Trim(LoadAString(709)) <> "" Then
      RunUI(Me, Sub() lbConn1.Text = LoadAString(709) & " ...")
      ShowRecvStatus(LoadAString(709) & " ...")
    Else
      RunUI(Me, Sub() lbConn1.Text = "Securing connection ...")
      ShowRecvStatus("Securing connection ...")
    End If
    cancel = m_bcancel
    System.Windows.Forms.Application.DoEvents()
  End Sub

  ''' <summary>
  ''' Caches the progress captions, collapses the form to its short height of 154 (cmdDetail and
  ''' ErrorView expand it to 352) and leaves tab 0 selected.
  ''' </summary>
  Private Sub frmReceiveAll_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    On Error Resume Next
    LoadCaption()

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
    If Trim(LoadAString(513)) <> "" Then
      str4Of = LoadAString(513)
    Else
      str4Of = "of"
    End If
    Me.Height = 154
    Me.TabControl1.SelectedIndex = 1
    Me.TabControl1.SelectedIndex = 0

    ' Completed is raised once all accounts are done and errors were collected.
    AddHandler Completed, AddressOf Me.ErrorView

  End Sub

  ''' <summary>
  ''' Appends a row with the task in column 0 and the status in column 1. RecvRunActual later
  ''' rewrites the last row, so each account's row must be the most recent one when its result is
  ''' written.
  ''' </summary>
  Private Sub AddLV(ByVal TaskStr As String, ByVal StatusStr As String)
    On Error Resume Next
    Dim Item As New ListViewItem
    Item.Text = TaskStr
    Item.SubItems.Add(StatusStr)
    ListView1.Items.Add(Item)
  End Sub



  ''' <summary>
  ''' One-shot start: disables itself, clears the flags, the list and the error text, then launches
  ''' RecvMailClick on a new thread. RecvMailPos and NewMailRecv are left as they were.
  ''' </summary>
  Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
    On Error Resume Next
    Timer1.Enabled = False
    RecvRunning = True
    m_bcancel = False
    Me.Height = 154
    ListView1.Items.Clear()
    TextBox1.Text = ""
    TabControl1.SelectedIndex = 0
    cmdStop.Enabled = True
    newThread = New System.Threading.Thread(AddressOf Me.RecvMailClick)
    newThread.Start()


  End Sub


  Private Sub RecvMailClick()
    Try
      ' Account arrays are used from index 1, so slot 0 is never received.
      If CurRunAccntPosRecv = -1 Then
        Dim i As Integer
        For i = 1 To (act_AccntName.GetUpperBound(0))
          RecvRunActual(i)
        Next i
      ElseIf CurRunAccntPosRecv > 0 And CurRunAccntPosRecv <= act_AccntName.GetUpperBound(0) Then
        RecvRunActual(CurRunAccntPosRecv)
      End If

      ' Clears panel 1 of the main status bar after all accounts have finished.
      ShowRecvStatus("")
      RecvRunning = False

      ' When the main program is shutting down, the worker skips all further UI work.
      If Not MainProgramIsRunning Then
        Return
      End If
      RunUI(Me, Sub()
      If NewMailRecv > 0 Then
        If Trim(LoadAString(792)) <> "" Then
          frmMain1.StatusBar1.Panels(0).Text = CStr(NewMailRecv) & " " & LoadAString(792)
        Else
          frmMain1.StatusBar1.Panels(0).Text = CStr(NewMailRecv) & " new message(s)"
        End If
      Else
        If Trim(LoadAString(793)) <> "" Then
          frmMain1.StatusBar1.Panels(0).Text = LoadAString(793)
        Else
          frmMain1.StatusBar1.Panels(0).Text = "No new messages"
        End If
      End If

      ' Non-empty error text means at least one account failed. ErrorView then shows the error
      ' tab; otherwise the dialog closes itself.
      If Trim(TextBox1.Text) <> "" Then
        RaiseEvent Completed()
      Else
        Me.Close()
      End If
      End Sub)
    Catch thrEx As System.Threading.ThreadAbortException
    Catch ex As Exception
      If MainProgramIsRunning Then
        MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmReceiveAll-RecvMailClick")
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Declared as a Function but returns nothing. It writes panel 1 of the main status bar through
  ''' RunUI on frmMain1, so both the worker and UI code can call it.
  ''' </summary>
  Private Function ShowRecvStatus(ByVal StatusStr As String)
    RunUI(frmMain1, Sub() frmMain1.StatusBar1.Panels(1).Text = StatusStr)
  End Function

  ''' <summary>
  ''' Handles one account session: it connects, lists the messages, finds UIDLs not yet stored,
  ''' downloads and files each new message, records it, and either marks the account's list row
  ''' Completed or appends a failure to TextBox1.
  ''' </summary>
  Private Sub RecvRunActual(ByVal AccntPos_In As Integer)

    Dim bSSL As Boolean
    Dim strMailError As String
    Dim oClient As New MailClient("YOUR-EAGETMAIL-LICENSE-CODE")

    bSSL = False
    strMailError = ""

    ' A cancel before connecting returns without adding a list row for this account.
    If m_bcancel Then
      oClient = Nothing
      Return
    End If


    Dim strUser, strPass, strServer As String
    Dim lPort As Long
    strUser = act_UserName(AccntPos_In)
    strPass = act_Password(AccntPos_In)
    strServer = act_POP3Server(AccntPos_In)
    lPort = CLng(act_POP3Port(AccntPos_In))

    ' Any nonzero SSL setting turns SSL on.
    If act_POPSSL(AccntPos_In) <> 0 Then
      bSSL = True
    End If

    Dim oServer As New MailServer(strServer, strUser, strPass, bSSL, ServerAuthType.AuthLogin, ServerProtocol.Pop3)
    oServer.Port = act_POP3Port(AccntPos_In)
    ' A proxy is used only when the flag equals 1. The type must match "SOCKS4" or "SOCKS5"
    ' exactly; any other value selects HTTP.
    If act_ProxyEnable(AccntPos_In) = 1 Then
      oServer.SocksProxyServer = act_ProxyAddress(AccntPos_In)
      oServer.SocksProxyPort = act_ProxyPort(AccntPos_In)

      If act_ProxyAuth(AccntPos_In) = 1 Then
        oServer.SocksProxyUser = act_ProxyUserName(AccntPos_In)
        oServer.SocksProxyPassword = act_ProxyPassword(AccntPos_In)
      End If

      If act_ProxyType(AccntPos_In) = "SOCKS4" Then
        oServer.ProxyProtocol = SocksProxyProtocol.Socks4
      ElseIf act_ProxyType(AccntPos_In) = "SOCKS5" Then
        oServer.ProxyProtocol = SocksProxyProtocol.Socks5
      Else
        oServer.ProxyProtocol = SocksProxyProtocol.Http

      End If
    End If
    ' A new client is created per account, so the handlers are attached again for each session.
    AddHandler oClient.OnAuthorized, AddressOf OnAuthorized
    AddHandler oClient.OnConnected, AddressOf OnConnected
    AddHandler oClient.OnQuit, AddressOf OnQuit
    AddHandler oClient.OnIdle, AddressOf OnIdle
    AddHandler oClient.OnSecuring, AddressOf OnSecuring
    AddHandler oClient.OnReceivingDataStream, AddressOf OnReceivingDataStream

    Dim str_connecting As String
    If Trim(LoadAString(794)) <> "" Then
      str_connecting = LoadAString(794)
    Else
      str_connecting = "Connecting"
    End If
    ' The account's row is added before connecting so that the error path below always has a last
    ' row to mark as Failed.
    RunUI(Me, Sub()
    AddLV(Str1 & " : " & strServer, str2 & "...")
    lbConn1.Text = str_connecting & " " & strServer
    lbConn2.Text = ""
    ProgressBar1.Value = 0

    ShowRecvStatus(str_connecting & " " & strServer)
    End Sub)

    Try
      Dim iCount As Integer
      Dim curItem As MailInfo
      Dim strUIDL As String
      Dim i As Integer


      Dim MsgCountCurRunRecv As Integer = 0
      Dim NewMailNumCurRunRecv As Integer = 0
      Dim RecvNewMails() As String

      ' RecvNewMails is used from index 1; slot 0 stays empty and the array grows by one for each
      ' unseen UIDL.
      ReDim RecvNewMails(NewMailNumCurRunRecv)

      oClient.Connect(oServer)

      If m_bcancel Then
        oClient.Close()
        oClient = Nothing
        oServer = Nothing
        Return

      End If

      LogReceiveAll("<================== Receive start at " & Now)

      ' First pass: collects UIDLs not yet stored for this account. For example, if the server
      ' lists A, B and C and A is known, the array becomes (empty, B, C) and the count is 2.
      Dim info() As MailInfo = oClient.GetMailInfos()
      iCount = CType(info.Length, Integer)
      For i = 0 To iCount - 1
        If m_bcancel Then
          oClient.Close()
          oClient = Nothing
          oServer = Nothing
          Return

        End If
        curItem = info(i)
        strUIDL = curItem.UIDL.ToString

        If Not IsUidlExist(strUIDL, AccntPos_In) Then
          NewMailNumCurRunRecv = NewMailNumCurRunRecv + 1
          ReDim Preserve RecvNewMails(NewMailNumCurRunRecv)
          RecvNewMails(NewMailNumCurRunRecv) = strUIDL
        End If
      Next
      ' With nothing new, the session closes without Quit and returns early, so the row keeps its
      ' "Receiving..." status.
      If NewMailNumCurRunRecv < 1 Then
        oClient.Close()
        oClient = Nothing
        oServer = Nothing
        Return
      End If
      RunUI(Me, Sub() lbConn1.Text = Str1 & " : " & strServer)
      ShowRecvStatus(Str1 & " : " & strServer)

      Dim CurRunDLMailNumRecv As Boolean
      Dim CurRunDLMailNumRecvNum As Integer

      ' Second pass over the same list: each message is downloaded only if a linear search finds
      ' its UIDL among the new ones.
      For i = 0 To (iCount - 1)
        If m_bcancel Then
          RemoveHandler oClient.OnIdle, AddressOf OnIdle
          oClient.Quit()
          oClient.Close()
          oClient = Nothing
          oServer = Nothing
          Return

        End If
        curItem = info(i)
        strUIDL = curItem.UIDL.ToString
        CurRunDLMailNumRecv = False
        For CurRunDLMailNumRecvNum = 1 To (NewMailNumCurRunRecv)
          If RecvNewMails(CurRunDLMailNumRecvNum) = strUIDL Then
            CurRunDLMailNumRecv = True
            Exit For
          End If
        Next
        LogReceiveAll("Current Run UIDL :" & strUIDL)

        If CurRunDLMailNumRecv = True Then
          ' RecvMailPos counts across all accounts, while MsgCountCurRunRecv numbers messages
          ' within this account for the "x of y" text.
          RecvMailPos = RecvMailPos + 1
          MsgCountCurRunRecv = MsgCountCurRunRecv + 1
          RunUI(Me, Sub() lbConn2.Text = str3 & " " & MsgCountCurRunRecv & " " & str4Of & " " & NewMailNumCurRunRecv)
          ShowRecvStatus(str3 & " " & MsgCountCurRunRecv & " " & str4Of & " " & NewMailNumCurRunRecv)

          LogReceiveAll("Start download mail UIDL :" & strUIDL)
          ' In trial mode, the tenth message counted by RecvMailPos sets m_bcancel, so this
          ' session stops and every remaining account returns at its first cancel check.
          If boolTrial Then
            If RecvMailPos > 9 Then
              m_bcancel = True
              MsgBox(LoadAString(646), MsgBoxStyle.Critical, LoadAString(643))
              oClient.Quit()
              oClient.Close()
              oClient = Nothing
              oServer = Nothing
              Return

            End If
          End If

          Dim oMail As New EAGetMail.Mail("YOUR-EAGETMAIL-LICENSE-CODE")
          oMail = oClient.GetMail(curItem)
          Dim strFrom, strFromAddr, strSubject As String
          Dim strFilter As String
          Dim strMsgNum As String
          Dim strMailFile As String
          strFrom = oMail.From.ToString
          strFromAddr = oMail.From.Address.ToString
          strSubject = oMail.Subject.ToString
          ' MsgFilterRun supplies the folder segment, giving
          ' StartupPath\UserFolder\account\filter\number.eml.
          strFilter = MsgFilterRun(AccntPos_In, strFrom, strFromAddr, strSubject)
          strMsgNum = GetMsgNum()

          strMailFile = (System.Windows.Forms.Application.StartupPath & "\" & UserFolder _
          & "\" & act_AccntName(AccntPos_In) & "\" & strFilter & "\" & strMsgNum & ".eml")
          LogReceiveAll("Downloading mail StrMsgNum :" & strMsgNum & "   <>,strSubject: " & strSubject)

          Dim LoopNum As Long
          ' If the path is taken, new numbers are drawn until a free name appears, for up to ten
          ' million attempts.
          If FileExists(strMailFile) Then
            For LoopNum = 1 To 10000000
              strMsgNum = GetMsgNum()
              strMailFile = (System.Windows.Forms.Application.StartupPath & "\" & UserFolder _
              & "\" & act_AccntName(AccntPos_In) & "\" & strFilter & "\" & strMsgNum & ".eml")
              If Not FileExists(strMailFile) Then
                Exit For
              End If
            Next
          End If

          oMail.SaveAs(strMailFile, True)


          LogReceiveAll("After saving file :" & strMailFile)

          Dim strToRecv, strWithAtt As String
          Dim SendDateRecv As Date
          Dim strSendDateRecv As String
          Dim lngFileSize As Long
          Dim iToRecv As Integer
          Dim AccntCompresFlag As Boolean

          strToRecv = ""
          ' Joins the To recipients with semicolons and removes the trailing one; two recipients a
          ' and b become "a;b".
          For iToRecv = oMail.To.GetLowerBound(0) To oMail.To.GetUpperBound(0)
            strToRecv = strToRecv & oMail.To.GetValue(iToRecv).ToString & ";"

          Next
          If Strings.Right(strToRecv, 1) = ";" Then
            strToRecv = Strings.Left(strToRecv, Len(strToRecv) - 1)
          End If

          ' The attachment flag is passed to the main form as the string "1" or "0".
          strWithAtt = "0"
          If oMail.Attachments.Length > 0 Then
            strWithAtt = "1"
          End If


          ' Only a file that exists after saving is recorded. Otherwise the UIDL is not stored,
          ' and the message counts as new on the next run.
          If FileExists(strMailFile) Then
            SendDateRecv = oMail.SentDate
            ' Uses the first "r" (RFC1123) format of the sent date.
            strSendDateRecv = SendDateRecv.GetDateTimeFormats("r"c)(0).ToString
            ' The size is taken before compression, so it is the length of the .eml file as saved.
            lngFileSize = FileLen(strMailFile)

            AccntCompresFlag = False

            'this block checks whether the email is going to be compressed

            Select Case (g_CompressMail)
              Case (1)
                If zipfile(strMailFile, g_LoginPass) Then
                  STWipe(strMailFile)
                  AccntCompresFlag = True
                End If
              Case (2)
                If zipfile(strMailFile, "") Then
                  STWipe(strMailFile)
                  AccntCompresFlag = True
                End If
              Case (3)
            End Select

            LogReceiveAll("Before begin UpdateMailContent")


            ' bRecorded is captured by the lambda and read after RunUI returns, so it shows the
            ' main form's answer only if RunUI runs the lambda before returning.
            Dim bRecorded As Boolean = False
            RunUI(Me, Sub() bRecorded = frmMain1.UpdateMailContent(strFilter,
                                          AccntPos_In,
                                          strFrom,
                                          strSubject,
                                          strSendDateRecv,
                                          lngFileSize,
                                          strMsgNum,
                                          strToRecv,
                                          "1",
                                          strWithAtt,
                                          True,
                                          AccntCompresFlag,
                                          2))
            ' The UIDL is stored and the server copy deleted only after the main form records the
            ' message; if recording fails, the message is downloaded again next time.
            If bRecorded = True Then

              InsertUidl(strUIDL, AccntPos_In)
              LogReceiveAll("After InsertUIDL: " & strUIDL)

              If DeleteClassicFlag Then
                oClient.Delete(curItem)
                LogReceiveAll("After delete UIDL : " & strUIDL)
              End If

              NewMailRecv = NewMailRecv + 1

            End If


          End If

          ' The message object is cleared for each message before the next one is fetched.
          oMail.Clear()
          oMail = Nothing
        End If
      Next

      ' OnIdle is detached before Quit, as on the cancel paths.
      RemoveHandler oClient.OnIdle, AddressOf OnIdle
      oClient.Quit()

      ' On success, the account's row, which is the last row, is marked Completed with image 0.
      RunUI(Me, Sub()
      If ListView1.Items.Count > 0 Then
        If Trim(LoadAString(601)) <> "" Then
          ListView1.Items.Item(ListView1.Items.Count - 1).SubItems(1).Text = LoadAString(601)
        Else
          ListView1.Items.Item(ListView1.Items.Count - 1).SubItems(1).Text = "Completed"
        End If
        ListView1.Items.Item(ListView1.Items.Count - 1).ImageIndex = 0
      End If
      End Sub)

    Catch ep As MailServerException
      strMailError = "Account Name = " & act_AccntName(AccntPos_In) & " , Server  = " & strServer & " response : " & ep.Message.ToString
    Catch es As System.Net.Sockets.SocketException
      strMailError = "Account Name = " & act_AccntName(AccntPos_In) & " , Server  = " & strServer & " connection error : " & es.Message.ToString
    Catch ex As Exception
      strMailError = "System Error: " & ex.Message.ToString
    End Try

    ' On error, Quit is attempted with its own failures ignored, the last row is marked Failed
    ' with image 1, and the message is appended to TextBox1 with a blank line between entries.
    If strMailError <> "" Then
      Try
        RemoveHandler oClient.OnIdle, AddressOf OnIdle
        oClient.Quit()
      Catch
      End Try
      RunUI(Me, Sub()
      If Trim(LoadAString(602)) <> "" Then
        ListView1.Items.Item(ListView1.Items.Count - 1).SubItems(1).Text = LoadAString(602)
      Else
        ListView1.Items.Item(ListView1.Items.Count - 1).SubItems(1).Text = "Failed"
      End If
      ListView1.Items.Item(ListView1.Items.Count - 1).ImageIndex = 1

      If Trim(TextBox1.Text) = "" Then
        TextBox1.Text = "==> " & strMailError
      Else
        TextBox1.Text = TextBox1.Text & vbCrLf & vbCrLf & "==> " & strMailError
      End If
      End Sub)

      LogReceiveAll("Error Str : " & strMailError)
    End If
    ' Reached on both the success and error paths; the cancel and no-new-mail paths return earlier
    ' after closing the client themselves.
    oClient.Close()
    oClient = Nothing
    oServer = Nothing

    LogReceiveAll("<================== Receive end at " & Now)
    LogReceiveAll("")
  End Sub

  ''' <summary>
  ''' Runs on the UI thread. It expands the form to the error tab and then, depending on AutoCall
  ''' and visibility, shows the form, brings it to front, or requests a close that Closing turns
  ''' into a delayed close.
  ''' </summary>
  Private Sub ErrorView()
    On Error Resume Next
    GotError = True
    Dim str_tmp As String
    If Trim(LoadAString(795)) <> "" Then
      str_tmp = LoadAString(795)
    Else
      str_tmp = "Some errors occurred while processing the requested tasks."
    End If
    If Trim(LoadAString(796)) <> "" Then
      str_tmp = str_tmp & vbCrLf & LoadAString(796)
    Else
      str_tmp = str_tmp & vbCrLf & "Please review the list of error below for more details."
    End If
    lbConn1.Text = str_tmp
    lbConn2.Text = ""
    TabControl1.SelectedIndex = 1
    Me.Height = 352
    If AutoCall Then
      If Not Me.Visible Then
        If Trim(LoadAString(229)) <> "" Then
          ShowRecvStatus(LoadAString(229))
        Else
          ShowRecvStatus("Error")
        End If
        ' Setting WaitClose before Close makes Closing cancel this close and schedule
        ' Timer2CloseAuto.
        WaitClose = True
        Me.Close()
      Else
        Me.BringToFront()
      End If
    Else
      Me.Show()
    End If
  End Sub

  ''' <summary>
  ''' Only raises the flag; the worker stops at its next cancel check or at the next library
  ''' callback.
  ''' </summary>
  Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
    m_bcancel = True
    cmdStop.Enabled = False
  End Sub


  ''' <summary>
  ''' After an error or a cancel the form closes for good; otherwise it only hides, and a running
  ''' worker continues.
  ''' </summary>
  Private Sub cmdHide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHide.Click
    On Error Resume Next
    If Timer2CloseAuto.Enabled Then
      Timer2CloseAuto.Enabled = False
      ShowRecvStatus("")
    End If
    If GotError Then
      WaitClose = False
      Me.Close()
    Else
      If m_bcancel Then
        WaitClose = False
        Me.Close()
      Else
        Me.Hide()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Toggles between the collapsed height (154) and the expanded height that shows the tabs (352).
  ''' </summary>
  Private Sub cmdDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetail.Click
    On Error Resume Next
    If Me.Height > 154 Then
      Me.Height = 154
    Else
      Me.Height = 352
    End If
  End Sub

  ''' <summary>
  ''' Clears the global form reference and restarts the main form's automatic receive timer only
  ''' when both flags are set and RecvAutoTime is at least 60000 ms; after an automatic close the
  ''' restart comes after one second.
  ''' </summary>
  Private Sub frmReceiveAll_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
    frmReceiveAll1 = Nothing
    Try
      If RecvAutoFlag Then
        If RecvClassicFlag Then
          If RecvAutoTime >= 60000 Then
            If AutoClose Then
              frmMain1.Timer2RecvAuto.Interval = 1000
            Else
              frmMain1.Timer2RecvAuto.Interval = RecvAutoTime
            End If
            frmMain1.Timer2RecvAuto.Enabled = True
          End If
        End If
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' One-shot close: AutoClose shortens the restart delay in Closed, and clearing WaitClose lets
  ''' Closing allow this close.
  ''' </summary>
  Private Sub Timer2CloseAuto_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2CloseAuto.Tick
    On Error Resume Next
    Timer2CloseAuto.Enabled = False
    AutoClose = True
    WaitClose = False
    Me.Close()
  End Sub

  ''' <summary>
  ''' A live worker is aborted before any close decision. With WaitClose and AutoCall both set, the
  ''' first close is cancelled and retried after RecvAutoTime by Timer2CloseAuto.
  ''' </summary>
  Private Sub frmReceiveAll_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    On Error Resume Next
    If Not newThread Is Nothing Then
      If newThread.IsAlive AndAlso RecvRunning Then
        newThread.Abort()
      End If
    End If
    If WaitClose Then
      If AutoCall Then
        WaitClose = False
        e.Cancel = True
        Timer2CloseAuto.Interval = RecvAutoTime
        Timer2CloseAuto.Enabled = True
      End If
    End If
  End Sub

  ''' <summary>
  ''' Replaces designer captions only with non-blank localized strings. Language ids "0804" and
  ''' "0404" get size-9 button fonts; all other ids get size 8.
  ''' </summary>
  Private Sub LoadCaption()
    On Error Resume Next
    If Trim(LoadAString(121)) <> "" Then
      Me.Text = LoadAString(121)
    End If
    If Trim(LoadAString(784)) <> "" Then
      cmdHide.Text = LoadAString(784)
    End If
    If Trim(LoadAString(733)) <> "" Then
      cmdStop.Text = LoadAString(733)
    End If
    If Trim(LoadAString(785)) <> "" Then
      cmdDetail.Text = LoadAString(785)
    End If

    If Trim(LoadAString(230)) <> "" Then
      TabPage1.Text = LoadAString(230)
    End If

    If Trim(LoadAString(229)) <> "" Then
      TabPage2.Text = LoadAString(229)
    End If

    If Trim(LoadAString(230)) <> "" Then
      ListView1.Columns(0).Text = LoadAString(230)
    End If
    If Trim(LoadAString(231)) <> "" Then
      ListView1.Columns(1).Text = LoadAString(231)
    End If

    Select Case szLangid
      Case "0804", "0404"
        cmdHide.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
        cmdStop.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
        cmdDetail.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)

      Case Else
        cmdHide.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
        cmdStop.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
        cmdDetail.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)

    End Select
  End Sub
End Class
