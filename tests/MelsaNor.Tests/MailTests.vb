Imports System.Threading
Imports MelsaNor

' Receive (preview, classic, auto), compose and send, drafts and archive on server, run the way a
' user runs them, against the loopback mail server (POP3 127.0.0.1:1110, SMTP :2525, testuser).
' Each test logs in (trial) with an account pointing at that server, then drives the windows on the
' main window's thread. Message boxes are closed and their text kept in Messages.
Public Class MailTests
    ''' <summary>
    ''' PASS is the passphrase every RunLoggedIn call starts with; it is separate from the POP3
    ''' password that Prepare writes into account.ini ("testpass" or "wrongpass").
    ''' </summary>
    Private Const PASS As String = "passphrase1"
    ''' <summary>
    ''' The base directory ends in a path separator, so every path below is built by plain
    ''' concatenation onto it.
    ''' </summary>
    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>Writes the account (plain account.ini: the program encrypts it) and option files.</summary>
    Private Sub Prepare(ByVal pop3Port As Integer, ByVal password As String, ParamArray options() As String)
        ' Deleting and recreating Default gives each test a fresh profile, so index files,
        ' Uidl.ste and folders left by an earlier test cannot reach this test's assertions.
        If Directory.Exists(Dir & "Default") Then Directory.Delete(Dir & "Default", True)
        Directory.CreateDirectory(Dir & "Default")
        ' The sections after [Accnt1] are named from its Name=Test, the same name as the
        ' Default\Test folder that IndexRows reads; LeaveMail=1 is why received mail is still
        ' found by ServerMail afterwards, and the trailing empty element ends the file with a line
        ' break.
        File.WriteAllText(Dir & "Default\account.ini", String.Join(vbCrLf, {"[NoOfAccnt]", "NoOfAccnt=1", "[Accnt1]", "Name=Test",
            "[TestFrom]", "Name=Test User", "Email=" & ADDR, "[TestLogon]", "Username=testuser", "Password=" & password,
            "[TestReceive]", "Server=127.0.0.1", "Port=" & pop3Port, "LeaveMail=1", "[TestSend]", "Server=127.0.0.1", "Port=2525", "LogonPOP=1", ""}))
        ' Options come as name/value pairs, so the array must have an even length; each pair
        ' becomes a file holding only the value, e.g. "DownMethod", "1" writes
        ' Default\DownMethod.ste containing 1.
        For i As Integer = 0 To options.Length - 1 Step 2      ' name, value: e.g. "DownMethod", "1"
            File.WriteAllText(Dir & "Default\" & options(i) & ".ste", options(i + 1))
        Next
        ' Messages outlives a single test, so it is emptied here; the trial tests later look in it
        ' for the refusal text.
        Messages.Clear()
    End Sub

    ''' <summary>Index rows (id, from, to, date, subject ...) of a folder of the test account.</summary>
    Private Function IndexRows(ByVal folder As String) As List(Of String())
        ' Each folder keeps its index in a file named after itself, e.g. Default\Test\Sent
        ' Items\Sent Items.ste.
        Dim p As String = Dir & "Default\Test\" & folder & "\" & folder & ".ste"
        ' A folder the program never created counts as empty, which is what the Assert.Empty
        ' checks on Outbox, Drafts and Inbox rely on.
        If Not File.Exists(p) Then Return New List(Of String())
        ' Blank lines are dropped and each row is split on "<~|!>"; the tests read field 0 as the
        ' message's file name, field 4 as the subject and field 6 as the attachment flag.
        Return File.ReadAllLines(p).Where(Function(l) l.Trim <> "").Select(Function(l) Split(l, "<~|!>")).ToList()
    End Function

    Private Function ListSubjects() As String()
        ' Column 2 of the main window's message list is the one the tests compare with subjects.
        Return frmMain1.lvMessages.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToArray()
    End Function

    ''' <summary>
    ''' Sends to two addresses with one attachment, then checks the server, the Outbox and Sent
    ''' Items.
    ''' </summary>
    <Fact>
    Public Sub Send_NewMail_ReachesTheMailbox_AndMovesFromOutboxToSentItems()
        Prepare(1110, "testpass")
        ' Called without subjects, so the server box ends up holding only what this test sends.
        Mailbox()
        File.WriteAllText(Dir & "note.txt", "attached text")
        Dim sent As Boolean
        ' False gives a trial start; each function after the interval is a step, and the waiting
        ' steps return False until their condition holds.
        RunLoggedIn(False, PASS, 100,
            Function()
                Dim frm = Compose("Hello from MelsaNor", "<b>Hi</b> there")
                ' Both addresses reach the same test mailbox, which is why the server holds two
                ' copies of the subject at the end.
                frm.txtTo.Text = ADDR & "; testuser@example.com"     ' both reach the test user's box
                ' The item text is the name shown in the list and its sub-item the full path; this
                ' is what makes field 6 of the Sent Items row "1".
                frm.LVAttach.Items.Add("note.txt").SubItems.Add(Dir & "note.txt")
                frm.mnuSend.PerformClick()
                ' Read straight after the click, while the send window is still open; the next
                ' step waits for frmSend1 to become Nothing, which marks the end of the send.
                sent = frmSend1 IsNot Nothing
                Return True
            End Function,
            Function() frmSend1 Is Nothing)
        Assert.True(sent, "Send opens the send window")
        ' An empty Outbox together with a single Sent Items row shows that the mail was moved, not
        ' copied.
        Assert.Empty(IndexRows("Outbox"))
        Dim row = IndexRows("Sent Items").Single()
        Assert.Equal("Hello from MelsaNor", row(4))
        Assert.Equal("1", row(6))                                  ' with attachment
        Assert.True(File.Exists(Dir & "Default\Test\Sent Items\" & row(0) & ".eml"))
        Assert.Equal({"Hello from MelsaNor", "Hello from MelsaNor"}, ServerMail().Values.ToArray())
    End Sub
    ''' <summary>
    ''' A full round trip: the program sends a mail to its own address, then receives it in classic
    ''' mode.
    ''' </summary>
    <Fact>
    Public Sub ReceiveClassic_MailSentFromTheProgram_ShowsInTheInboxList()
        Prepare(1110, "testpass")
        Mailbox()
        Dim shown() As String = Nothing, opened As Boolean
        RunLoggedIn(False, PASS, 100,
            Function()
                Compose("Round trip", "text").mnuSend.PerformClick()
                Return True
            End Function,
            Function() frmSend1 Is Nothing,
            Function()
                InvokeRecv(ActiveAccntPos)          ' trial: classic mode (frmReceiveAll)
                opened = frmReceiveAll1 IsNot Nothing
                Return True
            End Function,
            Function() frmReceiveAll1 Is Nothing,
            Function()
                ' Read only after the receive window has closed, so the list already shows what
                ' was received.
                shown = ListSubjects()
                Return True
            End Function)
        Assert.True(opened, "receive opens the receive-all window")
        Assert.Contains("Round trip", shown)
        Dim row = IndexRows("Inbox").Single()
        Assert.Equal("Round trip", row(4))
        Assert.True(File.Exists(Dir & "Default\Test\Inbox\" & row(0) & ".eml"))
        ' Uidl.ste holds the UIDLs of received mail; with a single message on the server, the
        ' whole file is that one UIDL.
        Dim uidl As String = ServerMail().Keys.Single()            ' left on the server, its UIDL recorded
        Assert.Equal(uidl, File.ReadAllText(Dir & "Default\Test\Uidl.ste").Trim())
    End Sub

    ''' <summary>Received mail comes in unread: bold rows, a count in the tree; reading one lowers it (licensed: a trial keeps it).</summary>
    <Fact>
    Public Sub ReceiveClassic_NewMailIsUnread_ReadingOneLowersTheCount()
        ' DownMethod 1 keeps this licensed run in classic receive; the preview test sets 0
        ' instead.
        Prepare(1110, "testpass", "DownMethod", "1")
        Mailbox("Unread 1", "Unread 2")
        Dim bold() As Boolean = Nothing, counted As String = ""
        RunLoggedIn(True, PASS, 100,
            Function()
                InvokeRecv(ActiveAccntPos)
                Return True
            End Function,
            Function() frmReceiveAll1 Is Nothing,
            Function()
                ' Boldness is captured before any row is selected, since selecting a row changes
                ' it.
                bold = frmMain1.lvMessages.Items.Cast(Of ListViewItem).Select(Function(i) i.Font.Bold).ToArray()
                counted = Node("Inbox").Text
                ' Selecting the first row reads it; the next step waits until the tree node reads
                ' "Inbox (1)", i.e. the count drops from 2 to 1.
                frmMain1.lvMessages.Items(0).Selected = True
                Return True
            End Function,
            Function() Node("Inbox").Text = "Inbox (1)")
        Assert.Equal({True, True}, bold)
        Assert.Equal("Inbox (2)", counted)
    End Sub

    ''' <summary>Preview mode is chosen in the options; a trial start always runs classic, so this runs licensed.</summary>
    <Fact>
    Public Sub ReceivePreview_TickedMessageIsDownloadedZippedAndDeleted_TheOtherStays()
        ' CompressMethod 1 is what makes the received message be stored as a .zip, checked near
        ' the end of the test.
        Prepare(1110, "testpass", "DownMethod", "0", "CompressMethod", "1")
        ' Together with the mail sent in the first step, the header list will show two subjects.
        Mailbox("Keep on server")
        Dim listed() As String = Nothing, shown() As String = Nothing, unread As Boolean
        RunLoggedIn(True, PASS, 100,
            Function()
                Compose("Round trip preview", "text").mnuSend.PerformClick()
                Return True
            End Function,
            Function() frmSend1 Is Nothing,
            Function()
                InvokeRecv(ActiveAccntPos)
                Return True
            End Function,
            Function()
                ' cmdOK stays disabled until the header list has loaded, so returning False lets
                ' the step be tried again.
                If Not frmRecvHeader1.cmdOK.Enabled Then Return False
                Dim g As DataGridView = frmRecvHeader1.DataGridView1
                ' Sorted, so the order in which the server lists the messages does not matter to
                ' the assertion.
                listed = g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(frmRecvHeader1.colSubject.Index).Value)).OrderBy(Function(x) x).ToArray()
                For Each r As DataGridViewRow In g.Rows
                    ' Only the round-trip row gets Download and Delete ticked; the other row has
                    ' both cleared, so it is neither fetched nor removed.
                    Dim pick As Boolean = CStr(r.Cells(frmRecvHeader1.colSubject.Index).Value) = "Round trip preview"
                    r.Cells(frmRecvHeader1.colDownload.Index).Value = pick
                    r.Cells(frmRecvHeader1.colDelete.Index).Value = pick
                Next
                frmRecvHeader1.cmdOK.PerformClick()
                Return True
            End Function,
            Function() frmRecvHeader1 Is Nothing AndAlso frmReceive1 Is Nothing,
            Function()
                shown = ListSubjects()
                ' After the receive the list has exactly one row, so Items(0) is the received
                ' message.
                unread = frmMain1.lvMessages.Items(0).Font.Bold
                Return True
            End Function)
        Assert.Equal({"Keep on server", "Round trip preview"}, listed)
        Assert.Equal({"Round trip preview"}, shown)
        Assert.True(unread, "received mail is unread")
        Dim row = IndexRows("Inbox").Single()
        Assert.True(File.Exists(Dir & "Default\Test\Inbox\" & row(0) & ".zip"))
        ' Only the ticked message was deleted, so the server keeps just the unticked one.
        Assert.Equal({"Keep on server"}, ServerMail().Values.ToArray())
    End Sub

    ''' <summary>
    ''' Archive lists only mail whose UIDL is already recorded, deletes it on the server and
    ''' downloads nothing.
    ''' </summary>
    <Fact>
    Public Sub Archive_RemovesReceivedMailFromTheServer_NotNewMail()
        Prepare(1110, "testpass")
        Mailbox("Old mail", "New mail")
        Dim listed() As String = Nothing
        RunLoggedIn(False, PASS, 100,
            Function()
                For Each m In ServerMail().Where(Function(kv) kv.Value = "Old mail")
                    ' Recording the UIDL of "Old mail" makes it count as received before, which
                    ' puts it, and not "New mail", in the archive list.
                    InsertUidl(m.Key, ActiveAccntPos)          ' received before
                Next
                InvokeArchive(ActiveAccntPos)
                Return True
            End Function,
            Function()
                If Not frmArchiveHeader1.cmdOK.Enabled Then Return False
                listed = frmArchiveHeader1.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(frmArchiveHeader1.colSubject.Index).Value)).ToArray()
                frmArchiveHeader1.cmdOK.PerformClick()           ' delete starts ticked
                Return True
            End Function,
            Function() frmArchiveHeader1 Is Nothing AndAlso frmReceive1 Is Nothing)
        Assert.Equal({"Old mail"}, listed)
        Assert.Equal({"New mail"}, ServerMail().Values.ToArray())
        ' Archiving downloads nothing, so the Inbox stays empty.
        Assert.Empty(IndexRows("Inbox"))
    End Sub

    ''' <summary>Auto-receive is a licensed option (a trial start turns it off): every RecvAutoMin minutes.</summary>
    <Fact>
    Public Sub AutoReceive_TimerReceivesNewMail_AndIsArmedAgain()
        ' DownAutoTime 1 means a one-minute interval, which shows up in the timer as 60000 ms.
        Prepare(1110, "testpass", "DownMethod", "1", "DownAuto", "1", "DownAutoTime", "1")
        Mailbox("Auto 1")
        Dim armed As String = "", again As String = "", seen As Boolean, shown() As String = Nothing
        RunLoggedIn(True, PASS, 100,
            Function()
                ' Captured as "Enabled,Interval", e.g. "True,60000".
                armed = frmMain1.Timer2RecvAuto.Enabled & "," & frmMain1.Timer2RecvAuto.Interval
                ' With 200 ms the tick comes almost at once; after the receive the timer is set
                ' back to 60000, which is what the "again" string checks.
                frmMain1.Timer2RecvAuto.Interval = 200            ' the minute passes
                Return True
            End Function,
            Function()
                ' seen latches once the receive window has appeared, so the step waits for the
                ' window to open and then close; checking Is Nothing alone would pass before the
                ' timer had fired.
                seen = seen Or frmReceiveAll1 IsNot Nothing
                Return seen AndAlso frmReceiveAll1 Is Nothing
            End Function,
            Function()
                shown = ListSubjects()
                again = frmMain1.Timer2RecvAuto.Enabled & "," & frmMain1.Timer2RecvAuto.Interval
                Return True
            End Function)
        Assert.Equal("True,60000", armed)
        Assert.Equal({"Auto 1"}, shown)
        Assert.Equal("True,60000", again)
    End Sub

    <Fact>
    Public Sub AutoReceive_StaysOffInTrial()
        Prepare(1110, "testpass", "DownMethod", "1", "DownAuto", "1", "DownAutoTime", "1")
        ' Starts at True so that the assertion fails unless the step actually ran and read a
        ' disabled timer.
        Dim armed As Boolean = True
        RunLoggedIn(False, PASS, 100, Function()
                       armed = frmMain1.Timer2RecvAuto.Enabled
                       Return True
                   End Function)
        Assert.False(armed)
    End Sub

    ''' <summary>Save to Drafts is licensed-only; a saved draft sent from its window leaves Drafts.</summary>
    <Fact>
    Public Sub Drafts_SavedWhenLicensed_ThenSentFromTheDraft()
        Prepare(1110, "testpass")
        Mailbox()
        ' Both are declared outside the lambda so the assertions can use them after the run.
        Dim frm As frmMail = Nothing, draft As List(Of String()) = Nothing
        RunLoggedIn(True, PASS, 100,
            Function()
                frm = Compose("Draft one", "later")
                frm.mnuSave.PerformClick()
                ' The Drafts index is read between save and send, which proves that the save
                ' itself wrote the row.
                draft = IndexRows("Drafts")
                frm.mnuSend.PerformClick()
                Return True
            End Function,
            Function() frmSend1 Is Nothing)
        Assert.Equal("Draft one", draft.Single()(4))
        ' Sending from the draft's window removes both its index row and its .eml file from
        ' Drafts.
        Assert.Empty(IndexRows("Drafts"))
        Assert.False(File.Exists(Dir & "Default\Test\Drafts\" & draft.Single()(0) & ".eml"))
        Assert.Equal("Draft one", IndexRows("Sent Items").Single()(4))
        Assert.Equal({"Draft one"}, ServerMail().Values.ToArray())
    End Sub

    <Fact>
    Public Sub Drafts_RefusedInTrial()
        Prepare(1110, "testpass")
        ' No server mailbox is set up because nothing is sent; the save is expected to be refused.
        RunLoggedIn(False, PASS, 100, Function()
                       Compose("No draft", "x").mnuSave.PerformClick()
                       Return True
                   End Function)
        Assert.Empty(IndexRows("Drafts"))
        ' The refusal arrives as a message box, whose text Messages keeps.
        Assert.Contains(Messages, Function(m) m.Contains("Trial Version does not allow you to save"))
    End Sub

    ''' <summary>To completes from the address book's email.ste; the recipients picker fills Cc from it.</summary>
    <Fact>
    Public Sub Compose_AddressCompletionAndRecipientPicker_UseTheAddressBook()
        Prepare(1110, "testpass")
        Directory.CreateDirectory(Dir & "myaddrbook")
        ' email.ste rows are "number,address"; ADDR is the second entry and the one expected from
        ' completion.
        File.WriteAllLines(Dir & "myaddrbook\email.ste", {"1,alice@example.com", "2," & ADDR})
        Dim typed As String = "", cc As String = ""
        ' Any dialog shown during the run passes through here; only the recipients picker is
        ' answered, by choosing alice, adding her to Cc and confirming.
        OnDialog = Sub(f)
                       Dim rp = TryCast(f, frmRecipient)
                       If rp Is Nothing Then Exit Sub
                       rp.lstAddr.SelectedItem = "alice@example.com"
                       rp.cmdCC.PerformClick()
                       rp.cmdOK.PerformClick()
                   End Sub
        RunLoggedIn(False, PASS, 100, Function()
                       Dim frm As New frmMail
                       frm.SelectAccntPos = ActiveAccntPos
                       frm.Show()
                       ' Putting "s" into SelectedText at caret 2 turns "te" into "tes" the way a
                       ' keystroke would, which triggers the completion checked against ADDR.
                       frm.txtTo.Text = "te"
                       frm.txtTo.SelectionStart = 2
                       frm.txtTo.SelectedText = "s"                ' typing the third letter
                       typed = frm.txtTo.Text
                       ' This opens the recipients picker that OnDialog answers, so txtCc holds
                       ' the choice as soon as the click returns.
                       frm.cmdCC.PerformClick()
                       cc = frm.txtCc.Text
                       frm.Close()
                       Return True
                   End Function)
        Assert.Equal(ADDR, typed)
        Assert.Equal("alice@example.com", cc)
    End Sub

    ''' <summary>
    ''' A failed POP3 login leaves the mail on the server and the Inbox empty, and shows the
    ''' server's reply.
    ''' </summary>
    <Fact>
    Public Sub ReceiveClassic_WrongPassword_ShowsTheServerError_AndHideCloses()
        ' The account's password differs from the test user's, so the server refuses the login.
        Prepare(1110, "wrongpass")
        Mailbox("Stays")
        Dim errText As String = ""
        RunLoggedIn(False, PASS, 100,
            Function()
                InvokeRecv(ActiveAccntPos)
                Return True
            End Function,
            Function()
                ' The run has ended when the window turns to its Errors tab.
                If frmReceiveAll1 Is Nothing OrElse frmReceiveAll1.TabControl1.SelectedIndex <> 1 Then Return False
                errText = frmReceiveAll1.TextBox1.Text
                ' Hide is pressed only after the run has ended, so it closes the window instead of
                ' hiding it.
                frmReceiveAll1.cmdHide.PerformClick()
                Return True
            End Function,
            Function() frmReceiveAll1 Is Nothing)
        ' The error line names the account and server, followed by the server's response.
        Assert.StartsWith("==> Account Name = Test , Server  = 127.0.0.1 response :", errText)
        Assert.Empty(IndexRows("Inbox"))
        Assert.Equal({"Stays"}, ServerMail().Values.ToArray())
    End Sub

    ''' <summary>A send to a server that does not answer: the error is shown and the mail waits in the Outbox.</summary>
    <Fact>
    Public Sub Send_ServerNotAnswering_ShowsTheError_AndKeepsTheOutbox()
        Prepare(1110, "testpass")
        Dim errText As String = ""
        RunLoggedIn(False, PASS, 100,
            Function()
                ' Port 2599 replaces the account's 2525, so the send goes to a port where the test
                ' server is not listening.
                act_SMTPPort(ActiveAccntPos) = "2599"       ' as if set so in the account settings
                Compose("Waiting", "x").mnuSend.PerformClick()
                Return True
            End Function,
            Function()
                ' Hide while sending only hides: the run's end shows the errors again (frmSend.SendDone).
                If frmSend1 Is Nothing OrElse frmSend1.boolSendingMail OrElse frmSend1.TextBox1.Text = "" Then Return False
                ' Captured before Hide, since Hide closes the window once the send has finished.
                errText = frmSend1.TextBox1.Text
                frmSend1.cmdHide.PerformClick()
                Return True
            End Function,
            Function() frmSend1 Is Nothing)
        Assert.StartsWith("==> Account Name = Test , Server  = 127.0.0.1 :", errText)
        ' The failed send leaves the mail in the Outbox and nothing in Sent Items.
        Assert.Equal("Waiting", IndexRows("Outbox").Single()(4))
        Assert.Empty(IndexRows("Sent Items"))
    End Sub

    <Fact>
    Public Sub ReceiveClassic_TrialStopsAfterNineMessages()
        Prepare(1110, "testpass")
        ' Ten messages, "Mail 1" to "Mail 10", one more than the trial accepts.
        Mailbox(Enumerable.Range(1, 10).Select(Function(i) "Mail " & i).ToArray())
        ' The wait step also requires a message box, because the trial limit is announced in one
        ' after the receive window closes.
        RunLoggedIn(False, PASS, 100,
            Function()
                InvokeRecv(ActiveAccntPos)
                Return True
            End Function,
            Function() frmReceiveAll1 Is Nothing AndAlso Messages.Count > 0)
        Assert.Equal(9, IndexRows("Inbox").Count)
        ' Only the nine stored messages have their UIDLs recorded, one line each.
        Assert.Equal(9, File.ReadAllLines(Dir & "Default\Test\Uidl.ste").Length)
    End Sub

    ''' <summary>Attach (the file dialog): the trial allows one file; the mail goes out with it.</summary>
    <Fact>
    Public Sub Attach_TrialAllowsOneFile_AndTheMailIsSentWithIt()
        Prepare(1110, "testpass")
        Mailbox()
        File.WriteAllText(Dir & "note.txt", "attached text")
        Dim names() As String = Nothing
        ' The file dialog's form type is named DialogForm; its editable combo box is found among
        ' the top-level controls and their direct children, given the path, and accepted.
        OnDialog = Sub(f)
                       If f.GetType.Name <> "DialogForm" Then Exit Sub
                       Dim all = f.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control)))
                       ' The exact-type check excludes controls derived from ComboBox, and the
                       ' DropDown style picks the editable box that takes the file name.
                       all.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = Dir & "note.txt"
                       DirectCast(f.AcceptButton, Button).PerformClick()
                   End Sub
        RunLoggedIn(False, PASS, 100,
            Function()
                Dim frm = Compose("With file", "see file")
                frm.cmdAdd.PerformClick()
                ' The second Add goes past the trial's one-file limit, which brings up the message
                ' checked below.
                frm.cmdAdd.PerformClick()
                names = frm.LVAttach.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                frm.mnuSend.PerformClick()
                Return True
            End Function,
            Function() frmSend1 Is Nothing)
        Assert.Equal({"note.txt"}, names)
        Assert.Contains(Messages, Function(m) m.Contains("does not allow you to attach more than 1 file"))
        ' Field 6 of "1" confirms the mail went out with its single attachment.
        Assert.Equal("1", IndexRows("Sent Items").Single()(6))
        Assert.Equal({"With file"}, ServerMail().Values.ToArray())
    End Sub

    ''' <summary>The account's filter rule (subject contains "project" goes to Work) picks the folder.</summary>
    <Fact>
    Public Sub ReceiveClassic_FilterRulePutsMailInItsFolder()
        Prepare(1110, "testpass")
        Directory.CreateDirectory(Dir & "Default\Test")
        ' Folder.ste makes Work a folder of the account; the filter row names Work as the target
        ' and "project" as the text to match.
        File.WriteAllText(Dir & "Default\Test\Folder.ste", "Work" & vbCrLf)
        File.WriteAllText(Dir & "Default\Test\MsgFilterDetail.ste", "1<~|!>1<~|!>0<~|!>Work<~|!>project" & vbCrLf)
        Mailbox("The project plan", "Lunch")
        RunLoggedIn(False, PASS, 100,
            Function()
                InvokeRecv(ActiveAccntPos)
                Return True
            End Function,
            Function() frmReceiveAll1 Is Nothing)
        ' Only the matching subject goes to Work; the rest lands in the Inbox.
        Assert.Equal({"The project plan"}, IndexRows("Work").Select(Function(r) r(4)).ToArray())
        Assert.Equal({"Lunch"}, IndexRows("Inbox").Select(Function(r) r(4)).ToArray())
    End Sub

    ''' <summary>A POP3 server that accepts and never answers: Stop ends the wait, the error shows, Hide closes.</summary>
    <Fact>
    Public Sub ReceiveClassic_ServerNotAnswering_StopEndsIt_AndHideCloses()
        ' Port 0 lets the system choose a free port; the listener takes connections but never
        ' writes, so the POP3 client waits for a greeting that never arrives.
        Dim mute As New System.Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        mute.Start()
        ' The chosen port is read back from LocalEndpoint and written into the account.
        Prepare(CType(mute.LocalEndpoint, Net.IPEndPoint).Port, "testpass")
        Dim errText As String = "", started As Date
        Try
            RunLoggedIn(False, PASS, 100,
                Function()
                    InvokeRecv(ActiveAccntPos)
                    ' started is set after InvokeRecv, so the two-second wait counts from the
                    ' start of the receive.
                    started = Now
                    Return True
                End Function,
                Function()
                    ' Waiting two seconds makes Stop land while the receive is blocked waiting on
                    ' the mute server.
                    If Now < started.AddSeconds(2) Then Return False
                    frmReceiveAll1.cmdStop.PerformClick()
                    Return True
                End Function,
                Function()
                    ' The error text appears only after Stop has ended the wait, so the step polls
                    ' until it is filled.
                    If frmReceiveAll1.TextBox1.Text = "" Then Return False
                    errText = frmReceiveAll1.TextBox1.Text
                    frmReceiveAll1.cmdHide.PerformClick()
                    Return True
                End Function,
                Function() frmReceiveAll1 Is Nothing)
        Finally
            ' Stopping the listener in Finally frees the port even when a step or an assertion
            ' throws.
            mute.Stop()
        End Try
        ' The error reports the cancelled wait, not a server response.
        Assert.Contains("cancel", errText)
    End Sub
End Class
