' Builds the account and folder tree for the main mail form, and fills the message list for a
' chosen folder. LoadInitial runs the startup path: it loads accounts, sets the five standard
' FolderName entries, calls CreateTVAccnt for each account (or CreateNewAccnt plus default
' settings when there are none), then selects the first folder. Each account maps to a directory
' under Application.StartupPath\UserFolder with one subdirectory per folder, and tree node keys
' take the form folder@accountposition. ShowMail reads a folder's index file and the shared
' MsgStatus unread list, then hands each surviving entry to LVAddAll, which parses the date and
' size and builds a sortable list row.
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Xml
Imports EASendMail


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Create new item under TreeView1 for the specified Account Name
    Public Sub CreateNewAccnt(ByVal AccntName_In As String, ByVal AccntPos_In As Integer)
        ' Makes sure the account directory and the five standard folder directories exist, then
        ' builds a root node with one child per standard folder and adds it to the tree.
        ' FolderName must already hold the five names, as LoadInitial sets them before any account
        ' is built. Directories that already exist are left as they are.
        Dim tmpNode As New TreeNode
        Dim i As Integer
        If FolderExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In) = False Then MkDir(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In)

        tmpNode.Text = AccntName_In
        tmpNode.ImageIndex = 0 : tmpNode.SelectedImageIndex = 0
        tmpNode.Tag = AccntName_In

        ' Each child receives i + 1 for both image arguments, so the standard folders use images 1
        ' to 5 while the account node itself uses image 0.
        For i = 0 To 4
            If FolderExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In & "\" & FolderName(i)) = False Then
                MkDir(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In & "\" & FolderName(i))
            End If
            tmpNode.Nodes.Add(CreateTVNode(FolderName(i) & "@" & AccntPos_In, FolderName(i), i + 1, i + 1))
        Next

        tmpNode.ExpandAll()
        TreeView1.Nodes.Add(tmpNode)
    End Sub

    'Replace exist account name. This is because user change the account name
    Public Sub ReplaceAccnt(ByVal AccntName_In As String, ByVal AccntPos_In As Integer)
        ' Rebuilds the tree with a single account after a rename. The whole tree is cleared, and
        ' the directory named Account (the default one LoadInitial creates when no account exists)
        ' is renamed on disk to the new name. A fresh node with the five standard folders is then
        ' added. No directories are created here because the rename carries the existing folder
        ' directories along, and custom folders are not re-added to the tree.
        Dim tmpNode As New TreeNode
        Dim i As Integer

        TreeView1.Nodes.Clear()
        'Set the Account and Folder again
        Rename(Application.StartupPath & "\" & UserFolder & "\Account", Application.StartupPath & "\" & UserFolder & "\" & AccntName_In)
        tmpNode.Text = AccntName_In
        tmpNode.ImageIndex = 0 : tmpNode.SelectedImageIndex = 0
        tmpNode.Tag = AccntName_In

        For i = 0 To 4
            tmpNode.Nodes.Add(CreateTVNode(FolderName(i) & "@" & AccntPos_In, FolderName(i), i + 1, i + 1))
        Next

        tmpNode.ExpandAll()
        TreeView1.Nodes.Add(tmpNode)
    End Sub

    ''' <summary>
    ''' Works like CreateNewAccnt, but after the five standard folders it also reads the account's
    ''' Folder list file, one folder name per line. It adds a directory and a tree node for each
    ''' custom folder, and custom folder nodes use image 6.
    ''' </summary>
    Public Sub CreateTVAccnt(ByVal AccntName_In As String, ByVal AccntPos_In As Integer)
        Dim tmpNode As New TreeNode
        Dim i As Integer

        If FolderExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In) = False Then MkDir(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In)

        tmpNode.Text = AccntName_In
        tmpNode.ImageIndex = 0 : tmpNode.SelectedImageIndex = 0
        tmpNode.Tag = AccntName_In

        'Add our own folders: Inbox, Outbox, Sent items, Trash and Drafts
        For i = 0 To 4
            If FolderExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In & "\" & FolderName(i)) = False Then
                MkDir(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In & "\" & FolderName(i))
            End If
            ' DoEvents lets the form repaint and handle input while the directory for each folder
            ' is checked or created.
            Application.DoEvents()
            tmpNode.Nodes.Add(CreateTVNode(FolderName(i) & "@" & AccntPos_In, FolderName(i), i + 1, i + 1))
        Next

        'Check if the account folder has create child folder, if yes, create it into treeview
        'If there is error for we didn't use anymore via treeview, but the FOLDERNAME + ! + ACCOUNTPOS (AccntPos_In) is useless (Temporarily use)
        Dim sFolderName As String
        Dim sFolderNameUpper As String
        Try
            ' If the list file does not exist, the StreamReader constructor throws and the Catch
            ' swallows it, so the account is still added below with only its standard folders.
            Dim tr As StreamReader = New StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In & "\Folder" & g_DataFileExtension)
            Do While tr.Peek <> -1
                Application.DoEvents()
                sFolderName = Trim(tr.ReadLine)
                ' Despite its name, this holds the lowercased name, so the checks below match the
                ' standard folders in any letter case; a line reading "INBOX" is skipped and never
                ' becomes a second Inbox node.
                sFolderNameUpper = Trim(LCase(sFolderName))

                'If folder is found have problem, will skip create into treeview
                If sFolderNameUpper = "inbox" Then GoTo NextLine
                If sFolderNameUpper = "outbox" Then GoTo NextLine
                If sFolderNameUpper = "sent items" Then GoTo NextLine
                If sFolderNameUpper = "trash" Then GoTo NextLine
                If sFolderNameUpper = "drafts" Then GoTo NextLine

                ' A listed folder whose directory is missing is recreated, so every custom node in
                ' the tree has a directory on disk.
                If FolderExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In & "\" & sFolderName) = False Then
                    MkDir(Application.StartupPath & "\" & UserFolder & "\" & AccntName_In & "\" & sFolderName)
                End If

                tmpNode.Nodes.Add(CreateTVNode(sFolderName & "@" & AccntPos_In, sFolderName, 6, 6))
                ' In trial mode each custom folder loaded from the list is counted in
                ' NumFolderCreate.
                If boolTrial = True Then NumFolderCreate += 1

NextLine:
            Loop
            tr.Close()
        Catch ex As Exception
            'No handler needed, just continue if error (SHOULDN'T ERROR!!!)
            Exit Try
        End Try

        ' The node is added to the tree whether or not the folder list could be read.
        tmpNode.ExpandAll()
        TreeView1.Nodes.Add(tmpNode)
    End Sub

    ''' <summary>
    ''' Startup sequence for the tree and the message list. FolderName is filled after LoadAccount
    ''' but before any account node is built, since CreateTVAccnt and CreateNewAccnt read it.
    ''' Account arrays are used from index 1, so an upper bound below 1 means no account was loaded.
    ''' </summary>
    Public Sub LoadInitial()
        Dim i As Integer
        Dim myNode As TreeNode

        Application.DoEvents()
        TreeView1.Nodes.Clear()
        'Add account to TreeView1
        LoadAccount()

        'Set in TreeView1 the folder name
        'Only set the folderpos in DB
        FolderName(0) = "Inbox"
        FolderName(1) = "Outbox"
        FolderName(2) = "Sent Items"
        FolderName(3) = "Trash"
        FolderName(4) = "Drafts"

        ' Each account's array index is passed as its position, so the @position part of the node
        ' keys matches the index into the act_ arrays.
        For i = 1 To act_AccntName.GetUpperBound(0)
            CreateTVAccnt(act_AccntName(i), i)
        Next
        If act_AccntName.GetUpperBound(0) < 1 Then
            ' With no account, a default account named Account is created on disk and in the tree.
            ' Every act_ settings array is then grown to index 1 with blank or zero values, so
            ' later code that reads position 1 finds an entry in each array.
            CreateNewAccnt("Account", 1)
            'Have account, but accountname don't have = corrupt
            ReDim Preserve act_AccntName(1) : act_AccntName(1) = "Account"
            ReDim Preserve act_FromName(1) : act_FromName(1) = ""
            ReDim Preserve act_FromAddress(1) : act_FromAddress(1) = ""
            ReDim Preserve act_UserName(1) : act_UserName(1) = ""
            ReDim Preserve act_Password(1) : act_Password(1) = ""
            ReDim Preserve act_POP3Server(1) : act_POP3Server(1) = ""
            ReDim Preserve act_POP3Port(1) : act_POP3Port(1) = ""
            ReDim Preserve act_LeaveMail(1) : act_LeaveMail(1) = 0
            ReDim Preserve act_SMTPServer(1) : act_SMTPServer(1) = ""
            ReDim Preserve act_SMTPPort(1) : act_SMTPPort(1) = ""
            ReDim Preserve act_LogonPOP3(1) : act_LogonPOP3(1) = 0
            ReDim Preserve act_AddSignature(1) : act_AddSignature(1) = 0
            ReDim Preserve act_NoSigReply(1) : act_NoSigReply(1) = 0
            ReDim Preserve act_Signatures(1) : act_Signatures(1) = ""
            ReDim Preserve act_POPSSL(1) : act_POPSSL(1) = 0
            ReDim Preserve act_SMTPSSL(1) : act_SMTPSSL(1) = 0
            ReDim Preserve act_RTLDoc(1) : act_RTLDoc(1) = 0
            ReDim Preserve act_ProxyEnable(1) : act_ProxyEnable(1) = 0
            ReDim Preserve act_ProxyAddress(1) : act_ProxyAddress(1) = ""
            ReDim Preserve act_ProxyPort(1) : act_ProxyPort(1) = ""
            ReDim Preserve act_ProxyType(1) : act_ProxyType(1) = ""
            ReDim Preserve act_ProxyAuth(1) : act_ProxyAuth(1) = 0
            ReDim Preserve act_ProxyUserName(1) : act_ProxyUserName(1) = ""
            ReDim Preserve act_ProxyPassword(1) : act_ProxyPassword(1) = ""
        End If
        Application.DoEvents()

        'Load XML and attach to treeview
        PublishAccnt()
        'Rebuild unread listview
        ShowAllUnread()
        'Sort Account,Folder, SubFolder
        SortTreeview()

        ' The first account is made active and the first child of the first root node is selected;
        ' either branch above adds at least one root node, so Nodes(0) exists.
        ActiveAccntPos = 1
        myNode = TreeView1.Nodes(0).Nodes(0)
        Application.DoEvents()
        TreeView1.SelectedNode = myNode
        Application.DoEvents()
        'Load RecvAuto
        RunRecvAuto()
    End Sub

    'Add all including CompressFlag to listview
    Private Sub LVAddAll(ByVal From_In As String, ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As String, ByVal EmlID_in As String, ByVal From1_In As String, ByVal To1_In As String, ByVal Read_In As String, ByVal Attach_In As String, ByVal UnRead_In As Boolean, ByVal CompressFlag As Boolean)
        ' Builds one message row and appends it to the end of lvMessages. Under On Error Resume
        ' Next, a line that fails is skipped and the rest of the row is still built, so a bad
        ' field leaves a default value rather than dropping the message.
        On Error Resume Next
        Dim ListItem1 As New ListViewItem
        Dim CuttedDate As String
        Dim UniDate As Integer
        Dim ZoneMinutes As Integer
        Dim d_Date As Date
        Dim Size_Out As Integer

'Message(0) ---> File name
'Message(1) ---> From 1
'Message(2) ---> To 1
'Message(3) ---> Date String
'Message(4) ---> Subject
'Message(5) ---> Size
'Message(6) ---> Attachment
'Message(7) ---> Read
        UniDate = InStr(Date_In, "+")
        ' InStr is 1-based and returns 0 when the text is not found. A '+' or '-' past position 2
        ' is taken as the zone offset, and the text before it is read as GMT; the offset is then
        ' taken off. Example: "Tue, 5 Mar 2002 10:00:00 +0800" becomes "Tue, 5 Mar 2002 10:00:00
        ' GMT".
        If UniDate < 2 Then UniDate = InStr(Date_In, "-")
        If UniDate > 2 Then
            CuttedDate = Microsoft.VisualBasic.Left(Date_In, UniDate - 1) & " GMT"
            ' Reads two digits of hours and two of minutes after the sign: "+0530" gives 5 * 60 +
            ' 30 = 330, and a "-" sign makes it -330.
            ZoneMinutes = Val(Mid(Date_In, UniDate + 1, 2)) * 60 + Val(Mid(Date_In, UniDate + 3, 2))
            If Mid(Date_In, UniDate, 1) = "-" Then ZoneMinutes = -ZoneMinutes
        Else
            CuttedDate = Date_In
        End If
        ' The string is converted to Date by the usual Visual Basic rules; if that conversion
        ' fails, the line is skipped and d_Date keeps its default value.
        d_Date = CuttedDate
        d_Date = d_Date.AddMinutes(-ZoneMinutes)
        Dim sngSize As Integer
        If IsDigit(Size_In) = True Then
            sngSize = CInt(Size_In)
        Else
            sngSize = 1024
        End If
        ' Assigning the Double result of / to an Integer rounds to the nearest whole number, with
        ' ties going to the even one. So 1536 bytes gives 1.5 and shows 2 KB, 2560 gives 2.5 and
        ' shows 2 KB, and 300 gives 0, which the next line raises to 1. A size that IsDigit
        ' rejects is treated as 1024 bytes and shows 1 KB.
        Size_Out = sngSize / 1024
        If Size_Out < 1 Then Size_Out = 1
        'List item1 add - unread status
        'SubItems(1) - address      ->From_In
        'SubItems(2) - subject      ->Subject_In
        'SubItems(3) - date
        'SubItems(4) - size         ->Size_Out
        'SubItems(5) - Eml          ->EmlID_in
        'SubItems(6) - from 1       ->From1_In
        'SubItems(7) - to 1         ->To1_In
        'SubItems(8) - Read
        'SubItems(9) - Attachment   ->Attach_In
        'SubItems(10)- Compare Date->String format
        'SubItems(11)- Sort size    ->String
        ListItem1.SubItems.Add(From_In)
        ListItem1.SubItems.Add(Subject_In)
        ListItem1.SubItems.Add(d_Date.ToUniversalTime.ToString)
        ListItem1.SubItems.Add(Size_Out)
        ListItem1.SubItems.Add(EmlID_in)
        ListItem1.SubItems.Add(From1_In)
        ListItem1.SubItems.Add(To1_In)
        ' Unread rows get image 1 and a bold DEFAULT_FONT at size 8; read rows get image 2.
        If UnRead_In = True Then
            ListItem1.ImageIndex = 1
            Dim myfont As Font
            myfont = New Font(DEFAULT_FONT, 8, FontStyle.Bold)
            ListItem1.Font = myfont
            myfont = Nothing
        Else
            ListItem1.ImageIndex = 2
        End If
        ListItem1.SubItems.Add(Read_In)
        'Attachment?
        If Trim(Attach_In) <> "0" Then
            ListItem1.StateImageIndex = 0
            ListItem1.SubItems.Add("1")
        Else
            ListItem1.SubItems.Add("0")
        End If
        'Compare Date
        Dim tmpCompDate As String
        ' Year-first, fixed-width digits make plain string comparison follow time order, e.g.
        ' "2002-03-05 02:00:00" sorts before "2002-11-01 09:00:00", which a culture-formatted date
        ' string would not guarantee.
        tmpCompDate = Format(d_Date.ToUniversalTime, "yyyy-MM-dd") & " " & Format(d_Date.ToUniversalTime, "HH:mm:ss")
        ListItem1.SubItems.Add(tmpCompDate)
        'Compare Size
        Dim tmpCompSize As String
        tmpCompSize = Trim(Size_In)
        ' Prefixing the digit count makes text comparison order sizes numerically when their
        ' lengths differ: "999" becomes "3999" and "1000" becomes "41000", so 999 sorts first,
        ' whereas without the prefix "1000" would sort before "999".
        tmpCompSize = CStr(Len(tmpCompSize)) & tmpCompSize
        ListItem1.SubItems.Add(tmpCompSize)
        ' Rows with this flag are drawn in blue; ShowMail passes true for messages stored as a
        ' .zip file.
        If CompressFlag = True Then ListItem1.ForeColor = Color.Blue
        lvMessages.Items.Add(ListItem1)
    End Sub

    'Add only not compress to listview. Item will be inserted to Listview1
    Public Sub LVAdd(ByVal From_In As String, ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As String, ByVal EmlID_in As String, ByVal From1_In As String, ByVal To1_In As String, ByVal Read_In As String, ByVal Attach_In As String, ByVal UnRead_In As Boolean, ByVal CompressFlag As Boolean)
        On Error Resume Next
        Dim ListItem1 As New ListViewItem
        Dim CuttedDate As String
        Dim UniDate As Integer
        Dim ZoneMinutes As Integer
        Dim d_Date As Date
        Dim Size_Out As Integer

        'Message(0) ---> File name
        'Message(1) ---> From 1
        'Message(2) ---> To 1
        'Message(3) ---> Date String
        'Message(4) ---> Subject
        'Message(5) ---> Size
        'Message(6) ---> Attachment
        'Message(7) ---> Read
        UniDate = InStr(Date_In, "+")
        If UniDate < 2 Then UniDate = InStr(Date_In, "-")
        If UniDate > 2 Then
            CuttedDate = Microsoft.VisualBasic.Left(Date_In, UniDate - 1) & " GMT"
            ZoneMinutes = Val(Mid(Date_In, UniDate + 1, 2)) * 60 + Val(Mid(Date_In, UniDate + 3, 2))
            If Mid(Date_In, UniDate, 1) = "-" Then ZoneMinutes = -ZoneMinutes
        Else
            CuttedDate = Date_In
        End If
        d_Date = CuttedDate
        d_Date = d_Date.AddMinutes(-ZoneMinutes)
        Dim sngSize As Integer
        If IsDigit(Size_In) = True Then
            sngSize = CInt(Size_In)
        Else
            sngSize = 1024
        End If
        Size_Out = sngSize / 1024
        If Size_Out < 1 Then Size_Out = 1
        'List item1 add - unread status
        'SubItems(1) - address      ->From_In
        'SubItems(2) - subject      ->Subject_In
        'SubItems(3) - date
        'SubItems(4) - size         ->Size_Out
        'SubItems(5) - Eml          ->EmlID_in
        'SubItems(6) - from 1       ->From1_In
        'SubItems(7) - to 1         ->To1_In
        'SubItems(8) - Read
        'SubItems(9) - Attachment   ->Attach_In
        'SubItems(10)- Compare Date->String format
        'SubItems(11)- Sort size    ->String
        ListItem1.SubItems.Add(From_In)
        ListItem1.SubItems.Add(Subject_In)
        ListItem1.SubItems.Add(d_Date.ToUniversalTime.ToString)
        ListItem1.SubItems.Add(Size_Out)
        ListItem1.SubItems.Add(EmlID_in)
        ListItem1.SubItems.Add(From1_In)
        ListItem1.SubItems.Add(To1_In)
        If UnRead_In = True Then
            ListItem1.ImageIndex = 1
            Dim myfont As Font
            myfont = New Font(DEFAULT_FONT, 8, FontStyle.Bold)
            ListItem1.Font = myfont
            myfont = Nothing
        Else
            ListItem1.ImageIndex = 2
        End If
        ListItem1.SubItems.Add(Read_In)
        'Attachment?
        If Trim(Attach_In) <> "0" Then
            ListItem1.StateImageIndex = 0
            ListItem1.SubItems.Add("1")
        Else
            ListItem1.SubItems.Add("0")
        End If
        'Compare Date
        Dim tmpCompDate As String
        tmpCompDate = Format(d_Date.ToUniversalTime, "yyyy-MM-dd") & " " & Format(d_Date.ToUniversalTime, "HH:mm:ss")
        ListItem1.SubItems.Add(tmpCompDate)
        'Compare Size
        Dim tmpCompSize As String
        tmpCompSize = Trim(Size_In)
        tmpCompSize = CStr(Len(tmpCompSize)) & tmpCompSize
        ListItem1.SubItems.Add(tmpCompSize)
        If CompressFlag = True Then ListItem1.ForeColor = Color.Blue
        lvMessages.Items.Insert(0, ListItem1)
    End Sub

    ''' <summary>
    ''' Fills lvMessages for the named folder of the active account. It first loads the unread
    ''' message IDs from MsgStatus, then reads the folder's index file, where each line describes
    ''' one message with fields split by "&lt;~|!&gt;". A row is added only for entries whose .eml
    ''' or .zip file is present. LockControl and UnlockControl bracket the work, and the early exit
    ''' below also calls UnlockControl.
    ''' </summary>
    Public Sub ShowMail(ByVal Folder As String)
        Dim sOutList() As String
        Dim sMessage() As String
        Dim sFolder As String
        Dim RetResult As Boolean
        Dim i, b, n, r, c, StatusCountfile As Integer
        Dim lvSender As String
        ' sStatusArr and sOutList are filled from index 1 and index 0 stays empty, so each count
        ' equals the highest index used.
        Dim sStatusArr(0) As String
        Dim tmpStatus As String
        Dim tr As StreamReader
        Dim tmpUnRead As Boolean
        Dim tmpCompress As Boolean
        Dim tmpAttach As Boolean
        Dim lngStatus As Long

        LockControl()

        'If StatusMsg.dat exists?
        WaitFileToExists(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
        CallNSeeGotQueueMsgStatus(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
        If FileExists(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension) = True Then
            Try
                Application.DoEvents()
                ' SetFileIsReading marks the status file as being read while it is read and clears
                ' the mark afterwards. A read error is swallowed, so the folder is still shown,
                ' and messages whose IDs were not read count as read.
                SetFileIsReading(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, True)
                tr = New StreamReader(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
                Do While tr.Peek <> -1
                    tmpStatus = Trim(tr.ReadLine)
                    If Trim(tmpStatus) <> "" Then
                        StatusCountfile += 1
                        ReDim Preserve sStatusArr(StatusCountfile)
                        sStatusArr(StatusCountfile) = Trim(tmpStatus)
                    End If
                Loop
                tr.Close()
                tr = Nothing
                SetFileIsReading(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, False)
            Catch ex As Exception
            End Try
        End If

        ' The sorter is detached before the list is cleared and refilled, so rows are not
        ' re-sorted as each one is added; a new sorter is attached after the list is filled, which
        ' sorts the new rows once.
        lvwColumnSorter = Nothing
        lvMessages.ListViewItemSorter = Nothing
        ActiveFolder = Folder
        lvMessages.Items.Clear()
        'Show current messages
        If LCase(Folder) = "outbox" Or LCase(Folder) = "sent items" Or LCase(Folder) = "drafts" Then
            lvMessages.Columns(1).Text = "To"
        Else
            lvMessages.Columns(1).Text = "From"
        End If
        sFolder = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ActiveAccntPos) & "\" & Folder & "\"

        Application.DoEvents()
        'If mail flish or blank then put a control to see got queue file or no so that can delay to read...
        WaitFileToExists(sFolder & Folder & g_DataFileExtension)

        If FileExists(sFolder & Folder & g_DataFileExtension) = False Then
            'Timeout & file still not exists
        End If

        CallNSeeGotQueueFile(sFolder & Folder & g_DataFileExtension)

        ' Checked again after the waiting calls; if the index file is still absent, the list stays
        ' empty and the preview is cleared below.
        If FileExists(sFolder & Folder & g_DataFileExtension) = True Then
            Try
                'Read the message list file and put them in Listview1
                Dim tmpStr As String
                Dim tmpCount As Integer

                tmpCount = 0
                ReDim Preserve sOutList(tmpCount)

                'Note: (07/10/2003)There have a bug because of getmail have old code "List<folder>.dat" has a problem that will get Outbox file(don't have this point and this is a another way to read file)
                If CheckFileInUse(sFolder & Folder & g_DataFileExtension, "ShowMail") = True Then
                    UnlockControl()
                    Exit Sub
                End If

                SetFileIsReading(sFolder & Folder & g_DataFileExtension, True)
                Try
                    tr = New StreamReader(sFolder & Folder & g_DataFileExtension)
                    Do While tr.Peek <> -1
                        Application.DoEvents()
                        tmpStr = Trim(tr.ReadLine)
                        If Trim(tmpStr) <> "" Then
                            tmpCount += 1
                            ReDim Preserve sOutList(tmpCount)
                            sOutList(tmpCount) = tmpStr
                        End If
                    Loop
                Finally
                    ' The Finally closes the reader and clears the reading mark even when reading
                    ' a line fails; the outer Catch then reports the error in a message box.
                    If tr IsNot Nothing Then tr.Close()
                    tr = Nothing
                    SetFileIsReading(sFolder & Folder & g_DataFileExtension, False)
                End Try
                If tmpCount > 0 Then
                    Dim Display As Integer
                    Dim compDisplay As Integer
                    Display = 0

                    ProgressBarShowMail.Maximum = tmpCount
                    ProgressBarShowMail.Value = 0
                    ProgressBarShowMail.Visible = True
                    ' The counter starts at 20, so DoEvents first runs on the second entry and
                    ' then once every 21 entries, keeping the form responsive without pumping
                    ' messages for every row.
                    Dim displayLV As Integer = 20
                    ' Walking the index from its last line to its first and appending each row
                    ' puts the entries written last at the top of the list.
                    For compDisplay = tmpCount To 1 Step -1
                        If displayLV > 20 Then
                            displayLV = 0
                            Application.DoEvents()
                        End If
                        displayLV += 1
                        sMessage = Split(sOutList(compDisplay), "<~|!>")
                        'sMessage array size can't smaller than 7
                        '0 msgID
                        '1 From
                        '2 To
                        '3 Date
                        '4 Subject
                        '5 Size
                        '6 Attach
                        '7 Read
                        If sMessage.GetUpperBound(0) > 6 Then
                            tmpUnRead = False
                            tmpCompress = False
                            tmpAttach = False
                            ' An .eml file takes priority, and a .zip is only looked for when it
                            ' is missing. The .zip case also sets tmpAttach, which is passed on as
                            ' the blue-colour flag. Entries with neither file are not listed.
                            If FileExists(sFolder & sMessage(0) & ".eml") = True Then
                                tmpCompress = True
                            ElseIf FileExists(sFolder & sMessage(0) & ".zip") = True Then
                                tmpCompress = True
                                tmpAttach = True
                            End If

                            If tmpCompress = True Then
                                'Checking unread messages
                                For c = 1 To StatusCountfile
                                    If Trim(sMessage(0)) = sStatusArr(c) Then
                                        tmpUnRead = True
                                        ' Setting c past its upper limit ends the search at the
                                        ' first matching ID.
                                        c = StatusCountfile + 1
                                    End If
                                Next

                                If LCase(Folder) = "outbox" Or LCase(Folder) = "sent items" Or LCase(Folder) = "drafts" Then
                                    lvSender = sMessage(2)
                                Else
                                    lvSender = sMessage(1)
                                End If
                                Display += 1
                                ' The bar advances only for entries that are actually listed, so
                                ' it can stop short of Maximum when lines are skipped before it is
                                ' hidden.
                                If Display <= ProgressBarShowMail.Maximum Then ProgressBarShowMail.Value = Display
                                LVAddAll(lvSender, sMessage(4), sMessage(3), sMessage(5), sMessage(0), sMessage(1), sMessage(2), sMessage(7), sMessage(6), tmpUnRead, tmpAttach)
                            End If
                        End If
                    Next
                    ProgressBarShowMail.Visible = False
                    ShowCurrFolderUnread()
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "ShowMail")
            End Try
        End If

        Try
            StatusBar1.Panels(0).Text = ""
            ' With an empty list nothing is selected, so the preview browser, attachment list and
            ' header fields are cleared directly.
            If lvMessages.Items.Count > 0 Then
                lvMessages.Items(0).Selected = True
                Application.DoEvents()
            Else
                HtmlMail.Navigate("about:blank")
                ListViewAttach.Items.Clear()
                txtFrom.Text = ""
                txtTo.Text = ""
                txtSub.Text = ""
                txtCc.Text = ""
                lblAttachment.Text = ""
            End If
        Catch ex As Exception
        End Try

        'Sort the listview
        lvwColumnSorter = New ListViewColumnSorter()
        'Native Sort
        lvMessages.ListViewItemSorter = lvwColumnSorter

        UnlockControl()
    End Sub

End Class
