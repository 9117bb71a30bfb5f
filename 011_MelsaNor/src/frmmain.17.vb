' Deletes mail from a folder, empties a folder, checks whether a folder still has message files,
' saves attachments and creates folders. A tree-node tag of the form "name@position" picks the
' folder and account, and the folder path is StartupPath\UserFolder\act_AccntName(position)\name\.
' Each folder has an index file named name plus g_DataFileExtension, with one line per mail and
' fields split by "<~|!>"; field 0 is the mail file name, stored beside the index as .eml or .zip.
' Index access goes through CheckFileInUse, CheckSetFileInUse, SetFileIsReading and FreeFileInUse,
' and each method that claims the file frees it again on both normal and error exits. When
' DeleteTrash finds the index held elsewhere, it writes its changes to a queue file instead of
' rewriting the index.
Option Strict Off
Option Explicit On

Imports EAGetMail
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the mail selected in lvMessages from the folder named by SelectNodeTag. It reads
    ''' every index line into memory, then writes a new file from a name given by GetValidQueueFile
    ''' while it deletes the selected .eml/.zip files and removes their list items. After that the
    ''' new file is either combined into the index or left as a queue for later processing. Finally
    ''' it reselects a neighbouring list item or clears the preview pane.
    ''' </summary>
    Private Function DeleteTrash(ByVal SelectNodeTag As String)
        Dim i As Integer, SelectAccntName As String
        Dim strvalue() As String, FileInUse As Boolean
        Dim Test() As String, cnt As Integer, strTemp() As String, SelectAccntPos As Integer
        Dim DeleteSuccess As Boolean
        Dim lvListItem As ListViewItem, sngProgID As Integer
        Dim SingleLine() As String, FileExt As String
        Dim Data_DatFileName As String, Data_FolderPath As String, FileIsInUse As Boolean
        Dim Data_NewDatFileName As String, DatFileStreamReader As System.IO.StreamReader
        Dim Data_NewFileStreamWriter As System.IO.StreamWriter, SelectedItemIndex As Integer
        Dim DeleteUnread As Boolean, UnDelMsgID As String
        Dim DeleteConfirmMsg As String, m As Integer, n As Integer
        Try
            ' An empty list returns before the confirmation prompt, so the user is never asked.
            If Me.lvMessages.Items.Count < 1 Then Exit Function
            ' A non-blank resource string 558 overrides the built-in English prompt.
            If Trim(LoadAString(558)) <> "" Then
                DeleteConfirmMsg = LoadAString(558)
            Else
                DeleteConfirmMsg = "WAIT! Are you sure you want to permanently delete the selected mail?"
            End If
            If MessageBox.Show(DeleteConfirmMsg, g_OEMProgramName, MessageBoxButtons.YesNo, _
                      MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Function
            End If
            ' The tag needs at least two parts, e.g. "Trash@2" gives folder "Trash" and account
            ' position 2; a tag without "@" returns silently.
            strvalue = Split(SelectNodeTag, "@")
            If strvalue.GetUpperBound(0) > 0 Then
                SelectAccntName = strvalue(0)
                SelectAccntPos = CInt(strvalue(1))
            Else
                Exit Function
            End If
            ' -1 means no list item was removed, so no reselection happens at the end.
            SelectedItemIndex = -1
            n = 0
            ' Test is 1-based with slot 0 unused, and n ends as the number of selected items.
            ' SubItems(5) holds the mail file name that is compared with field 0 of each index
            ' line.
            ReDim Test(n)

            For Each lvListItem In Me.lvMessages.SelectedItems
                n = n + 1
                ReDim Preserve Test(n)
                Test(n) = lvListItem.SubItems(5).Text
            Next
            sngProgID = 0
            ' The bar's maximum is the number of selected items, and sngProgID advances once per
            ' deleted file, capped at that maximum.
            ProgressBarShowMail.Maximum = n
            ProgressBarShowMail.Value = 0
            ProgressBarShowMail.Visible = True
            ' cnt is still 0 here, so strTemp starts with one unused slot and the index lines fill
            ' slots 1 to cnt.
            ReDim strTemp(cnt)
            Data_DatFileName = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\" & SelectAccntName & "\" & SelectAccntName & g_DataFileExtension
            Data_FolderPath = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\" & SelectAccntName & "\"
            ' WaitFileToExists runs before the existence test, so a missing index skips all
            ' deletion and only the pane update below runs.
            WaitFileToExists(Data_DatFileName)
            If FileExists(Data_DatFileName) Then
                ' If CheckFileInUse reports the index busy, the delete is abandoned before
                ' anything is read or changed.
                If CheckFileInUse(Data_DatFileName, "DeleteTrash") Then Exit Function
                ' A True result switches to queue mode. A False result means this call now holds
                ' the index, and FileInUse records that so the catch and the final check free it.
                FileIsInUse = CheckSetFileInUse(Data_DatFileName)
                If FileIsInUse = False Then FileInUse = True
                ' The reading flag covers only the read and is cleared in Finally even if reading
                ' throws.
                SetFileIsReading(Data_DatFileName, True)
                Try
                    DatFileStreamReader = New System.IO.StreamReader(Data_DatFileName)
                    Do While (DatFileStreamReader.Peek <> -1)
                        cnt = cnt + 1
                        ReDim Preserve strTemp(cnt)
                        strTemp(cnt) = Trim(DatFileStreamReader.ReadLine)
                    Loop
                Finally
                    If DatFileStreamReader IsNot Nothing Then DatFileStreamReader.Close()
                    DatFileStreamReader = Nothing
                    SetFileIsReading(Data_DatFileName, False)
                End Try

                ' An empty index skips all deletion and goes to the Else branch, which only frees
                ' the file.
                If cnt > 0 Then
                    ' In queue mode the "QueDel" file gets only the names of deleted mail plus a
                    ' closing "Done." line. In replace mode the "Rep" file gets every surviving
                    ' index line and is later merged by CombineQueueDatFile.
                    If FileIsInUse Then
                        Data_NewDatFileName = GetValidQueueFile(Data_DatFileName, "QueDel")
                    Else
                        Data_NewDatFileName = GetValidQueueFile(Data_DatFileName, "Rep")
                    End If
                    Data_NewFileStreamWriter = New System.IO.StreamWriter(Data_NewDatFileName, False)
                    For i = 1 To cnt
                        ' A failure on one entry is reported and the loop goes on with the next
                        ' line. A file that fails to delete keeps its line in the new file.
                        Try
                            Application.DoEvents()
                            'strTemp(i)=Trim(MailFileName)<~|!>Trim(Unread)<~|!>Trim(Date)<~|!>Trim(Subject)<~|!>Trim(From)<~|!>Trim(Attach)<~|!>Trim(MsgID)<~|!>Trim(ForwardFrom)
                            SingleLine = Split(strTemp(i), "<~|!>")
                            ' Only lines with at least eight fields are handled. Shorter lines,
                            ' and lines whose .eml/.zip is absent, are never written, so they drop
                            ' out of a replace-mode index.
                            If SingleLine.GetUpperBound(0) > 6 Then
                                DeleteSuccess = False
                                ' DeleteSuccess here only means the line's file name is among the
                                ' selected items; the actual delete comes later.
                                For m = 1 To n
                                    If Trim(SingleLine(0)) = Trim(Test(m)) Then
                                        DeleteSuccess = True
                                        Exit For
                                    End If
                                Next

                                FileExt = ""
                                ' When both exist, .eml is chosen over .zip, and only that one
                                ' file is deleted.
                                If FileExists(Data_FolderPath & Trim(SingleLine(0)) & ".eml") Then
                                    FileExt = ".eml"
                                ElseIf FileExists(Data_FolderPath & Trim(SingleLine(0)) & ".zip") Then
                                    FileExt = ".zip"
                                End If
                                ' Only a selected entry whose message file exists is deleted,
                                ' removed from the list and counted in the progress bar.
                                If DeleteSuccess And FileExt <> "" Then
                                    Try
                                        System.IO.File.Delete(Data_FolderPath & Trim(SingleLine(0)) & FileExt)
                                    Catch ex As Exception
                                        ' The rethrow goes to the per-line Catch, so this entry's
                                        ' list item stays and the progress bar does not advance.
                                        If Not FileIsInUse Then Data_NewFileStreamWriter.WriteLine(strTemp(i))
                                        Throw
                                    End Try

                                    ' The matching selected item is found by name. A bold font
                                    ' marks it unread, so the tree's unread count is lowered once
                                    ' for each unread mail deleted.
                                    For Each lvListItem In Me.lvMessages.SelectedItems
                                        If Trim(SingleLine(0)) = lvListItem.SubItems(5).Text Then

                                            If lvListItem.Font.Bold = True Then
                                                DeleteUnread = True
                                                UpdateUnreadTV(SelectAccntName, SelectAccntPos, False)
                                            End If
                                            ' The index of the last removed item is kept for
                                            ' reselection after the loop.
                                            SelectedItemIndex = lvListItem.Index
                                            SkipShowMsg = True
                                            lvListItem.Remove()
                                            Exit For
                                        End If
                                    Next
                                    Application.DoEvents()

                                    'Show Progress

                                    sngProgID = sngProgID + 1
                                    If sngProgID <= Me.ProgressBarShowMail.Maximum Then
                                        Me.ProgressBarShowMail.Value = sngProgID
                                    End If

                                    ' Queue mode records only the deleted file name, one per line.
                                    If FileIsInUse Then
                                        Data_NewFileStreamWriter.WriteLine(Trim(SingleLine(0)))
                                    End If
                                ElseIf FileExt <> "" AndAlso Not FileIsInUse Then
                                    Data_NewFileStreamWriter.WriteLine(strTemp(i))
                                End If
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-DeleteTrash")
                        End Try
                    Next
                    ' "Done." is written as the last line of a queue file only, never of a replace
                    ' file.
                    If FileIsInUse Then
                        Data_NewFileStreamWriter.WriteLine("Done.")
                    End If
                    Data_NewFileStreamWriter.Close()
                    Data_NewFileStreamWriter = Nothing
                    ' After writing the queue, the code tries again to claim the index. If it is
                    ' now free, QueueDatFileProcess runs on it with errors ignored and the index
                    ' is freed; if not, the queue file is left in place.
                    If FileIsInUse Then
                        FileIsInUse = CheckSetFileInUse(Data_DatFileName)
                        If Not FileIsInUse Then
                            Try
                                FileInUse = True
                                QueueDatFileProcess(Data_DatFileName)
                            Catch ex As Exception
                            End Try
                            FreeFileInUse(Data_DatFileName)
                            FileInUse = False
                        End If
                    Else
                        ' In replace mode the new file is combined into the index. A failure is
                        ' reported, but the index is still freed.
                        Try
                            CombineQueueDatFile(Data_DatFileName, Data_NewDatFileName)
                        Catch ex As Exception
                            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-DeleteTrash")
                        End Try
                        FreeFileInUse(Data_DatFileName)
                        FileInUse = False
                    End If

                    ' If any deleted mail was unread, the names of all selected items are joined,
                    ' e.g. Test = {"", "a", "b"} gives "a,b". The list goes to UpdateMsgStatus
                    ' with False, whose result is not used, and then the per-account unread
                    ' display is refreshed.
                    If DeleteUnread Then
                        UnDelMsgID = ""
                        For i = 1 To n
                            UnDelMsgID = UnDelMsgID & Trim(Test(i)) & ","
                        Next
                        If Strings.Right(UnDelMsgID, 1) = "," Then UnDelMsgID = Strings.Left(UnDelMsgID, UnDelMsgID.Length - 1)  'remove the last one ","
                        If UpdateMsgStatus(UnDelMsgID, False) Then
                        End If
                        ShowIndividuUnread(SelectAccntName, SelectAccntPos)
                    End If


                Else
                    ' FreeFileInUse is called here after the code tests FileIsInUse, whose False
                    ' value means this call claimed the index.
                    If Not FileIsInUse Then
                        FreeFileInUse(Data_DatFileName)
                        FileInUse = False
                    End If
                End If
            End If
            ' Reselects a neighbour of the last removed item. With five items, removing index 4
            ' leaves four, and 4 - 1 = 3 = Count - 1 selects the new last item 3. Removing index 2
            ' leaves four, and item 2, formerly item 3, is selected.
            Me.ProgressBarShowMail.Visible = False
            If Me.lvMessages.Items.Count > 0 Then
                If SelectedItemIndex > 0 Then
                    If SelectedItemIndex - 1 = Me.lvMessages.Items.Count - 1 Then
                        Me.lvMessages.Items.Item(SelectedItemIndex - 1).Selected = True
                    Else
                        Me.lvMessages.Items.Item(SelectedItemIndex).Selected = True    'If frmMain is active, lvMessages_SelectedIndexChanged will be called!
                    End If
                ElseIf SelectedItemIndex = 0 Then
                    Me.lvMessages.Items.Item(SelectedItemIndex).Selected = True    'If frmMain is active, lvMessages_SelectedIndexChanged will be called!
                End If
            Else
                ' With no items left, the preview browser, attachment list and header fields are
                ' cleared.
                HtmlMail.Navigate("about:blank")
                ListViewAttach.Items.Clear()
                Me.txtFrom.Text = ""
                Me.txtTo.Text = ""
                Me.txtSub.Text = ""
                Me.txtCc.Text = ""
                Me.lblAttachment.Text = ""
            End If
        Catch ex As Exception
            ' Frees the index on the error path; the check after End Try does the same on the
            ' normal path, and resetting FileInUse stops a second free.
            If FileInUse Then
                FreeFileInUse(Data_DatFileName)
                FileInUse = False
            End If
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-DeleteTrash")
        End Try
        If FileInUse Then
            FreeFileInUse(Data_DatFileName)
            FileInUse = False
        End If
    End Function

    

    ''' <summary>
    ''' Empties the folder named by TrashNodeTag. It truncates the index to zero length and then
    ''' deletes every .eml and .zip file found in the folder's directory, whether listed in the
    ''' index or not. If that folder is the selected tree node, the message list and preview are
    ''' cleared as well. The mail names read from the index go to UpdateMsgStatus.
    ''' </summary>
    Private Function EmptyTrash(ByVal TrashNodeTag As String)
        Dim strvalue() As String, SelectAccntName As String
        Dim SingleData() As String, DeleteTrash As Boolean
        Dim CheckTrash As Boolean = True, LineCount As Integer, TrashMailFileName As String
        Dim SingleLine() As String, j As Integer
        Dim Data_DatFileName As String, Data_FolderPath As String, Count As Integer
        Dim NewFileStreamWriter As System.IO.StreamWriter, strData As String
        Dim SelectAccntPos As Integer, DeleteMsgID As String
        Dim DatFileStreamReader As System.IO.StreamReader, EmptyTrashMsg As String, FileInUse As Boolean
        Try
            ' DeleteTrash is True only when the tag matches the selected node; only then are the
            ' list and preview touched. In that case an empty list returns before the prompt.
            If TrashNodeTag = Me.TreeView1.SelectedNode.Tag Then DeleteTrash = True
            If DeleteTrash AndAlso Me.lvMessages.Items.Count < 1 Then
                Exit Function
            End If
            ' A non-blank resource string 504 overrides the built-in English prompt.
            If Trim(LoadAString(504)) <> "" Then
                EmptyTrashMsg = LoadAString(504)
            Else
                EmptyTrashMsg = "WAIT! Are you sure you want to empty the Trash folder?"
            End If
            If MessageBox.Show(EmptyTrashMsg, g_OEMProgramName, MessageBoxButtons.YesNo, _
                      MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Function
            End If
            ' Same "name@position" parsing as DeleteTrash; a tag without "@" returns silently.
            strvalue = Split(TrashNodeTag, "@")
            If strvalue.GetUpperBound(0) > 0 Then
                SelectAccntName = strvalue(0)
                SelectAccntPos = CInt(strvalue(1))
            Else
                Exit Function
            End If
            Count = 0
            ReDim SingleData(Count)
            Data_DatFileName = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\" & SelectAccntName & "\" & SelectAccntName & g_DataFileExtension
            Data_FolderPath = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\" & SelectAccntName & "\"

            If FileExists(Data_DatFileName) Then
                If CheckFileInUse(Data_DatFileName, "EmptyTrash") Then Exit Function
                ' There is no queue mode here: if CheckSetFileInUse returns True, the empty is
                ' abandoned. Otherwise this call holds the index until the final check.
                If CheckSetFileInUse(Data_DatFileName) Then Exit Function
                FileInUse = True
                SetFileIsReading(Data_DatFileName, True)
                Try
                    DatFileStreamReader = New System.IO.StreamReader(Data_DatFileName)
                    Do While (DatFileStreamReader.Peek <> -1)
                        strData = Trim(DatFileStreamReader.ReadLine)
                        SingleLine = Split(strData, "<~|!>")
                        ' Only lines with at least eight fields add a name to SingleData
                        ' (1-based), but LineCount counts every line and sets the progress bar
                        ' maximum.
                        If SingleLine.GetUpperBound(0) > 6 Then
                            Count = Count + 1
                            ReDim Preserve SingleData(Count)
                            SingleData(Count) = Trim(SingleLine(0))     'MailFileName
                        End If
                        LineCount = LineCount + 1
                    Loop
                Finally
                    If DatFileStreamReader IsNot Nothing Then DatFileStreamReader.Close()
                    DatFileStreamReader = Nothing
                    SetFileIsReading(Data_DatFileName, False)
                End Try

                ' An index with no lines skips all deletion, even if message files are in the
                ' directory.
                If LineCount > 0 Then
                    ' Opening with append False and closing at once leaves the index empty before
                    ' any message file is deleted.
                    NewFileStreamWriter = New System.IO.StreamWriter(Data_DatFileName, False)
                    NewFileStreamWriter.Close()
                    NewFileStreamWriter = Nothing

                    j = 0
                    ProgressBarShowMail.Maximum = LineCount
                    ProgressBarShowMail.Value = 0
                    ProgressBarShowMail.Visible = True
                    ' Files are found by directory scan, so unlisted .eml files go too. j counts
                    ' across both the .eml and .zip loops, and the progress value stays at or
                    ' below LineCount.
                    Dim EMLFiles() As String = System.IO.Directory.GetFiles(Data_FolderPath, "*.eml")
                    For Each TrashMailFileName In EMLFiles
                        Application.DoEvents()
                        System.IO.File.Delete(TrashMailFileName)
                        Application.DoEvents()

                        j = j + 1
                        If j <= Me.ProgressBarShowMail.Maximum Then
                            Me.ProgressBarShowMail.Value = j
                        End If


                        ' One list item is removed from the end for each file deleted, so items
                        ' are matched by count, not by name. A bold last item lowers the tree's
                        ' unread count first.
                        If DeleteTrash AndAlso Me.lvMessages.Items.Count > 0 Then
                            If lvMessages.Items.Item(Me.lvMessages.Items.Count - 1).Font.Bold Then
                                UpdateUnreadTV(SelectAccntName, SelectAccntPos, False)   'no need to update unread msgcount in DB
                            End If
                            SkipShowMsg = True
                            Me.lvMessages.Items.Item(Me.lvMessages.Items.Count - 1).Remove()
                        End If
                    Next

                    ' The same deletion and list trimming is repeated for .zip files, with j
                    ' carried on from the .eml loop.
                    Dim ZIPFiles() As String = System.IO.Directory.GetFiles(Data_FolderPath, "*.zip")
                    For Each TrashMailFileName In ZIPFiles
                        Application.DoEvents()
                        System.IO.File.Delete(TrashMailFileName)
                        Application.DoEvents()

                        j = j + 1
                        If j <= Me.ProgressBarShowMail.Maximum Then
                            Me.ProgressBarShowMail.Value = j
                        End If

                        If DeleteTrash AndAlso Me.lvMessages.Items.Count > 0 Then   'Maybe delete action is from other PC, so need to update the display
                            If lvMessages.Items.Item(Me.lvMessages.Items.Count - 1).Font.Bold Then
                                UpdateUnreadTV(SelectAccntName, SelectAccntPos, False)   'no need to update unread msgcount in DB
                            End If
                            SkipShowMsg = True
                            'If the messages have been deleted from other PC, this will throw exception.
                            Me.lvMessages.Items.Item(Me.lvMessages.Items.Count - 1).Remove()
                        End If
                    Next

                    ' Items left over when the list held more entries than there were files are
                    ' removed from the end backwards, so the remaining indices stay valid during
                    ' removal.
                    If DeleteTrash AndAlso Me.lvMessages.Items.Count > 0 Then 'Delete action is from this PC. If items remain in the Listview, remove them!
                        For j = Me.lvMessages.Items.Count - 1 To 0 Step -1
                            If lvMessages.Items.Item(j).Font.Bold Then
                                UpdateUnreadTV(SelectAccntName, SelectAccntPos, False)   'no need to update unread msgcount in DB
                            End If
                            SkipShowMsg = True
                            Me.lvMessages.Items.Item(j).Remove()
                        Next
                    End If


                    ' CheckTrash is set True when declared and is not changed afterwards. The
                    ' names are joined with commas, e.g. "a,b", and passed to UpdateMsgStatus with
                    ' False, whose result is not used.
                    If CheckTrash Then
                        DeleteMsgID = ""
                        For j = 1 To Count
                            DeleteMsgID = DeleteMsgID & Trim(SingleData(j)) & ","
                        Next
                        If Strings.Right(DeleteMsgID, 1) = "," Then DeleteMsgID = Strings.Left(DeleteMsgID, DeleteMsgID.Length - 1)  'remove the last one ","
                        If UpdateMsgStatus(DeleteMsgID, False) Then
                        End If
                    End If

                    ' Runs once after all deletions to reset the account's unread display.
                    ClearTVUnread(SelectAccntName, SelectAccntPos)   'Empty current account unread folder

                    Me.ProgressBarShowMail.Visible = False
                End If
            End If

            ' The preview and header fields are cleared whenever the folder is the selected node,
            ' even if no index file existed.
            If DeleteTrash Then
                HtmlMail.Navigate("about:blank")
                ListViewAttach.Items.Clear()
                Me.txtFrom.Text = ""
                Me.txtTo.Text = ""
                Me.txtSub.Text = ""
                Me.txtCc.Text = ""
                Me.lblAttachment.Text = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-EmptyTrash")
        End Try
        ' Frees the index after both the normal and the error path, and hides the progress bar in
        ' case an exception left it showing.
        If FileInUse Then
            FreeFileInUse(Data_DatFileName)
            FileInUse = False
        End If

        If Me.ProgressBarShowMail.Visible Then
            Me.ProgressBarShowMail.Visible = False
        End If

    End Function

    ''' <summary>
    ''' Returns False as soon as one index entry with at least eight fields has its .eml or .zip
    ''' file present. It returns True for a tag without "@", a missing index, an index with only
    ''' blank lines, entries with no files, or any exception, which is swallowed. Unlike the delete
    ''' methods it does not claim the index; it only sets the reading flag around the read.
    ''' </summary>
    Private Function TrashFolderEmpty(ByVal TrashFolderNode As String) As Boolean
        Dim SelectAccntName As String, SelectAccntPos As Integer
        Dim Data_FolderPath As String
        Dim strvalue() As String, SingleData() As String, SingleLine() As String
        Dim DatFileStreamReader As System.IO.StreamReader, LineCount As Integer, strData As String
        TrashFolderEmpty = True
        strvalue = Split(TrashFolderNode, "@")
        If strvalue.GetUpperBound(0) > 0 Then
            SelectAccntName = strvalue(0)
            SelectAccntPos = CInt(strvalue(1))
        Else
            Exit Function
        End If

        Data_FolderPath = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\" & SelectAccntName & "\"
        If FileExists(Data_FolderPath & SelectAccntName & g_DataFileExtension) Then
            Try
                LineCount = 0
                ' Only non-blank lines are kept, in SingleData(1..LineCount), with slot 0 unused.
                ReDim SingleData(LineCount)
                ' The reading flag is cleared in Finally even if opening or reading fails.
                SetFileIsReading(Data_FolderPath & SelectAccntName & g_DataFileExtension, True)
                Try
                    DatFileStreamReader = New System.IO.StreamReader(Data_FolderPath & SelectAccntName & g_DataFileExtension)
                    Do While (DatFileStreamReader.Peek <> -1)
                        Application.DoEvents()

                        strData = Trim(DatFileStreamReader.ReadLine)
                        'When shutting down computer, .dat file will end with empty line(s)! Without checking empty line, this
                        'will be detected as an empty folder as there is a blank line at the end of the file.
                        If Trim(strData) <> "" Then
                            LineCount = LineCount + 1
                            ReDim Preserve SingleData(LineCount)
                            SingleData(LineCount) = strData    'Do not trim value here!
                        End If
                    Loop
                Finally
                    If DatFileStreamReader IsNot Nothing Then DatFileStreamReader.Close()
                    DatFileStreamReader = Nothing
                    SetFileIsReading(Data_FolderPath & SelectAccntName & g_DataFileExtension, False)
                End Try

                If LineCount > 0 Then
                    Dim Index As Integer
                    ' Scans from the last entry back to the first and stops at the first entry
                    ' whose message file exists.
                    For Index = LineCount To 1 Step -1
                        Application.DoEvents()
                        SingleLine = Split(SingleData(Index), "<~|!>")
                        ' Field 0 is used untrimmed here, unlike in DeleteTrash and EmptyTrash;
                        ' lines with fewer than eight fields are skipped.
                        If SingleLine.GetUpperBound(0) > 6 Then
                            'SingleLine(0) = MailFileName
                            'SingleLine(1) = Unread 0-read,1-unread
                            'SingleLine(2) = Received date & time
                            'SingleLine(3) = Mail Subject
                            'SingleLine(4) = Mail From
                            'SingleLine(5) = Attachment Item 1:Yes,0:No
                            'SingleLine(6) = Mail.MessageID, Message-ID
                            'SingleLine(7) = Mail To, E-Mail that has been Forwarded to
                            If FileExists(Data_FolderPath & SingleLine(0) & ".eml") Then
                                TrashFolderEmpty = False
                                Exit Function
                            End If
                            If FileExists(Data_FolderPath & SingleLine(0) & ".zip") Then
                                TrashFolderEmpty = False
                                Exit Function
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If
    End Function

    ''' <summary>
    ''' The main menu and context menu delete items both route to DeleteMail.
    ''' </summary>
    Private Sub mnuDeleteMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteMail.Click, CMenuItemDeleteMail.Click
        DeleteMail()
    End Sub


    Private Sub TreeView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.Click
    End Sub


    ''' <summary>
    ''' EmptyTrash gets the tag of the context-menu node and updates the message list only when that
    ''' tag is also the selected node's tag.
    ''' </summary>
    Private Sub CMenuItemEmptyTrash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemEmptyTrash.Click
        EmptyTrash(ContextMenuNodeTag)
    End Sub

    ''' <summary>
    ''' Both the context menu item and a double-click on the attachment list open the attachment.
    ''' </summary>
    Private Sub CMenuItemAttachOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemAttachOpen.Click, ListViewAttach.DoubleClick
        OpenAttachment()
    End Sub

    ''' <summary>
    ''' On right-click the menu is cleared first and reattached only when attachments are listed, so
    ''' an empty list shows no context menu.
    ''' </summary>
    Private Sub ListViewAttach_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewAttach.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                ListViewAttach.ContextMenu = Nothing
                If ListViewAttach.Items.Count > 0 Then
                    ListViewAttach.ContextMenu = ContextMenuAttach
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' With one attachment selected it offers a save dialog preset with that name; with several it
    ''' asks for a folder and saves each under its own file name. AttachmentData is indexed by the
    ''' list item's Index, so the list order must match the array order.
    ''' </summary>
    Private Sub SaveAsAttachment()
        Dim Temp As String, iIndex As Integer
        Dim foldername As String
        If Me.ListViewAttach.SelectedItems.Count < 1 Then
            MsgBox("Please select the attachment to save.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Try
            ' The loop takes just the single selected item's text and index, then exits.
            If Me.ListViewAttach.SelectedItems.Count = 1 Then
                Dim olditem2 As ListViewItem
                For Each olditem2 In Me.ListViewAttach.SelectedItems
                    Temp = olditem2.Text
                    iIndex = olditem2.Index
                    Exit For
                Next

                SaveFileDialog1.FileName = Temp
                SaveFileDialog1.Filter = "Attachment (*.*)|"
                ' SaveFileDialog's default overwrite prompt covers an existing target here, unlike
                ' the multi-select path, which asks itself.
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    AttachmentData(iIndex).SaveAs(SaveFileDialog1.FileName, True)
                End If
            Else
                FolderBrowserDialog1.Description = ("Please select a folder to save the selected attachments.")
                ' A cancelled dialog, a blank path or a folder that does not exist ends the save
                ' with nothing written.
                If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
                foldername = FolderBrowserDialog1.SelectedPath
                If Trim(foldername) = "" Then Exit Sub
                If Not FolderExists(foldername) Then
                    Exit Sub
                End If
                Dim olditem1 As ListViewItem
                For Each olditem1 In Me.ListViewAttach.SelectedItems
                    Dim upper As Integer = AttachmentData.Length
                    ' Items are skipped when AttachmentData is empty or when the item's index is
                    ' greater than its length.
                    If AttachmentData.Length > 0 AndAlso olditem1.Index <= upper Then
                        Try
                            ' GetFileName drops any directory part of the item text, so every file
                            ' lands directly in the chosen folder.
                            Dim AttachName As String = System.IO.Path.GetFileName(olditem1.Text)
                            Dim TargetPath As String = foldername & "\" & AttachName
                            If FileExists(TargetPath) Then
                                ' Yes overwrites. No and Cancel both skip only this file, and the
                                ' loop goes on with the next one.
                                Dim tRet As DialogResult = MessageBox.Show(TargetPath & " already exists." & vbNewLine & "Do you want to replace it?", "Save Attachments", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                                If tRet = Windows.Forms.DialogResult.Yes Then
                                    AttachmentData(olditem1.Index).SaveAs(TargetPath, True)
                                End If
                            Else
                                AttachmentData(olditem1.Index).SaveAs(TargetPath, True)
                            End If
                        Catch ex As Exception
                            ' A failure on one attachment is reported, and the remaining
                            ' selections are still saved.
                            MsgBox(ex.Message, MsgBoxStyle.Critical)
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-SaveAsAttachment")
        End Try
    End Sub

    Private Sub CMenuItemAttachSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemAttachSaveAs.Click
        SaveAsAttachment()
    End Sub

    ''' <summary>
    ''' Opens frmFolderName as a modal dialog with ActionType set to 1.
    ''' </summary>
    Private Sub mnuNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewFolder.Click, CMenuItemNewFolder.Click
        Dim frm As New frmFolderName
        frm.ActionType = 1
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Creates a folder under the active account. It returns False and shows a message when the
    ''' name already exists or when any step throws; otherwise it returns True. The folder is
    ''' recorded by ModifyFolderDat, added as a tree node tagged "name@position" with image 6, and
    ''' given a directory if it has none. The tree is then re-sorted.
    ''' </summary>
    Public Function CreateNewFolder(ByVal NewFolder_In As String) As Boolean
        Dim NewFolder As String
        NewFolder = NewFolder_In
        CreateNewFolder = True
        Try
            If IsFolderNodeExist(ActiveAccntPos, NewFolder) Then
                MsgBox("Folder already exists.", MsgBoxStyle.Critical)
                CreateNewFolder = False
                Exit Function
            End If
            ModifyFolderDat(ActiveAccntPos, 1, NewFolder, "")
            ' Account positions start at 1 and root tree nodes start at 0, so position 2 adds the
            ' node under Nodes(1).
            Me.TreeView1.Nodes(ActiveAccntPos - 1).Nodes.Add(CreateTVNode(NewFolder & "@" & ActiveAccntPos, NewFolder, 6, 6))  'add new folder to show

            Dim OldTag As String
            ' An existing directory of the same name is reused instead of recreated.
            If Not FolderExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ActiveAccntPos) & "\" & NewFolder) Then
                MkDir(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ActiveAccntPos) & "\" & NewFolder)
            End If
            NumFolderCreate = NumFolderCreate + 1
            OldTag = Me.TreeView1.SelectedNode.Tag  'we need to compare after sortd treeview in sub SortTreeview

            SortTreeview()
            ' If sorting changed which node is selected, the message list is reloaded for the
            ' newly selected folder's name; a tag without "@" skips the reload.
            If OldTag <> Me.TreeView1.SelectedNode.Tag Then
                Dim strvalue() As String
                strvalue = Split(Me.TreeView1.SelectedNode.Tag, "@")
                If strvalue.GetUpperBound(0) > 0 Then
                    ShowMail(strvalue(0))
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-CreateNewFolder")
            CreateNewFolder = False
        End Try
    End Function

End Class
