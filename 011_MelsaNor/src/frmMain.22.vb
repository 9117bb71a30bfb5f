Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>Unread count per folder node, keyed by the node tag "folder@pos" in lower case.</summary>
    Private m_Unread As New Dictionary(Of String, Integer)

    Private Function MsgStatusPath() As String
        Return Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension
    End Function

    Private Function FindFolderNode(ByVal Folder_In As String, ByVal AccntPos_In As Integer) As TreeNode
        Dim tag As String = LCase(Folder_In & "@" & AccntPos_In)
        For Each accnt As TreeNode In TreeView1.Nodes
            For Each tn As TreeNode In accnt.Nodes
                If LCase(CStr(tn.Tag)) = tag Then Return tn
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>Shows the folder's unread count after its name, e.g. "Inbox (3)".</summary>
    Public Sub ShowIndividuUnread(ByVal Folder_In As String, ByVal AccntPos_In As Integer)
        Dim tn As TreeNode = FindFolderNode(Folder_In, AccntPos_In)
        If tn Is Nothing Then Exit Sub
        Dim n As Integer
        m_Unread.TryGetValue(LCase(CStr(tn.Tag)), n)
        Dim sText As String = Split(CStr(tn.Tag), "@")(0)
        If n > 0 Then sText = sText & " (" & n & ")"
        If tn.Text <> sText Then tn.Text = sText
    End Sub

    Public Sub UpdateUnreadTV(ByVal Folder_In As String, ByVal AccntPos_In As Integer, ByVal Increase As Boolean)
        Dim key As String = LCase(Folder_In & "@" & AccntPos_In), n As Integer
        m_Unread.TryGetValue(key, n)
        n += If(Increase, 1, -1)
        m_Unread(key) = Math.Max(n, 0)
        ShowIndividuUnread(Folder_In, AccntPos_In)
    End Sub

    Public Sub ClearTVUnread(ByVal Folder_In As String, ByVal AccntPos_In As Integer)
        m_Unread(LCase(Folder_In & "@" & AccntPos_In)) = 0
        ShowIndividuUnread(Folder_In, AccntPos_In)
    End Sub

    ''' <summary>The shown folder's count is the number of bold (unread) rows in the list.</summary>
    Private Sub ShowCurrFolderUnread()
        Dim n As Integer
        For Each item As ListViewItem In lvMessages.Items
            If item.Font.Bold Then n += 1
        Next
        m_Unread(LCase(ActiveFolder & "@" & ActiveAccntPos)) = n
        ShowIndividuUnread(ActiveFolder, ActiveAccntPos)
    End Sub

    ''' <summary>Counts, for every folder of every account, the index rows listed in MsgStatus.</summary>
    Private Sub ShowAllUnread()
        Dim unread As New HashSet(Of String), sLine As String
        Try
            If FileExists(MsgStatusPath) Then
                For Each sLine In File.ReadAllLines(MsgStatusPath)
                    If Trim(sLine) <> "" Then unread.Add(Trim(sLine))
                Next
            End If
            m_Unread.Clear()
            For Each accnt As TreeNode In TreeView1.Nodes
                For Each tn As TreeNode In accnt.Nodes
                    Dim arr() As String = Split(CStr(tn.Tag), "@")
                    Dim n As Integer = 0
                    Dim sIndex As String = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(CInt(arr(1))) & "\" & arr(0) & "\" & arr(0) & g_DataFileExtension
                    If FileExists(sIndex) Then
                        For Each sLine In File.ReadAllLines(sIndex)
                            If unread.Contains(Trim(Split(sLine, "<~|!>")(0))) Then n += 1
                        Next
                    End If
                    m_Unread(LCase(CStr(tn.Tag))) = n
                    ShowIndividuUnread(arr(0), CInt(arr(1)))
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-ShowAllUnread")
        End Try
    End Sub

    ''' <summary>
    ''' Marks the comma-separated message ids unread (added to MsgStatus) or read (removed). While
    ''' the file is held elsewhere the change goes to a QueAdd/QueDel queue file. False on error.
    ''' </summary>
    Public Function UpdateMsgStatus(ByVal MsgIDs As String, ByVal UnRead As Boolean) As Boolean
        Dim sPath As String = MsgStatusPath(), ids As New List(Of String), sId As String
        For Each sId In Split(MsgIDs, ",")
            If Trim(sId) <> "" Then ids.Add(Trim(sId))
        Next
        Try
            If CheckSetFileInUse(sPath) Then
                Dim sw As New StreamWriter(GetValidQueueFile(sPath, If(UnRead, "QueAdd", "QueDel")), False)
                For Each sId In ids
                    sw.WriteLine(sId)
                Next
                sw.WriteLine("Done.")
                sw.Close()
                Return True
            End If
            Try
                Dim lines As New List(Of String)
                If FileExists(sPath) Then
                    For Each sLine As String In File.ReadAllLines(sPath)
                        If Trim(sLine) <> "" AndAlso Not ids.Contains(Trim(sLine)) Then lines.Add(Trim(sLine))
                    Next
                End If
                If UnRead Then lines.AddRange(ids)
                File.WriteAllLines(sPath, lines.ToArray())
            Finally
                FreeFileInUse(sPath)
            End Try
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-UpdateMsgStatus")
            Return False
        End Try
    End Function

    ''' <summary>Shows the row of message FileID_In bold (unread) or plain, when its folder is shown.</summary>
    Public Sub UpdateLVBold(ByVal Folder_In As String, ByVal AccntPos_In As Integer, ByVal FileID_In As String, ByVal Bold As Boolean)
        If TreeView1.SelectedNode Is Nothing OrElse CStr(TreeView1.SelectedNode.Tag) <> Folder_In & "@" & AccntPos_In Then Exit Sub
        For Each item As ListViewItem In lvMessages.Items
            If Trim(item.SubItems(5).Text) = Trim(FileID_In) Then
                item.Font = New Font(DEFAULT_FONT, 8, If(Bold, FontStyle.Bold, FontStyle.Regular))
                item.ImageIndex = If(Bold, 1, 2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a message to a folder's index (through a QueAdd queue file while the index is held) and
    ''' to the list when that folder is shown. NewMail_In 1 or 2 is received mail (Receive, Receive All):
    ''' it is marked unread; 0 (imports, Outbox, Drafts) is not.
    ''' </summary>
    Public Function UpdateMailContent(ByVal Folder_In As String, ByVal AccntPos_In As Integer, ByVal From_In As String, ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As String, ByVal FileId As String, ByVal To1_In As String, ByVal Read_In As String, ByVal Attach_In As Object, ByVal UnRead_In As Boolean, ByVal CompressFlag As Boolean, ByVal NewMail_In As Integer) As Boolean
        Dim sIndex As String, sAttach As String, sLine As String
        Dim bUnread As Boolean = UnRead_In And NewMail_In <> 0
        Try
            If TypeOf Attach_In Is Boolean Then sAttach = If(CBool(Attach_In), "1", "0") Else sAttach = Trim(CStr(Attach_In))
            If sAttach = "" Then sAttach = "0"
            sIndex = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\"
            If Not FolderExists(sIndex) Then MkDir(sIndex)
            sIndex = sIndex & Folder_In & g_DataFileExtension
            sLine = ReplaceNewLine(FileId & "<~|!>" & From_In & "<~|!>" & To1_In & "<~|!>" & Date_In & "<~|!>" & Subject_In & "<~|!>" & Size_In & "<~|!>" & sAttach & "<~|!>" & Read_In)
            If CheckSetFileInUse(sIndex) Then
                Dim sw As New StreamWriter(GetValidQueueFile(sIndex, "QueAdd"), False)
                sw.WriteLine(sLine)
                sw.WriteLine("Done.")
                sw.Close()
            Else
                Try
                    Dim sw As New StreamWriter(sIndex, True)
                    sw.WriteLine(sLine)
                    sw.Close()
                Finally
                    FreeFileInUse(sIndex)
                End Try
            End If
            If bUnread Then UpdateMsgStatus(FileId, True)
            If TreeView1.SelectedNode IsNot Nothing AndAlso CStr(TreeView1.SelectedNode.Tag) = Folder_In & "@" & AccntPos_In Then
                Dim lvSender As String = If(LCase(Folder_In) = "outbox" Or LCase(Folder_In) = "sent items" Or LCase(Folder_In) = "drafts", To1_In, From_In)
                LVAdd(lvSender, Subject_In, Date_In, Size_In, FileId, From_In, To1_In, Read_In, sAttach, bUnread, CompressFlag)
            End If
            If bUnread Then UpdateUnreadTV(Folder_In, AccntPos_In, True)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-UpdateMailContent")
            Return False
        End Try
    End Function

    ''' <summary>Rewrites a message's row in the Outbox index (same work as UpdateDrafts).</summary>
    Public Function UpdateOutbox(ByVal FileId As String, ByVal Folder_In As String, ByVal AccntPos_In As Integer, ByVal From_In As String, ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As String, ByVal To1_In As String, ByVal Read_In As String, ByVal Attach_In As String, ByVal UnRead_In As Boolean, ByVal CompressFlag As Boolean) As Boolean
        Return UpdateDrafts(FileId, Folder_In, AccntPos_In, From_In, Subject_In, Date_In, Size_In, To1_In, Read_In, Attach_In, UnRead_In, CompressFlag)
    End Function

    ''' <summary>Deletes a saved draft or outbox message (file and index row).</summary>
    Public Function DeleteDraftsOutbox(ByVal FileId As String, ByVal Folder_In As String, ByVal AccntPos_In As Integer) As Boolean
        Return DelIndividuMsg(Folder_In & "@" & AccntPos_In, FileId)
    End Function

    Private Function GetValidHtmlFileName(ByVal FileName_In As String, ByVal AttachPos As Integer) As String
        Return frmViewMsg.ValidHtmlFileName(AttachmentData, FileName_In, AttachPos)
    End Function

    Private Sub OpenAttachment()
        frmViewMsg.OpenAttachment(ListViewAttach, AttachmentData, g_FileID)
    End Sub

    ''' <summary>Writes a send step label to the testSend.txt marker at the drive root when logging is on.</summary>
    Private Sub TestSendMailProblem(ByVal Step_In As String)
        If Not g_OpenLogFile Then Exit Sub
        Try
            File.AppendAllText(Strings.Left(Application.StartupPath, 1) & ":\testSend.txt", Step_In & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Starts the address book, myaddrbook\myaddrbook.exe beside this program.</summary>
    Public Sub CallAddressBook()
        Dim sExe As String = Application.StartupPath & "\myaddrbook\myaddrbook.exe"
        If FileExists(sExe) Then
            FileExecute(sExe, "")
        Else
            MsgBox("File not found: " & sExe, MsgBoxStyle.Critical, g_OEMProgramName)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the account's Folder list file: Action 1 adds NewFolder, 2 renames OldFolder to
    ''' NewFolder, 3 removes OldFolder.
    ''' </summary>
    Private Sub ModifyFolderDat(ByVal AccntPos_In As Integer, ByVal Action As Integer, ByVal NewFolder As String, ByVal OldFolder As String)
        Dim sPath As String = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\Folder" & g_DataFileExtension
        Dim lines As New List(Of String)
        If FileExists(sPath) Then
            For Each sLine As String In File.ReadAllLines(sPath)
                If Trim(sLine) = "" Then Continue For
                If Action > 1 AndAlso LCase(Trim(sLine)) = LCase(OldFolder) Then
                    If Action = 2 Then lines.Add(NewFolder)
                Else
                    lines.Add(Trim(sLine))
                End If
            Next
        End If
        If Action = 1 Then lines.Add(NewFolder)
        File.WriteAllLines(sPath, lines.ToArray())
    End Sub

    ''' <summary>Renames the selected custom folder (node, folder on disk, its index file and the Folder list).</summary>
    Public Function RenameTreeViewFolder(ByVal NewFolder_In As String) As Boolean
        Try
            Dim tn As TreeNode = TreeView1.SelectedNode
            If tn Is Nothing OrElse tn.Parent Is Nothing OrElse tn.Index < 5 Then Return False
            Dim arr() As String = Split(CStr(tn.Tag), "@")
            Dim OldFolder As String = arr(0), AccntPos As Integer = CInt(arr(1))
            If LCase(OldFolder) = LCase(NewFolder_In) Then Return True
            If IsFolderNodeExist(AccntPos, NewFolder_In) Then
                MsgBox("Folder already exists.", MsgBoxStyle.Critical)
                Return False
            End If
            Dim sBase As String = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos) & "\"
            If FolderExists(sBase & OldFolder) Then
                Rename(sBase & OldFolder, sBase & NewFolder_In)
                If FileExists(sBase & NewFolder_In & "\" & OldFolder & g_DataFileExtension) Then
                    Rename(sBase & NewFolder_In & "\" & OldFolder & g_DataFileExtension, sBase & NewFolder_In & "\" & NewFolder_In & g_DataFileExtension)
                End If
            End If
            ModifyFolderDat(AccntPos, 2, NewFolder_In, OldFolder)
            Dim n As Integer
            m_Unread.TryGetValue(LCase(CStr(tn.Tag)), n)
            tn.Tag = NewFolder_In & "@" & AccntPos
            m_Unread(LCase(CStr(tn.Tag))) = n
            ShowIndividuUnread(NewFolder_In, AccntPos)
            ActiveFolder = NewFolder_In
            SortTreeview()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-RenameTreeViewFolder")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sorts the custom folders of each account by name below the five standard folders. Account
    ''' nodes keep their order, since their index is the account position - 1.
    ''' </summary>
    Private Sub SortTreeview()
        Dim sel As TreeNode = TreeView1.SelectedNode
        TreeView1.BeginUpdate()
        For Each accnt As TreeNode In TreeView1.Nodes
            Dim custom As New List(Of TreeNode)
            While accnt.Nodes.Count > 5
                custom.Add(accnt.Nodes(5))
                accnt.Nodes.RemoveAt(5)
            End While
            custom.Sort(Function(a, b) String.Compare(CStr(a.Tag), CStr(b.Tag), StringComparison.OrdinalIgnoreCase))
            For Each tn As TreeNode In custom
                accnt.Nodes.Add(tn)
            Next
        Next
        TreeView1.EndUpdate()
        If sel IsNot Nothing AndAlso TreeView1.SelectedNode IsNot sel Then TreeView1.SelectedNode = sel
    End Sub

    ''' <summary>Starts the automatic receive timer when automatic direct download is on with an interval (a trial run starts with it off).</summary>
    Public Sub RunRecvAuto()
        If RecvAutoFlag AndAlso RecvClassicFlag AndAlso RecvAutoMin > 0 Then
            RecvAutoTime = RecvAutoMin * 60000
            Timer2RecvAuto.Interval = CInt(RecvAutoTime)
            Timer2RecvAuto.Enabled = True
        Else
            RecvAutoTime = 0
            Timer2RecvAuto.Enabled = False
        End If
    End Sub

    ''' <summary>frmReceiveAll starts the timer again when it closes; a bypassed run is tried again.</summary>
    Private Sub Timer2RecvAuto_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2RecvAuto.Tick
        Timer2RecvAuto.Enabled = False
        If RecvAuto(-1) = 2 Then Timer2RecvAuto.Enabled = True
    End Sub

    ''' <summary>A folder node's tag "folder@pos" makes that folder of that account the one shown.</summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim arr() As String = Split(CStr(e.Node.Tag), "@")
        If arr.GetUpperBound(0) < 1 OrElse Not IsDigit(arr(1)) Then Exit Sub
        ActiveAccntPos = CInt(arr(1))
        ShowMail(arr(0))
    End Sub

    ''' <summary>
    ''' Saves the window size, cleans the temporary folders and ends the message loop that Sub Main
    ''' runs without a form.
    ''' </summary>
    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        On Error Resume Next
        SaveWindowSize()
        CleanTempAttachment()
        CleanTempEml()
        If NotZeroFootPrint Then CleanTpNetFolderAttach()
        Application.ExitThread()
    End Sub
End Class
