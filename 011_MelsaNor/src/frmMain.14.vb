' Handles two folder jobs for the main mail window: moving selected messages between folders, and
' rewriting one draft record. It also holds the context-menu handlers that start sending or
' receiving. Each folder keeps a data file with one record per message, fields joined by "<~|!>"
' and the message id first, next to body files named id.eml or id.zip. MoveMail and UpdateDrafts
' read that data file whole and write their changes to queue files from GetValidQueueFile. If they
' claimed the data file, the queue is a full replacement ("Rep"); if it was busy, it is a delta
' ("QueDel", "QueAdd", "QueUpd") ended by a "Done." line. Claims taken through CheckSetFileInUse
' are tracked with lock flags so that FreeFileInUse can release them on every exit path.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports SHDocVw

Imports EAGetMail
Imports EASendMail

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves each selected list-view message from the folder of the selected tree node into the
    ''' folder named by DropNodeTag, whose form is "folder@accountIndex". The source data file's
    ''' records drive the work. A record moves only if its id is selected and its .eml or .zip body
    ''' exists in the source folder. The body file is moved first, so a failed move leaves the
    ''' record in the source. No result is ever assigned, so callers get Nothing.
    ''' </summary>
    Public Function MoveMail(ByVal DropNodeTag As String)

        Dim FoldName As String, FoldAccntPos As Integer
        Dim FoldSourceAccntPos As Integer
        Dim SourceBeforeMovefile As String
        Dim BeforeMovefile As String
        Dim MoveQueueFile As String
        Dim HistoryFolder As String
        Dim FoldSourceName As String
        Dim TunggalLine As String
        Dim ArrLine() As String
        Dim ArrCount As Integer = 0
        Dim intCount As Integer
        Dim MoveQueue As StreamWriter
        Dim ArrStr() As String
        Dim ArrStrCount As Integer
        Dim iCount As Integer
        Dim IListItem As Integer
        Dim MoveSourceQueueFile As String
        Dim MoveSourceQueue As StreamWriter
        Dim SourceFileLine As StreamReader
        Dim FileInuseFlag As Boolean = False
        Dim SourceFileInuseFlag As Boolean = False
        Dim FileLockFlag As Boolean = False
        Dim SourceFileLockFlag As Boolean = False
        Dim intSeltdLvw As Integer
        Dim ArrSourceCount As Integer

        ' An empty list has nothing that could be selected, so there is nothing to move.
        If lvMessages.Items.Count < 1 Then
            Exit Function
        End If

        ' Dropping onto the node that is already selected would move mail onto itself.
        If DropNodeTag = TreeView1.SelectedNode.Tag Then
            Exit Function
        End If

        ' The tag must split into at least two parts on "@". A tag without "@" gives an upper
        ' bound of 0 and is rejected here.
        Dim ArrDrop() As String = Split(DropNodeTag, "@")
        Dim ArrDropCount As Integer = ArrDrop.GetUpperBound(0)
        Dim ArrSource() As String
        If ArrDropCount < 1 Then
            Exit Function
        End If

        Dim ArrTagSelected() As String
        Dim ArrTagSelectedCount As Integer
        Dim SelectedListView As ListViewItem
        Dim MoveMailFolder As String

        ' Drops onto the folders FolderName(1) and FolderName(4) are refused with a message before
        ' any file is touched.
        If (ArrDrop(0) = FolderName(1)) Or (ArrDrop(0) = FolderName(4)) Then
            MsgBox(LoadAString(505), MsgBoxStyle.Information, LoadAString(311))
            Exit Function
        End If

        Try
            ' From here on, every exit must reach UnLockControl, which is why the early exits
            ' below call it themselves.
            LockControl()

            FoldName = ArrDrop.GetValue(0)
            FoldAccntPos = CInt(ArrDrop.GetValue(1))

            ArrSource = Split(TreeView1.SelectedNode.Tag, "@")
            ArrSourceCount = ArrSource.GetUpperBound(0)
            If ArrSourceCount > 0 Then

                FoldSourceName = ArrSource.GetValue(0)
                FoldSourceAccntPos = CInt(ArrSource.GetValue(1))
            Else
                UnLockControl()
                Exit Function
            End If

            ' Stays -1 unless a list row is removed. It is later used to choose which row to
            ' re-select.
            intSeltdLvw = -1
            ArrTagSelectedCount = 0

            ' ArrTagSelected is 1-based and slot 0 is unused. Three selected rows give
            ' ArrTagSelectedCount = 3 and ids in slots 1..3. Subitem 5 holds the id that is
            ' compared with field 0 of each record.
            ReDim ArrTagSelected(ArrTagSelectedCount)
            For Each SelectedListView In lvMessages.SelectedItems
                ArrTagSelectedCount = ArrTagSelectedCount + 1
                ReDim Preserve ArrTagSelected(ArrTagSelectedCount)
                ArrTagSelected(ArrTagSelectedCount) = SelectedListView.SubItems.Item(5).Text

            Next

            iCount = 0
            ProgressBarShowMail.Maximum = ArrTagSelectedCount
            ProgressBarShowMail.Value = 0
            Me.ProgressBarShowMail.Visible = True

            ' Despite the names, SourceBeforeMovefile is the destination folder's data file and
            ' MoveMailFolder is the destination directory. BeforeMovefile and HistoryFolder belong
            ' to the source folder.
            SourceBeforeMovefile = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(FoldAccntPos) & "\" & FoldName & "\" & FoldName & g_DataFileExtension

            MoveMailFolder = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(FoldAccntPos) & "\" & FoldName & "\"
            ReDim ArrLine(ArrCount)

            BeforeMovefile = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(FoldSourceAccntPos) & "\" & FoldSourceName & "\" & FoldSourceName & g_DataFileExtension
            HistoryFolder = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(FoldSourceAccntPos) & "\" & FoldSourceName & "\"
            ' If the source data file is still absent after waiting, the whole move block is
            ' skipped and only the re-selection logic below runs.
            WaitFileToExists(BeforeMovefile)

            If FileExists(BeforeMovefile) = True Then
                ' Aborts before any claim is taken. UnLockControl is called here because this exit
                ' bypasses the end of the function.
                If CheckFileInUse(BeforeMovefile, "MoveMail") = True Then
                    UnLockControl()
                    Exit Function

                End If
                ' A False return is treated as a successful claim, so the lock flag is set and the
                ' claim is released later. True means the file is busy, which selects delta-queue
                ' mode for it. The same handling follows for the destination file.
                SourceFileInuseFlag = CheckSetFileInUse(BeforeMovefile)
                If SourceFileInuseFlag = False Then
                    SourceFileLockFlag = True
                End If


                FileInuseFlag = CheckSetFileInUse(SourceBeforeMovefile)
                If FileInuseFlag = False Then
                    FileLockFlag = True
                End If

                ' SetFileIsReading brackets the read. The Finally block clears it and closes the
                ' reader even if ReadLine throws.
                SetFileIsReading(BeforeMovefile, True)
                Try
                    SourceFileLine = New System.IO.StreamReader(BeforeMovefile)
                    ' ArrLine is also 1-based, and it holds trimmed lines. ArrCount ends equal to
                    ' the number of lines read.
                    Do While SourceFileLine.Peek <> -1
                        ArrCount = ArrCount + 1
                        ReDim Preserve ArrLine(ArrCount)
                        ArrLine(ArrCount) = Trim(SourceFileLine.ReadLine)

                    Loop
                Finally
                    If SourceFileLine IsNot Nothing Then SourceFileLine.Close()
                    SourceFileLine = Nothing
                    SetFileIsReading(BeforeMovefile, False)
                End Try


                ' An empty source data file moves nothing. The Else branch releases only the
                ' claims this call took.
                If ArrCount > 0 Then

                    ' Exit Try skips the outer Catch and lands at the trailing release block,
                    ' which frees both claims.
                    If CheckFileInUse(SourceBeforeMovefile, "MoveMail") = True Then
                        Exit Try
                    End If

                    ' When the source is busy, QueDel receives only the ids to delete. When it is
                    ' free, Rep receives every record to keep and later replaces the data file
                    ' wholesale.
                    If SourceFileInuseFlag = True Then
                        MoveQueueFile = GetValidQueueFile(BeforeMovefile, "QueDel")
                    Else
                        MoveQueueFile = GetValidQueueFile(BeforeMovefile, "Rep")
                    End If

                    ' QueAdd collects full records for the destination in either mode.
                    MoveSourceQueueFile = GetValidQueueFile(SourceBeforeMovefile, "QueAdd")
                    MoveSourceQueue = New System.IO.StreamWriter(MoveSourceQueueFile, False)
                    MoveQueue = New System.IO.StreamWriter(MoveQueueFile, False)

                    For intCount = 1 To ArrCount
                        Try
                            ' Keeps the window painting during long folders while LockControl
                            ' holds the user out.
                            Application.DoEvents()
                            TunggalLine = ArrLine(intCount)
                            ArrStr = Split(TunggalLine, "<~|!>")
                            ArrStrCount = ArrStr.GetUpperBound(0)

                            ' A record needs at least eight fields (upper bound 7). Shorter lines
                            ' match no branch, so in Rep mode they are left out of the rewritten
                            ' file.
                            If ArrStrCount > 6 Then

                                Dim Found As Boolean = False

                                For IListItem = 1 To ArrTagSelectedCount
                                    If Trim(ArrStr(0)) = Trim(ArrTagSelected(IListItem)) Then
                                        Found = True
                                        Exit For

                                    End If
                                Next
                                ' .eml is checked before .zip, so when both exist only the .eml
                                ' moves. An empty Ext2 means no body file was found.
                                Dim Ext2 As String = ""

                                If FileExists(HistoryFolder & Trim(ArrStr(0)) & ".eml") = True Then
                                    Ext2 = ".eml"

                                ElseIf FileExists(HistoryFolder & Trim(ArrStr(0)) & ".zip") = True Then
                                    Ext2 = ".zip"

                                End If

                                If (Found = True) And (Ext2 <> "") Then
                                    Try
                                        ' A failed move is reported but not rethrown. The
                                        ' FileExists check below decides what happens to the
                                        ' record.
                                        File.Move(HistoryFolder & Trim(ArrStr(0)) & Ext2, MoveMailFolder & Trim(ArrStr(0)) & Ext2)

                                    Catch ex1 As Exception
                                        MsgBox(ex1.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveMail")
                                    End Try

                                    ' The body present at the destination counts as success. The
                                    ' record then goes to QueAdd, and in busy mode its id goes to
                                    ' QueDel. In Rep mode the record is simply not written, which
                                    ' drops it from the source.
                                    If FileExists(MoveMailFolder & Trim(ArrStr(0)) & Ext2) = True Then
                                        MoveSourceQueue.WriteLine(TunggalLine)
                                        If SourceFileInuseFlag = True Then
                                            MoveQueue.WriteLine(Trim(ArrStr(0)))
                                        End If


                                        ' A bold row moves one unread count from the source node
                                        ' to the destination node.
                                        For Each SelectedListView In lvMessages.SelectedItems
                                            If Trim(ArrStr(0)) = SelectedListView.SubItems.Item(5).Text Then
                                                If SelectedListView.Font.Bold = True Then
                                                    UpdateUnreadTV(FoldSourceName, FoldSourceAccntPos, False)

                                                    UpdateUnreadTV(FoldName, FoldAccntPos, True)

                                                End If
                                                intSeltdLvw = SelectedListView.Index
                                                SkipShowMsg = True
                                                SelectedListView.Remove()
                                                ' Leaves the For Each right after Remove so
                                                ' enumeration does not continue over the changed
                                                ' SelectedItems collection. Only the first matching
                                                ' row is removed.
                                                GoTo Step0
                                            End If
                                        Next

Step0:

                                    ElseIf SourceFileInuseFlag = False Then
                                        MoveQueue.WriteLine(TunggalLine)

                                    End If

                                    Application.DoEvents()
                                    iCount = iCount + 1

                                    ' iCount counts moved records and can exceed the number of
                                    ' selected rows if the data file holds duplicate ids. Setting
                                    ' Value above Maximum would throw.
                                    If iCount <= ProgressBarShowMail.Maximum Then
                                        ProgressBarShowMail.Value = iCount

                                    End If

                                ElseIf (Ext2 <> "") AndAlso (SourceFileInuseFlag = False) Then
                                    MoveQueue.WriteLine(TunggalLine)


                                End If


                            End If

                        Catch exp As Exception
                            ' Errors on one record are shown and the loop continues with the next
                            ' record.
                            MsgBox(exp.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveMail")
                        End Try


                    Next

                    ' "Done." ends the delta queues. The Rep file never gets it.
                    If SourceFileInuseFlag = True Then
                        MoveQueue.WriteLine("Done.")
                    End If
                    MoveSourceQueue.WriteLine("Done.")
                    ' The writers are closed before any processing reads the queue files.
                    MoveQueue.Close()
                    MoveQueue = Nothing
                    MoveSourceQueue.Close()
                    MoveSourceQueue = Nothing
                    ' The source was busy at the start, so the claim is retried. If it succeeds
                    ' now, QueueDatFileProcess applies the queue at once. If the file is still
                    ' busy, the queue file is left on disk.
                    If SourceFileInuseFlag = True Then
                        SourceFileInuseFlag = CheckSetFileInUse(BeforeMovefile)
                        If SourceFileInuseFlag = False Then
                            Try
                                SourceFileLockFlag = True
                                QueueDatFileProcess(BeforeMovefile)
                            Catch ex2 As Exception
                                MsgBox(ex2.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveMail")
                            End Try
                            FreeFileInUse(BeforeMovefile)
                            SourceFileLockFlag = False
                        End If
                    Else
                        Try
                            ' The free source is rebuilt from the Rep file, and the claim is
                            ' released whether or not the merge throws.
                            CombineQueueDatFile(BeforeMovefile, MoveQueueFile)
                        Catch ex2 As Exception
                            MsgBox(ex2.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveMail")
                        End Try
                        FreeFileInUse(BeforeMovefile)
                        SourceFileLockFlag = False
                    End If


                    ' The destination follows the same pattern. In the else branch the claim is
                    ' already held, so QueAdd is processed directly.
                    If FileInuseFlag = True Then
                        FileInuseFlag = CheckSetFileInUse(SourceBeforeMovefile)
                        If FileInuseFlag = False Then
                            Try
                                FileLockFlag = True
                                QueueDatFileProcess(SourceBeforeMovefile)
                            Catch ex2 As Exception
                                MsgBox(ex2.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveMail")
                            End Try
                            FreeFileInUse(SourceBeforeMovefile)
                            FileLockFlag = False
                        End If
                    Else
                        Try
                            QueueDatFileProcess(SourceBeforeMovefile)
                        Catch ex2 As Exception
                            MsgBox(ex2.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveMail")
                        End Try
                        FreeFileInUse(SourceBeforeMovefile)
                        FileLockFlag = False
                    End If


                Else
                    ' Releases only claims this call actually took. A True flag means
                    ' CheckSetFileInUse reported the file busy.
                    If SourceFileInuseFlag = False Then
                        FreeFileInUse(BeforeMovefile)
                        SourceFileLockFlag = False
                    End If
                    If FileInuseFlag = False Then
                        FreeFileInUse(SourceBeforeMovefile)
                        FileLockFlag = False
                    End If

                End If
                ' Unread counters of both tree nodes are redrawn after the move.
                ShowIndividuUnread(FoldSourceName, FoldSourceAccntPos)
                ShowIndividuUnread(FoldName, FoldAccntPos)

            End If

            Me.ProgressBarShowMail.Visible = False

            If lvMessages.Items.Count > 0 Then

                ' Re-selects a row near the last removed one. With 5 rows and index 4 removed, 4
                ' remain and 4-1 = 3 = Count-1, so row 3 is selected. With index 2 removed, 1 is
                ' not 3, so row 2, the former next row, is selected.
                If intSeltdLvw > 0 Then

                    If intSeltdLvw - 1 = lvMessages.Items.Count - 1 Then
                        lvMessages.Items(intSeltdLvw - 1).Selected = True

                    Else
                        lvMessages.Items(intSeltdLvw).Selected = True

                    End If

                ElseIf intSeltdLvw = 0 Then
                    lvMessages.Items(intSeltdLvw).Selected = True
                End If

            Else
                ' With the list emptied, the preview pane and header fields are cleared.
                Me.HtmlMail.Navigate("about:blank")
                ListViewAttach.Items.Clear()
                txtFrom.Text = ""
                txtTo.Text = ""
                txtSub.Text = ""
                txtCc.Text = ""
                Me.lblAttachment.Text = ""


            End If


        Catch ex As Exception
            ' Releases claims and clears the flags so the trailing block does not free them a
            ' second time.
            If SourceFileLockFlag = True Then
                FreeFileInUse(BeforeMovefile)
                SourceFileLockFlag = False
            End If
            If FileLockFlag = True Then
                FreeFileInUse(SourceBeforeMovefile)
                FileLockFlag = False
            End If
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveMail")
        End Try

        ' Covers the Exit Try path and any claim left set by the code above.
        If SourceFileLockFlag = True Then
            FreeFileInUse(BeforeMovefile)
            SourceFileLockFlag = False
        End If
        If FileLockFlag = True Then
            FreeFileInUse(SourceBeforeMovefile)
            FileLockFlag = False
        End If

        UnLockControl()

    End Function

    ''' <summary>
    ''' Replaces the record whose id is FileId in the data file of Folder_In for account
    ''' AccntPos_In. It then refreshes the matching list row if that folder is on screen, or the
    ''' folder's unread count if it is not. Returns False when the data file is busy at entry, when
    ''' CombineQueueDatFile fails, or on an unexpected error.
    ''' </summary>
    Public Function UpdateDrafts(ByVal FileId As String, ByVal Folder_In As String, ByVal AccntPos_In As Integer, ByVal From_In As String, ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As String, ByVal To1_In As String, ByVal Read_In As String, ByVal Attach_In As String, ByVal UnRead_In As Boolean, ByVal CompressFlag As Boolean) As Boolean

        Dim FileFolder As String
        Dim AccntPos As Integer
        Dim FileStr As String
        Dim MovefileStr As String
        Dim UpdateLine() As String
        Dim ArrCount As Integer = 0
        Dim iCount As Integer
        Dim TunggalLine As String
        Dim MoveQueueFile As String
        Dim ArrStr() As String
        Dim ArrStrCount As Integer
        Dim i As Integer
        Dim UpdateQueue As StreamWriter
        Dim FileInuseFlag As Boolean = False
        Dim FileLine As StreamReader
        Dim Line As String
        Dim Success As Boolean = True
        Dim FileInuseFlag2 As Boolean
        Dim X As Integer
        Dim FileSize As Integer

        Try
            ReDim UpdateLine(ArrCount)

            ' FileFolder is the path of the folder's data file, not of a directory.
            FileFolder = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & Folder_In & g_DataFileExtension
            WaitFileToExists(FileFolder)

            If FileExists(FileFolder) = True Then
                ' Exit Function returns the implicit result variable, which is never assigned and
                ' so is False for a Boolean.
                If CheckFileInUse(FileFolder, "UpdateDrafts") = True Then
                    Success = False
                    Exit Function
                End If
                ' A False return means the claim was taken, which FileInuseFlag records for later
                ' release. True means the file is busy, which selects delta mode.
                FileInuseFlag2 = CheckSetFileInUse(FileFolder)
                If FileInuseFlag2 = False Then
                    FileInuseFlag = True
                End If

                SetFileIsReading(FileFolder, True)

                FileLine = New System.IO.StreamReader(FileFolder)
                Do While FileLine.Peek <> -1
                    ArrCount = ArrCount + 1
                    ReDim Preserve UpdateLine(ArrCount)
                    ' UpdateLine is 1-based, like ArrLine in MoveMail.
                    UpdateLine(ArrCount) = Trim(FileLine.ReadLine)

                Loop

                FileLine.Close()
                FileLine = Nothing

                SetFileIsReading(FileFolder, False)

                If ArrCount > 0 Then

                    ' When the file is busy, QueUpd holds only the new record. When it is free,
                    ' Rep receives every record with the new one in place.
                    If FileInuseFlag2 = True Then
                        MoveQueueFile = GetValidQueueFile(FileFolder, "QueUpd")
                    Else
                        MoveQueueFile = GetValidQueueFile(FileFolder, "Rep")
                    End If

                    UpdateQueue = New System.IO.StreamWriter(MoveQueueFile, False)

                    For iCount = 1 To ArrCount
                        Try
                            TunggalLine = UpdateLine(iCount)
                            ArrStr = Split(TunggalLine, "<~|!>")
                            ArrStrCount = ArrStr.GetUpperBound(0)

                            ' Lines with fewer than eight fields are skipped, so in Rep mode they
                            ' vanish from the rewritten file.
                            If ArrStrCount > 6 Then

                                If Trim(ArrStr(0)) = FileId Then
                                    ' The record layout is id, From, To, Date, Subject, Size,
                                    ' Attach, Read. That is eight fields, so it passes the same
                                    ' upper-bound-7 check when read back.
                                    FileStr = FileId & "<~|!>" & From_In & "<~|!>" & To1_In & "<~|!>" & Date_In & "<~|!>" & Subject_In & "<~|!>" & Size_In & "<~|!>" & Attach_In & "<~|!>" & Read_In

                                    MovefileStr = ReplaceNewLine(FileStr)
                                    UpdateQueue.WriteLine(MovefileStr)

                                ElseIf FileInuseFlag2 = False Then
                                    UpdateQueue.WriteLine(TunggalLine)

                                End If
                            End If

                        Catch exp As Exception
                        End Try
                    Next

                    ' Only the delta queue is closed with "Done.".
                    If FileInuseFlag2 = True Then
                        UpdateQueue.WriteLine("Done.")
                    End If

                    UpdateQueue.Close()
                    UpdateQueue = Nothing

                    ' Retries the claim. If it succeeds, the QueUpd queue is applied now; if not,
                    ' the queue file stays on disk.
                    If FileInuseFlag2 = True Then
                        FileInuseFlag2 = CheckSetFileInUse(FileFolder)
                        If FileInuseFlag2 = False Then
                            Try
                                FileInuseFlag = True
                                QueueDatFileProcess(FileFolder)
                            Catch ex2 As Exception
                            End Try
                            FreeFileInUse(FileFolder)
                            FileInuseFlag = False
                        End If
                    Else
                        Try

                            ' A failed merge turns the result to False, but the claim is still
                            ' released.
                            CombineQueueDatFile(FileFolder, MoveQueueFile)

                        Catch ex2 As Exception
                            Success = False
                        End Try
                        FreeFileInUse(FileFolder)
                        FileInuseFlag = False
                    End If


                Else
                    If FileInuseFlag2 = False Then
                        FreeFileInUse(FileFolder)
                        FileInuseFlag = False
                    End If

                End If
            End If
            ' The on-screen row is touched only when the selected node's account index and folder
            ' name both match the edited folder.
            Dim ArrTV() As String = Split(TreeView1.SelectedNode.Tag, "@")
            Dim ArrTVCount As Integer = ArrTV.GetUpperBound(0)
            Dim ShowMailFoldExist As Boolean = False

            If ArrTVCount > 0 Then
                AccntPos = CInt(ArrTV(1))
                If (AccntPos = AccntPos_In) Then
                    If ArrTV(0) = Folder_In Then
                        ShowMailFoldExist = True
                        ' The matching row is redisplayed through Show_Message, with 1 if it was
                        ' selected and 0 if not, and then selected. Every other selected row is
                        ' deselected, leaving the edited draft as the only selection.
                        For i = 0 To lvMessages.Items.Count - 1
                            If Trim(FileId) = Trim(lvMessages.Items(i).SubItems.Item(5).Text) Then
                                If lvMessages.Items(i).Selected = True Then
                                    Show_Message(i, 1)
                                Else
                                    Show_Message(i, 0)
                                End If
                                Try
                                    ' Size is shown in KB, rounded by CInt with a minimum of 1.
                                    ' 3000 bytes gives 2.93, shown as 3; 1536 gives 1.5, shown as
                                    ' 2; 500 gives 0.49, which rounds to 0 and is raised to 1. A
                                    ' non-numeric size is treated as 1024, shown as 1.
                                    If IsDigit(Size_In) = True Then
                                        X = CInt(Size_In)
                                    Else
                                        X = 1024
                                    End If

                                    FileSize = CInt(X / 1024)
                                    If FileSize < 1 Then
                                        FileSize = 1
                                    End If
                                Catch exp As Exception

                                End Try

                                lvMessages.Items(i).Selected = True
                                ' Column map: 1 and 7 are To, 2 Subject, 3 Date, 4 size in KB, 5
                                ' id, 6 From, 9 attachment flag.
                                lvMessages.Items(i).SubItems.Item(1).Text = To1_In
                                lvMessages.Items(i).SubItems.Item(2).Text = Subject_In
                                lvMessages.Items(i).SubItems.Item(3).Text = Date_In
                                lvMessages.Items(i).SubItems.Item(4).Text = CStr(FileSize)
                                lvMessages.Items(i).SubItems.Item(6).Text = From_In
                                lvMessages.Items(i).SubItems.Item(7).Text = To1_In
                                ' Attach "0" clears the state image (index -1) and stores "0". Any
                                ' other value shows image 0 and stores "1".
                                If Trim(Attach_In) <> "0" Then
                                    lvMessages.Items(i).StateImageIndex = 0
                                    lvMessages.Items(i).SubItems.Item(9).Text = "1"
                                Else
                                    lvMessages.Items(i).StateImageIndex = -1
                                    lvMessages.Items(i).SubItems.Item(9).Text = "0"

                                End If

                                ' CompressFlag is shown only through the row's text colour.
                                If CompressFlag = True Then
                                    lvMessages.Items(i).ForeColor = Color.Blue
                                Else
                                    lvMessages.Items(i).ForeColor = Color.Black
                                End If
                            Else
                                If lvMessages.Items(i).Selected = True Then
                                    lvMessages.Items(i).Selected = False
                                End If

                            End If

                        Next
                    End If
                End If

                ' When the folder is not displayed, the MsgStatus data file is scanned for a line
                ' equal to FileId. Blank lines are skipped, and each line is trimmed before the
                ' comparison.
                If ShowMailFoldExist = False Then
                    WaitFileToExists(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
                    If FileExists(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension) = True Then
                        SetFileIsReading(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, True)
                        FileLine = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
                        Dim ReadFlag As Boolean = False
                        Do While FileLine.Peek <> -1
                            Line = Trim(FileLine.ReadLine)
                            If Not Line = "" Then
                                If FileId = Line Then
                                    ReadFlag = True
                                    Exit Do
                                End If
                            End If
                        Loop
                        FileLine.Close()
                        FileLine = Nothing
                        SetFileIsReading(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, False)
                        ' An id absent from MsgStatus raises the folder's unread count in the
                        ' tree, and the node's counter is then redrawn.
                        If ReadFlag = False Then
                            UpdateUnreadTV(Folder_In, AccntPos_In, True)

                        End If
                        ShowIndividuUnread(Folder_In, AccntPos_In)

                    End If
                End If
            End If


        Catch ex As Exception
            ' Releases the claim here so the trailing block does not release it again.
            Success = False
            If FileInuseFlag = True Then
                FreeFileInUse(FileFolder)
                FileInuseFlag = False
            End If
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain1-UpdateDrafts")
        End Try

        ' Covers normal completion paths that end with the claim still held.
        If FileInuseFlag = True Then
            FreeFileInUse(FileFolder)
            FileInuseFlag = False
        End If

        Return Success

    End Function


    ''' <summary>
    ''' Send All passes -1 to InvokeSend. Every menu handler here passes False as the second
    ''' argument.
    ''' </summary>
    Private Sub CtmnuSendAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuSendAll.Click
        InvokeSend(-1, False)

    End Sub

    ''' <summary>
    ''' Each numbered send item passes its own account number, 1 through 30, to InvokeSend.
    ''' </summary>
    Private Sub CtmnuAccnt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt1.Click
        InvokeSend(1, False)

    End Sub

    Private Sub CtmnuAccnt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt2.Click
        InvokeSend(2, False)

    End Sub

    Private Sub CtmnuAccnt3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt3.Click
        InvokeSend(3, False)

    End Sub

    Private Sub CtmnuAccnt4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt4.Click
        InvokeSend(4, False)

    End Sub

    Private Sub CtmnuAccnt5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt5.Click
        InvokeSend(5, False)

    End Sub

    Private Sub CtmnuAccnt6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt6.Click
        InvokeSend(6, False)

    End Sub

    Private Sub CtmnuAccnt7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt7.Click
        InvokeSend(7, False)

    End Sub

    Private Sub CtmnuAccnt8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt8.Click
        InvokeSend(8, False)

    End Sub

    Private Sub CtmnuAccnt9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt9.Click
        InvokeSend(9, False)

    End Sub

    Private Sub CtmnuAccnt10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt10.Click
        InvokeSend(10, False)

    End Sub

    Private Sub CtmnuAccnt11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt11.Click
        InvokeSend(11, False)

    End Sub

    Private Sub CtmnuAccnt12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt12.Click
        InvokeSend(12, False)

    End Sub

    Private Sub CtmnuAccnt13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt13.Click
        InvokeSend(13, False)

    End Sub

    Private Sub CtmnuAccnt14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt14.Click
        InvokeSend(14, False)

    End Sub

    Private Sub CtmnuAccnt15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt15.Click
        InvokeSend(15, False)

    End Sub

    Private Sub CtmnuAccnt16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt16.Click
        InvokeSend(16, False)

    End Sub

    Private Sub CtmnuAccnt17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt17.Click
        InvokeSend(17, False)

    End Sub

    Private Sub CtmnuAccnt18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt18.Click
        InvokeSend(18, False)

    End Sub

    Private Sub CtmnuAccnt19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt19.Click
        InvokeSend(19, False)

    End Sub

    Private Sub CtmnuAccnt20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt20.Click
        InvokeSend(20, False)

    End Sub

    Private Sub CtmnuAccnt21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt21.Click
        InvokeSend(21, False)

    End Sub

    Private Sub CtmnuAccnt22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt22.Click
        InvokeSend(22, False)

    End Sub

    Private Sub CtmnuAccnt23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt23.Click
        InvokeSend(23, False)

    End Sub

    Private Sub CtmnuAccnt24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt24.Click
        InvokeSend(24, False)

    End Sub

    Private Sub CtmnuAccnt25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt25.Click
        InvokeSend(25, False)

    End Sub

    Private Sub CtmnuAccnt26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt26.Click
        InvokeSend(26, False)

    End Sub

    Private Sub CtmnuAccnt27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt27.Click
        InvokeSend(27, False)

    End Sub

    Private Sub CtmnuAccnt28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt28.Click
        InvokeSend(28, False)

    End Sub

    Private Sub CtmnuAccnt29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt29.Click
        InvokeSend(29, False)

    End Sub

    Private Sub CtmnuAccnt30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuAccnt30.Click
        InvokeSend(30, False)

    End Sub

    ''' <summary>
    ''' Receive All passes -1 to InvokeRecv, mirroring Send All.
    ''' </summary>
    Private Sub CtmnuRecvAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRecvAll.Click
        InvokeRecv(-1, False)

    End Sub

    ''' <summary>
    ''' Each numbered receive item passes its own account number, 1 through 12, to InvokeRecv.
    ''' </summary>
    Private Sub CtmnuRAccnt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt1.Click
        InvokeRecv(1, False)

    End Sub

    Private Sub CtmnuRAccnt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt2.Click
        InvokeRecv(2, False)

    End Sub

    Private Sub CtmnuRAccnt3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt3.Click
        InvokeRecv(3, False)

    End Sub

    Private Sub CtmnuRAccnt4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt4.Click
        InvokeRecv(4, False)

    End Sub

    Private Sub CtmnuRAccnt5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt5.Click
        InvokeRecv(5, False)

    End Sub

    Private Sub CtmnuRAccnt6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt6.Click
        InvokeRecv(6, False)

    End Sub

    Private Sub CtmnuRAccnt7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt7.Click
        InvokeRecv(7, False)

    End Sub

    Private Sub CtmnuRAccnt8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt8.Click
        InvokeRecv(8, False)

    End Sub

    Private Sub CtmnuRAccnt9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt9.Click
        InvokeRecv(9, False)

    End Sub

    Private Sub CtmnuRAccnt10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt10.Click
        InvokeRecv(10, False)

    End Sub

    Private Sub CtmnuRAccnt11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt11.Click
        InvokeRecv(11, False)

    End Sub

    Private Sub CtmnuRAccnt12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt12.Click
        InvokeRecv(12, False)

    End Sub

End Class
