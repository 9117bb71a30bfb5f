Imports System.Threading
Imports MelsaNor

' Jobs of the main window (read, reply, delete, move, mark, folders, find, print) run as a user runs
' them: log in (trial unless licensed), messages put in the Inbox through UpdateMailContent, then the
' window's own menus. Message boxes are closed and their text kept in Messages.
Public Class MainWindowTests
    ''' <summary>
    ''' Passphrase for every login in this class; RunLoggedIn writes its digest to bp.ste and types
    ''' it into the login window, so the two always agree.
    ''' </summary>
    Private Const PASS As String = "passphrase1"
    ''' <summary>
    ''' Paths are built by plain concatenation such as Dir &amp; "Default", so this relies on the
    ''' base directory ending in a separator.
    ''' </summary>
    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Gives each test a fresh single-account setup named Test, which is why every folder path
    ''' below goes through Default\Test. It also resets the module-level Messages and OnDialog,
    ''' which outlive a test.
    ''' </summary>
    Private Sub Prepare()
        ' Deleting the whole tree drops folder lists, status files, filters and messages that an
        ' earlier test left behind.
        If Directory.Exists(Dir & "Default") Then Directory.Delete(Dir & "Default", True)
        Directory.CreateDirectory(Dir & "Default")
        ' The trailing empty element makes the file end with a line break.
        File.WriteAllText(Dir & "Default\account.ini", String.Join(vbCrLf, {"[NoOfAccnt]", "NoOfAccnt=1", "[Accnt1]", "Name=Test",
            "[TestFrom]", "Name=Test User", "Email=testuser@localhost", "[TestReceive]", "Server=127.0.0.1", "Port=1", "[TestSend]", "Server=127.0.0.1", "Port=2525", ""}))
        ' Without this, box texts and a dialog handler from the previous test would still be seen
        ' by the closer timer.
        Messages.Clear()
        OnDialog = Nothing
    End Sub

    ''' <summary>Writes the message file and adds it, unread, to the Inbox as received mail.</summary>
    Private Sub Deliver(ByVal id As String, ByVal subject As String, Optional ByVal zone As String = "+0000")
        ' CreateDirectory does nothing when the folder exists, so repeated deliveries are fine.
        Directory.CreateDirectory(Dir & "Default\Test\Inbox")
        ' The body is two plain lines, "Body of <subject>" and "Second line"; the reading tests
        ' look for them joined by a <br/>.
        File.WriteAllText(Dir & "Default\Test\Inbox\" & id & ".eml", "From: sender@localhost" & vbCrLf & "To: testuser@localhost" & vbCrLf &
            "Subject: " & subject & vbCrLf & "Date: Tue, 15 Dec 2026 10:00:00 " & zone & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "Body of " & subject & vbCrLf & "Second line" & vbCrLf)
        ' Registers the row under the same id as the file name, with the same date and zone as the
        ' file's header.
        frmMain1.UpdateMailContent("Inbox", 1, "sender@localhost", subject, "Tue, 15 Dec 2026 10:00:00 " & zone, "300", id, "testuser@localhost", "0", "0", True, False, 1)
    End Sub

    ''' <summary>
    ''' Returns the message ids of a folder's index file, in file order: the first field of each
    ''' non-blank line, split on "&lt;~|!&gt;". A folder with no index file yields an empty array,
    ''' so Assert.Empty also holds for one never written.
    ''' </summary>
    Private Function Ids(ByVal folder As String) As String()
        Dim p As String = Dir & "Default\Test\" & folder & "\" & folder & ".ste"
        If Not File.Exists(p) Then Return New String() {}
        Return File.ReadAllLines(p).Where(Function(l) l.Trim <> "").Select(Function(l) Split(l, "<~|!>")(0)).ToArray()
    End Function

    ''' <summary>
    ''' Clears every selected row first so a menu command acts on row i alone. It returns True so it
    ''' can end a step's AndAlso chain, and it throws when i is past the last row.
    ''' </summary>
    Private Function SelectRow(ByVal i As Integer) As Boolean
        frmMain1.lvMessages.SelectedItems.Cast(Of ListViewItem).ToList().ForEach(Sub(x) x.Selected = False)
        frmMain1.lvMessages.Items(i).Selected = True
        Return True
    End Function

    ''' <summary>Answers the next folder dialog (Move To, Browse): selects the account's folder and presses OK.</summary>
    Private Sub ChooseFolder(ByVal folder As String)
        ' The closer timer calls OnDialog for each visible form about every 200 ms. Forms without
        ' a TreeView, and the non-modal main window, are skipped. The handler stays set until
        ' replaced, so it must be set before the click that opens the modal dialog, because that
        ' click does not return until the dialog is answered.
        OnDialog = Sub(f)
                       Dim tree = f.Controls.OfType(Of TreeView)().FirstOrDefault()
                       If tree Is Nothing OrElse Not f.Modal Then Exit Sub
                       ' Looks under the dialog tree's first root for the node tagged
                       ' "<folder>@1".
                       tree.SelectedNode = Node(folder, tree)
                       ' cmdOK is found by name among the form's top-level controls; DirectCast
                       ' throws if it is missing or is not a Button.
                       DirectCast(f.Controls("cmdOK"), Button).PerformClick()
                   End Sub
    End Sub

    ''' <summary>What an IE stand-in shows: the HTML as text.</summary>
    Private Function Shown(ByVal browser As AxSHDocVw.AxWebBrowser) As String
        ' Returns markup, not text, so a line break in the body shows up as <br/>.
        Return DirectCast(browser.Document, mshtml.IHTMLDocument2).body.innerHTML
    End Function

    ''' <summary>
    ''' The message is text only: its lines show as HTML in the preview and viewer, Reply quotes them, and
    ''' Print makes a page (a PDF from the printer stand-in) with the subject and the body.
    ''' </summary>
    <Fact>
    Public Sub Read_SelectShowsPreview_OpenShowsViewer_ReplyAndForwardFillTheCompose_PrintPrints()
        Prepare()
        ' The two body lines as the browser renders them.
        Const LINES As String = "Body of Hello one<br/>Second line"
        Dim viewer As frmViewMsg = Nothing, reply As frmMail = Nothing
        ' RunLoggedIn runs the steps in order, calling each again on later passes of its loop
        ' until it returns True, all within 60 seconds.
        Dim page As String = PrintedText(Sub() RunLoggedIn(False, PASS, 60,
            Function()
                Deliver("m1", "Hello one", "+0800")
                ' AndAlso short-circuits, so the row is selected only once the list holds exactly
                ' one message.
                Return frmMain1.lvMessages.Items.Count = 1 AndAlso SelectRow(0)
            End Function,
            Function() frmMain1.txtSub.Text = "Hello one",
            Function()
                ' SubItems(3) is the date column. Date.ToString uses the machine's culture, so the
                ' expected text is formatted the same way as the cell it is compared with.
                Assert.Equal(New Date(2026, 12, 15, 2, 0, 0).ToString, frmMain1.lvMessages.Items(0).SubItems(3).Text)     ' 10:00 +0800 is 02:00 UTC
                Assert.Contains(LINES, Shown(frmMain1.HtmlMail))
                ' Open acts on the row selected above; OpenForm finds only a visible viewer, so
                ' the step repeats until one is up.
                frmMain1.CMenuItemOpen.PerformClick()
                viewer = OpenForm(Of frmViewMsg)()
                Return viewer IsNot Nothing
            End Function,
            Function() Shown(viewer.HtmlMail).Contains(LINES),          ' the viewer loads the body on its timer
            Function()
                Assert.Equal("Hello one", viewer.txtSub.Text)
                ' Closing the viewer before Reply leaves only the compose window for the next
                ' lookups.
                viewer.Close()
                frmMain1.CMenuItemReply.PerformClick()
                reply = OpenForm(Of frmMail)()
                Return reply IsNot Nothing
            End Function,
            Function()
                Assert.Equal("Re: Hello one", reply.txtSubject.Text)
                ' The quoted original lives in the compose window's HTML document, not in a text
                ' box.
                Assert.Contains(LINES, reply.m_htmlDoc.body.innerHTML)
                ' Closing the reply means the next OpenForm(Of frmMail) finds the Forward window
                ' and not this one.
                reply.Close()
                frmMain1.mnuForward.PerformClick()
                reply = OpenForm(Of frmMail)()
                Return reply IsNot Nothing
            End Function,
            Function()
                Assert.Equal("Fw: Hello one", reply.txtSubject.Text)
                reply.Close()
                ' Returns at once; the last step waits until the print window has done its work
                ' and closed.
                frmMain1.CMenuItemPrint.PerformClick()
                Return True
            End Function,
            Function() Not Application.OpenForms.OfType(Of frmPrint)().Any()))      ' it prints on its timer, then closes
        ' The "Subject:" label is bold, so its closing tag comes before the subject.
        Assert.Contains("Subject: </b>Hello one", page)
        Assert.Contains("Second line", page)
        ' An empty Messages shows that no message box came up during the whole run.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Delete_MovesToTrash_MoveTo_CustomFolder()
        Prepare()
        RunLoggedIn(False, PASS, 60,
            Function()
                Deliver("d1", "Delete me")
                Deliver("d2", "Move me")
                Return frmMain1.lvMessages.Items.Count = 2
            End Function,
            Function()
                ' Finds the row by its id in SubItems(5) instead of by position, since the list
                ' order is not assumed.
                Dim i As Integer = frmMain1.lvMessages.Items.Cast(Of ListViewItem).First(Function(x) x.SubItems(5).Text = "d1").Index
                SelectRow(i)
                ' Deleting from the Inbox moves the message: the Trash index gains d1 and the
                ' Inbox index keeps only d2.
                frmMain1.CMenuItemDeleteMail.PerformClick()
                Return True
            End Function,
            Function()
                Assert.Equal({"d1"}, Ids("Trash"))
                Assert.Equal({"d2"}, Ids("Inbox"))
                Assert.True(frmMain1.CreateNewFolder("Work"))
                ' Only d2 is left in the list, so row 0 is that message.
                Return SelectRow(0)
            End Function,
            Function()
                ' Set first, because Move To opens a modal dialog that only the closer timer's
                ' handler can answer.
                ChooseFolder("Work")
                frmMain1.CMenuItemMoveTo.PerformClick()
                Return True
            End Function,
            Function()
                Assert.Equal({"d2"}, Ids("Work"))
                Assert.Empty(Ids("Inbox"))
                ' The list shows the Inbox, which is now empty because d2 moved to Work.
                Assert.Equal(0, frmMain1.lvMessages.Items.Count)
                Return True
            End Function)
    End Sub

    <Fact>
    Public Sub MarkUnreadAndRead_ChangeBoldAndTheFolderCount_WhenLicensed()
        Prepare()
        ' Mark as Read and Unread are tested with a licence, so StartLikeMain clears the trial
        ' flag.
        RunLoggedIn(True, PASS, 60,
            Function()
                Deliver("u1", "Unread one")
                ' While the message is unread, the Inbox node's text carries the unread count,
                ' e.g. "Inbox (1)".
                Return frmMain1.lvMessages.Items.Count = 1 AndAlso Node("Inbox").Text = "Inbox (1)" AndAlso SelectRow(0)
            End Function,
            Function() Node("Inbox").Text = "Inbox" AndAlso Not frmMain1.lvMessages.Items(0).Font.Bold,
            Function()
                frmMain1.CMenuItemMarkAsUnread.PerformClick()
                Assert.True(frmMain1.lvMessages.Items(0).Font.Bold)
                Assert.Equal("Inbox (1)", Node("Inbox").Text)
                ' Assert.Contains on the lines needs a line that equals "u1", so the unread id is
                ' stored as a line of its own in the shared status file.
                Assert.Contains("u1", File.ReadAllLines(Dir & "Default\MsgStatus.ste"))
                frmMain1.CMenuItemMarkAsRead.PerformClick()
                Assert.False(frmMain1.lvMessages.Items(0).Font.Bold)
                Assert.Equal("Inbox", Node("Inbox").Text)
                Return True
            End Function)
    End Sub
    ''' <summary>Types name into the folder-name dialog and presses OK; answers Yes to a question.</summary>
    Private Sub Answer(ByVal name As String)
        OnDialog = Sub(f)
                       If TypeOf f Is frmFolderName Then
                           DirectCast(f, frmFolderName).txtFolderName.Text = name
                           DirectCast(f, frmFolderName).cmdOK.PerformClick()
                       ElseIf f.GetType.Name.Contains("MessageBox") Then
                           ' Button texts may carry an "&" mnemonic marker, so it is stripped
                           ' before comparing.
                           Dim yes = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                           If yes IsNot Nothing Then yes.PerformClick()
                       End If
                   End Sub
    End Sub

    <Fact>
    Public Sub NewFolder_FromTheFolderMenu_IsAddedToTreeDiskAndFolderList()
        Prepare()
        RunLoggedIn(False, PASS, 60,
            Function()
                ' Set before the click, because New Folder waits on the modal name dialog.
                Answer("Work")
                frmMain1.CMenuItemNewFolder.PerformClick()
                ' The step ends once the tree holds a node tagged "Work@1".
                Return Node("Work") IsNot Nothing
            End Function,
            Function()
                Assert.True(Directory.Exists(Dir & "Default\Test\Work"))
                ' The folder list file gains a line equal to the new name.
                Assert.Contains("Work", File.ReadAllLines(Dir & "Default\Test\Folder.ste"))
                Return True
            End Function)
    End Sub

    ''' <summary>A subject word finds received mail; a body word finds mail sent from File > New Mail, which is HTML only.</summary>
    <Fact>
    Public Sub Find_BySubject_ListsTheMessage_AndOpensIt_ByBodyWord_FindsSentHtmlMail()
        Prepare()
        Dim find As frmFindMsg = Nothing
        RunLoggedIn(False, PASS, 60,
            Function()
                Deliver("f1", "Quarterly report")
                Deliver("f2", "Lunch")
                ' The body's "&amp;" becomes "&" in the document, so the later body search uses
                ' "budget & more".
                Compose("Plans", "The <b>budget</b> &amp; more").mnuSend.PerformClick()
                Return True
            End Function,
            Function() frmSend1 Is Nothing,
            Function()
                frmMain1.mnuFindMsg.PerformClick()
                ' The find window is kept in a global that RunLoggedIn resets, so an earlier run's
                ' window is not picked up.
                find = frmFindMsg1
                Return find IsNot Nothing AndAlso find.Visible
            End Function,
            Function() Search(find, "report", ""),
            Function() find.cmdFind.Enabled AndAlso find.lvMessages.Items.Count > 0,
            Function()
                ' Ids sit in SubItems(5); only f1 has "report" in its subject.
                Assert.Equal({"f1"}, find.lvMessages.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(5).Text).ToArray())
                find.lvMessages.Items(0).Selected = True
                find.CMenuItemOpen.PerformClick()
                Dim v As frmViewMsg = OpenForm(Of frmViewMsg)()
                Return v IsNot Nothing AndAlso v.txtSub.Text = "Quarterly report"
            End Function,
            Function()
                ' Set before Browse, whose modal folder dialog picks where the search looks.
                ChooseFolder("Sent Items")
                find.cmdBrowse.PerformClick()                      ' Look in
                ' The Look in box shows the account and folder, as account\folder.
                Assert.Equal("Test\Sent Items", find.txtLookIn.Text)
                Return Search(find, "", "budget & more")
            End Function,
            Function() find.cmdFind.Enabled AndAlso find.lvMessages.Items.Count > 0,
            Function()
                ' SubItems(2) is the subject and SubItems(12) the folder, joined with "|" so one
                ' comparison checks both.
                Assert.Equal({"Plans|Sent Items"}, find.lvMessages.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text & "|" & i.SubItems(12).Text).ToArray())
                Return True
            End Function)
    End Sub

    ''' <summary>Find with these subject and message words; a later step waits for the results.</summary>
    Private Function Search(ByVal find As frmFindMsg, ByVal subject As String, ByVal message As String) As Boolean
        ' Both fields are always written, so an empty argument clears what the previous search
        ' used.
        find.txtSubject.Text = subject
        find.txtMessage.Text = message
        find.cmdFind.PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' A right click on the folder's node shows the folder menu, which holds this thread in its own
    ''' loop; once it is up it is closed through that loop, as a user moves on to an item. Then item
    ''' is clicked when the menu left it enabled. Answers its Enabled.
    ''' </summary>
    Private Function FolderMenu(ByVal folder As String, ByVal item As MenuItem) As Boolean
        ' shown is written by the watcher thread and read only after Join.
        Dim n As TreeNode = Node(folder), shown As Boolean
        ' The menu's private Wnd field, read by reflection, is taken as its window once it holds a
        ' visible Control.
        Dim wndField = GetType(Menu).GetField("Wnd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The right click below blocks this thread in the menu's loop, so a second thread polls 50
        ' times at 100 ms, about five seconds. It hides the menu through BeginInvoke so that Hide
        ' runs on the UI thread and ends that loop. IsBackground keeps it from holding the process
        ' open.
        Dim away As New Thread(Sub()
                                   For i As Integer = 1 To 50
                                       Thread.Sleep(100)
                                       Dim wnd = TryCast(wndField.GetValue(frmMain1.ContextMenuFolder), Control)
                                       If wnd IsNot Nothing AndAlso wnd.Visible Then
                                           shown = True
                                           frmMain1.BeginInvoke(New MethodInvoker(AddressOf wnd.Hide))
                                           Exit For
                                       End If
                                   Next
                               End Sub) With {.IsBackground = True}
        away.Start()
        ' The right button down is sent 2 pixels inside the node's bounds, so it lands on that
        ' node. The call returns only after the watcher has hidden the menu.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmMain1.TreeView1,
            {New MouseEventArgs(MouseButtons.Right, 1, n.Bounds.X + 2, n.Bounds.Y + 2, 0)})
        away.Join()
        Assert.True(shown, "the folder menu shows")
        ' Enabled is whatever the menu's setup left for this node; a disabled item is not clicked
        ' and the function answers False.
        If item.Enabled Then item.PerformClick()
        Return item.Enabled
    End Function

    <Fact>
    Public Sub Trash_DeleteFromTrash_ThenEmptyTrashFromTheFolderMenu()
        Prepare()
        RunLoggedIn(False, PASS, 60,
            Function()
                ' An empty name; what is needed here is Answer's Yes to the confirmations that
                ' deleting and emptying ask.
                Answer("")
                Deliver("t1", "One") : Deliver("t2", "Two") : Deliver("t3", "Three")
                If frmMain1.lvMessages.Items.Count < 3 Then Return False
                For Each i As ListViewItem In frmMain1.lvMessages.Items
                    i.Selected = True
                Next
                frmMain1.CMenuItemDeleteMail.PerformClick()
                ' Selecting the Trash node reloads the list, and the next step waits until it
                ' shows all three messages.
                frmMain1.TreeView1.SelectedNode = Node("Trash")
                Return True
            End Function,
            Function() frmMain1.lvMessages.Items.Count = 3,
            Function()
                SelectRow(frmMain1.lvMessages.Items.Cast(Of ListViewItem).First(Function(x) x.SubItems(5).Text = "t1").Index)
                ' Deleting inside Trash removes the message for good: both its index line and its
                ' .eml file go.
                frmMain1.CMenuItemDeleteMail.PerformClick()
                ' Sorted, because the order of the Trash index is not assumed.
                Assert.Equal({"t2", "t3"}, Ids("Trash").OrderBy(Function(x) x).ToArray())
                Assert.False(File.Exists(Dir & "Default\Test\Trash\t1.eml"))
                ' On the Inbox node, Empty Trash is left disabled, so FolderMenu does not click it
                ' and answers False.
                Assert.False(FolderMenu("Inbox", frmMain1.CMenuItemEmptyTrash))
                Assert.True(FolderMenu("Trash", frmMain1.CMenuItemEmptyTrash))
                Return True
            End Function,
            Function()
                Assert.Empty(Ids("Trash"))
                Assert.Empty(Directory.GetFiles(Dir & "Default\Test\Trash", "*.eml"))
                Assert.Equal(0, frmMain1.lvMessages.Items.Count)
                Return True
            End Function)
    End Sub

    <Fact>
    Public Sub Folder_RenameAndDelete_FromTheFolderMenu_OnlyForCustomFolders()
        Prepare()
        RunLoggedIn(False, PASS, 60,
            Function()
                Assert.True(frmMain1.CreateNewFolder("Work"))
                Deliver("w1", "Plan")
                SelectRow(0)
                ' The target has the same "<folder>@<account>" form as the tree's node tags.
                frmMain1.MoveMail("Work@1")
                ' The built-in Inbox can be neither renamed nor deleted: both items stay disabled.
                Assert.False(FolderMenu("Inbox", frmMain1.CMenuItemRenameFolder))
                Assert.False(FolderMenu("Inbox", frmMain1.CMenuItemDelFolder))
                ' Set before Rename, whose modal name dialog receives "Projects".
                Answer("Projects")
                Assert.True(FolderMenu("Work", frmMain1.CMenuItemRenameFolder))
                Return True
            End Function,
            Function()
                Assert.Null(Node("Work"))
                Assert.NotNull(Node("Projects"))
                ' The renamed folder keeps the message that was moved in.
                Assert.Equal({"w1"}, Ids("Projects"))
                Assert.Contains("Projects", File.ReadAllLines(Dir & "Default\Test\Folder.ste"))
                ' The confirmation this asks is answered Yes by the handler from Answer, which is
                ' still set.
                Assert.True(FolderMenu("Projects", frmMain1.CMenuItemDelFolder))
                Return True
            End Function,
            Function()
                Assert.Null(Node("Projects"))
                Assert.False(Directory.Exists(Dir & "Default\Test\Projects"))
                Assert.DoesNotContain("Projects", File.ReadAllLines(Dir & "Default\Test\Folder.ste"))
                Return True
            End Function)
    End Sub

    ''' <summary>A rule made in Message Filter (subject contains "project", move to Work) is saved, reloaded and picks the folder.</summary>
    <Fact>
    Public Sub MessageFilter_RuleMadeInTheDialog_PicksTheFolder()
        Prepare()
        ' Each visible dialog is seen again every timer tick, so stage lets each branch act once,
        ' in order. It ends at 4 only if every dialog was reached.
        Dim stage As Integer
        ' Fires the first link's LinkClicked by reflection. It is posted with BeginInvoke so the
        ' timer tick returns before the dialog it opens starts its modal loop.
        Dim link = Sub(l As LinkLabel) l.BeginInvoke(New Action(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l, {New LinkLabelLinkClickedEventArgs(l.Links(0))})))
        RunLoggedIn(False, PASS, 60,
            Function()
                Assert.True(frmMain1.CreateNewFolder("Work"))
                OnDialog = Sub(f)
                               Dim main = TryCast(f, frmMsgFilterMain), flt = TryCast(f, frmMsgFilter)
                               ' Waits until the panel is filled, then opens the rule editor
                               ' through the link named after the account.
                               If main IsNot Nothing AndAlso stage = 0 AndAlso main.Panel1.Controls.Count > 0 Then
                                   stage = 1 : link(main.Panel1.Controls.OfType(Of LinkLabel).Single(Function(l) l.Text = "Test"))
                               ElseIf flt IsNot Nothing AndAlso stage = 1 AndAlso flt.Panel1.Controls.Count = 9 Then
                                   stage = 2
                                   ' Sets the condition field to Subject and the text to match to
                                   ' "project", then opens the folder choice.
                                   flt.Panel1.Controls("cbFromAdr1").Text = "Subject"
                                   flt.Panel1.Controls("txtFromAd1").Text = "project"
                                   link(DirectCast(flt.Panel1.Controls("lnkLblMov1"), LinkLabel))
                               ElseIf flt IsNot Nothing AndAlso stage = 2 AndAlso flt.TreeView1.Nodes.Count > 0 Then
                                   stage = 3
                                   ' Work sits directly under the account's root node.
                                   flt.TreeView1.SelectedNode = flt.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Work")
                                   ' Confirms the folder choice first, then the rule.
                                   flt.cmdOK2.PerformClick()
                                   flt.cmdOK.PerformClick()
                               ElseIf main IsNot Nothing AndAlso stage = 3 Then
                                   ' Once the rule dialog is gone, the filter list window is
                                   ' closed, which lets the menu click return.
                                   stage = 4 : main.cmdClose.PerformClick()
                               End If
                           End Sub
                frmMain1.MenuItemMsgFilter.PerformClick()
                Return True
            End Function)
        Assert.Equal(4, stage)
        Assert.Equal({"1<~|!>1<~|!>0<~|!>Work<~|!>project"}, File.ReadAllLines(Dir & "Default\Test\MsgFilterDetail.ste"))
        ' "project" matches the capitalised "Project", so the subject test ignores case here; a
        ' subject without the word falls back to Inbox.
        Assert.Equal("Work", MsgFilterRun(1, "Bob", "bob@example.com", "The Project plan"))
        Assert.Equal("Inbox", MsgFilterRun(1, "Bob", "bob@example.com", "Lunch"))
    End Sub

    ''' <summary>Options > Encryption with "apply to all": frmZip zips every stored message, and "no compression" unzips them.</summary>
    <Fact>
    Public Sub Compression_AppliedToAllMessages_FromTheOptions()
        Prepare()
        ' choice picks the radio button to set; stage, as in the filter test, keeps each dialog's
        ' branch to one action.
        Dim choice, stage As Integer
        OnDialog = Sub(f)
                       Dim man = TryCast(f, frmManageAccount), o = TryCast(f, frmOptions)
                       If man IsNot Nothing AndAlso stage = 0 Then
                           ' Posted with BeginInvoke so the timer tick can return before the
                           ' options dialog runs modally.
                           stage = 1 : man.BeginInvoke(New Action(AddressOf man.cmdOption.PerformClick))
                       ElseIf o IsNot Nothing AndAlso stage = 1 Then
                           stage = 2
                           o.TabControl1.SelectedIndex = 1
                           ' choice 1 sets RadioButton1 and every other value sets RadioButton3.
                           If choice = 1 Then o.RadioButton1.Checked = True Else o.RadioButton3.Checked = True
                           o.BeginInvoke(New Action(Sub()
                                                        o.CheckBoxApplyAll.Checked = True      ' asks Yes / No first
                                                        o.cmdOK.PerformClick()
                                                    End Sub))
                       ElseIf f.GetType.Name.Contains("MessageBox") Then
                           f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
                       ElseIf man IsNot Nothing AndAlso stage = 2 AndAlso Not Application.OpenForms.OfType(Of frmOptions)().Any(Function(x) x.Visible) Then
                           stage = 3 : man.Close()
                       End If
                   End Sub
        ' Only this test's c-prefixed files, sorted, so the comparison does not depend on
        ' directory order.
        Dim files = Function() Directory.GetFiles(Dir & "Default\Test\Inbox").Select(Function(x) Path.GetFileName(x)).Where(Function(x) x.StartsWith("c")).OrderBy(Function(x) x).ToArray()
        Dim zipped() As String = Nothing, unzipped() As String = Nothing
        Control.CheckForIllegalCrossThreadCalls = True                 ' a worker thread that touches frmZip's controls throws
        Try
            RunLoggedIn(False, PASS, 60,
                Function()
                    Deliver("c1", "First") : Deliver("c2", "Second")
                    choice = 1 : stage = 0
                    ' Blocks until the dialog chain above closes the account manager, so the files
                    ' are read after the apply-to-all has run.
                    frmMain1.mnuAccountSetting.PerformClick()
                    zipped = files()
                    ' stage goes back to 0 so the handler walks the same dialogs again with the
                    ' other choice.
                    choice = 3 : stage = 0
                    frmMain1.mnuAccountSetting.PerformClick()
                    unzipped = files()
                    Return True
                End Function)
        Finally
            ' Restored even when the run fails, so later tests run with the check off again.
            Control.CheckForIllegalCrossThreadCalls = False
        End Try
        Assert.Equal({"c1.zip", "c2.zip"}, zipped)
        Assert.Equal({"c1.eml", "c2.eml"}, unzipped)
        ' After unzipping, the file holds the original text again.
        Assert.Contains("Body of Second", File.ReadAllText(Dir & "Default\Test\Inbox\c2.eml"))
        Assert.Equal("3,1", File.ReadAllText(Dir & "Default\CompressMethod.ste").Trim())
    End Sub

    ''' <summary>
    ''' A received message's attachments are listed under the preview; Save As writes one where the save dialog
    ''' says; Open writes it under TempAttachment\View&lt;id&gt; (a name with folders stays in that folder).
    ''' </summary>
    <Fact>
    Public Sub Read_AttachmentIsListed_SaveAsWritesIt_OpenWritesItToTheTempFolder()
        Prepare()
        ' Deleted first, so the final check reads only what this run saved.
        Dim target As String = Dir & "saved-note.txt", listed() As String = Nothing
        If File.Exists(target) Then File.Delete(target)
        OnDialog = Sub(f)
                       ' The handler answers only the save dialog, found by its type name.
                       If f.GetType.Name <> "DialogForm" Then Exit Sub
                       ' Flattens the dialog's controls one level deep, since the name box may sit
                       ' inside a container.
                       Dim all = f.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control)))
                       ' The first plain ComboBox with an editable drop-down is used as the file
                       ' name box; subclasses are skipped by the exact type check.
                       all.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = target
                       DirectCast(f.AcceptButton, Button).PerformClick()
                   End Sub
        RunLoggedIn(False, PASS, 60,
            Function()
                Deliver("a1", "With file")
                ' Overwrites the delivered file with a two-part message: a text part and a
                ' "note.txt" attachment, separated by boundary b1.
                File.WriteAllText(Dir & "Default\Test\Inbox\a1.eml", String.Join(vbCrLf, {"From: sender@localhost", "To: testuser@localhost", "Subject: With file",
                    "MIME-Version: 1.0", "Content-Type: multipart/mixed; boundary=""b1""", "", "--b1", "Content-Type: text/plain", "", "See the note.", "--b1",
                    "Content-Type: text/plain; name=""note.txt""", "Content-Disposition: attachment; filename=""note.txt""", "", "attached text", "--b1--", ""}))
                Return frmMain1.lvMessages.Items.Count = 1 AndAlso SelectRow(0)
            End Function,
            Function() frmMain1.ListViewAttach.Items.Count > 0,
            Function()
                listed = frmMain1.ListViewAttach.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                frmMain1.ListViewAttach.Items(0).Selected = True
                ' Save As is answered by the handler above, which types the target path and
                ' accepts.
                frmMain1.CMenuItemAttachSaveAs.PerformClick()
                frmMain1.CMenuItemAttachOpen.PerformClick()
                ' Open writes under TempAttachment\View plus the message id, here Viewa1.
                Assert.Equal("attached text", File.ReadAllText(Dir & "TempAttachment\Viewa1\note.txt").Trim())
                Return True
            End Function)
        Assert.Empty(Messages)
        Assert.Equal({"note.txt"}, listed)
        ' Open's path rule: folder parts of a name are dropped (a received name has none left); ".." is refused.
        Dim pathFor = Function(name As String) GetType(frmViewMsg).GetMethod("GetAttachmentFilePath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {Dir & "TempAttachment\Viewa1", name})
        ' "..\x.txt" loses its folder part and lands as x.txt inside the given folder.
        Assert.Equal(Path.GetFullPath(Dir & "TempAttachment\Viewa1\x.txt"), CStr(pathFor("..\x.txt")))
        ' Reflection wraps the thrown ArgumentException in a TargetInvocationException.
        Assert.IsType(Of ArgumentException)(Assert.Throws(Of Reflection.TargetInvocationException)(Sub() pathFor("..")).InnerException)
        Assert.Equal("attached text", File.ReadAllText(target).Trim())
    End Sub

    ''' <summary>A message dragged with the mouse (xdotool) from the list onto a folder of the tree moves there.</summary>
    <Fact>
    Public Sub Move_DragMessageOntoAFolder()
        Prepare()
        RunLoggedIn(False, PASS, 60,
            Function()
                Assert.True(frmMain1.CreateNewFolder("Work"))
                Deliver("g1", "Drag me")
                Return frmMain1.lvMessages.Items.Count = 1
            End Function,
            Function()
                ' Row and node bounds are client coordinates of their own controls.
                Dim r As Drawing.Rectangle = frmMain1.lvMessages.Items(0).Bounds, n As Drawing.Rectangle = Node("Work").Bounds
                ' A point 40 pixels into the row at half its height, turned into screen
                ' coordinates for the mouse tool.
                Dim a As Drawing.Point = frmMain1.lvMessages.PointToScreen(New Drawing.Point(r.X + 40, r.Y + r.Height \ 2))
                Dim b As Drawing.Point = frmMain1.TreeView1.PointToScreen(New Drawing.Point(n.X + 10, n.Y + n.Height \ 2))
                ' Press, move 15 and 3 pixels to start the drag, go to the node, then 2 more
                ' pixels so the tree sees a move over it, and release, with half-second pauses.
                ' The tool is started and not waited for; the next step waits until Work's index
                ' lists one message.
                Process.Start("xdotool", String.Format("mousemove {0} {1} mousedown 1 sleep 0.5 mousemove {2} {3} sleep 0.5 mousemove {4} {5} sleep 0.5 mousemove {6} {5} sleep 0.5 mouseup 1",
                                                       a.X, a.Y, a.X + 15, a.Y + 3, b.X, b.Y, b.X + 2))
                Return True
            End Function,
            Function() Ids("Work").Length = 1)
        Assert.Equal({"g1"}, Ids("Work"))
        Assert.Empty(Ids("Inbox"))
    End Sub
End Class
