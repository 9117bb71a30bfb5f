' Moves or deletes one stored message in an account folder and keeps that folder's index file and
' the list view in step. Each folder holds message files named by FileID with an .eml or .zip
' extension, plus an index file. Each index line holds fields joined by "<~|!>", and the first
' field is the FileID. Both functions read the whole index and then write a queue file: a full
' replacement copy ("Rep") when they hold the index's in-use mark, or only the FileIDs to delete,
' ended by "Done." ("QueDel"), when someone else holds it. Each mark this code takes is tracked by
' a flag so that FreeFileInUse releases it before the function returns.
Imports EAGetMail
Imports System.IO



Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SelectNodeTag is "folder@accountIndex" for the folder the message is in now, and FileID_In
    ''' picks the message. Returns True on completion, including when that folder's index never
    ''' appears. Returns False on early exits, when the FolderName(3) index is busy, or after an
    ''' error.
    ''' </summary>
    Public Function MoveMailToTrash(ByVal SelectNodeTag As String, ByVal FileID_In As String) As Boolean

        Dim SRCFileBase As String
        Dim DestFileBase As String
        Dim foldeIDSel As Integer
        Dim SelectedNodeAccntTxtInd As Integer
        Dim ExtractFailerToDone As Boolean
        Dim LocateIndex As Integer
        Dim tagstr As String()
        Dim MoveFileExt As String
        Dim SelectedNodeTxt As String
        Dim SrcNeedFree As Boolean
        Dim MyArr() As String
        Dim m_reader As StreamReader
        Dim m_ReplaceWriter As StreamWriter
        Dim m_AddWriter As StreamWriter
        Dim MailContent As String
        Dim FolderMode As Short = 0
        Dim MailCounterReader As Integer = 0
        MailContent = ""
        LocateIndex = -1
        ExtractFailerToDone = False
        Dim AllFileID() As String
        Dim DestDatFile As String
        Dim DestNeedFree As Boolean = False
        SrcNeedFree = False
        Dim SelectedNodeFolNameTxt As String
        Dim SrcDatFileIsInUse As Boolean
        Dim DestDatFileIsInUse As Boolean
        Dim QueuFilBase As String
        Dim QueueStr As String
        Dim j As Integer
        Dim SearchKW As String
        Dim st2 As Integer

        Try
            MoveMailToTrash = False
            ' A tag without "@" gives a one-element array, so the function returns False without
            ' touching any file.
            MyArr = Split(SelectNodeTag, "@")

            If MyArr.GetUpperBound(0) > 0 Then
                SelectedNodeFolNameTxt = MyArr(0)
                SelectedNodeAccntTxtInd = CInt(MyArr(1))
            Else
                Exit Function
            End If

            ' FolderMode 1 means the tagged folder is the one shown, so its list row is removed
            ' afterwards. 2 means the FolderName(3) folder of that account is shown, so a row is
            ' added. 0 leaves the list view alone.
            If SelectNodeTag = TreeView1.SelectedNode.Tag Then
                FolderMode = 1
            ElseIf FolderName(3) & "@" & MyArr(1) = TreeView1.SelectedNode.Tag Then
                FolderMode = 2
            End If

            If FolderMode = 1 Then
                '== Exit function if no message in listview

                If lvMessages.Items.Count < 1 Then Exit Function
            End If

            SelectedNodeTxt = FolderName(3)

            foldeIDSel = CInt(MyArr(1))

            ' SRCFileBase and MoveFileExt point at the FolderName(3) folder, which receives the
            ' message. DestFileBase and DestDatFile point at the tagged folder, which loses it.
            SRCFileBase = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(foldeIDSel) & "\" & SelectedNodeTxt & "\" & SelectedNodeTxt & g_DataFileExtension
            MoveFileExt = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(foldeIDSel) & "\" & SelectedNodeTxt & "\"


            ' Index 0 stays unused; index lines are stored from 1 so that j can run from 1 to
            ' MailCounterReader.
            ReDim AllFileID(MailCounterReader)

            DestFileBase = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedNodeAccntTxtInd) & "\" & SelectedNodeFolNameTxt & "\" & SelectedNodeFolNameTxt & g_DataFileExtension

            DestDatFile = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedNodeAccntTxtInd) & "\" & SelectedNodeFolNameTxt & "\"

            WaitFileToExists(DestFileBase)

            ' If the tagged folder's index still does not exist after waiting, nothing is moved
            ' and the result is True.
            If FileExists(DestFileBase) Then
                If CheckFileInUse(DestFileBase, "MoveMailToTrash") Then Exit Function
                ' A False result is treated as a mark this call now owns, so DestNeedFree
                ' guarantees a later FreeFileInUse; True means another holder has the index and
                ' changes must be queued.
                DestDatFileIsInUse = CheckSetFileInUse(DestFileBase)

                If Not DestDatFileIsInUse Then
                    DestNeedFree = True
                End If

                ' Same ownership rule for the FolderName(3) index, tracked by SrcNeedFree.
                SrcDatFileIsInUse = CheckSetFileInUse(SRCFileBase)
                If Not SrcDatFileIsInUse Then
                    SrcNeedFree = True
                End If

                ' The reading flag is cleared in the Finally even if ReadLine throws.
                SetFileIsReading(DestFileBase, True)

                Try
                    m_reader = New StreamReader(DestFileBase)
                    Do While m_reader.Peek <> -1
                        MailCounterReader = MailCounterReader + 1
                        ReDim Preserve AllFileID(MailCounterReader)
                        AllFileID(MailCounterReader) = Trim(m_reader.ReadLine())
                    Loop
                Finally
                    If m_reader IsNot Nothing Then m_reader.Close()
                    m_reader = Nothing
                    SetFileIsReading(DestFileBase, False)
                End Try

                ' An empty index has nothing to move and goes straight to releasing the marks.
                If MailCounterReader > 0 Then

                    ' Exit Try leaves the outer Try before the result becomes True, so a busy
                    ' FolderName(3) index returns False; marks taken above are released after the
                    ' Try.
                    If CheckFileInUse(SRCFileBase, "MoveMailToTrash") Then Exit Try

                    ' With the tagged index held elsewhere only FileIDs to delete are queued; with
                    ' it held here a replacement copy of the surviving lines is written. The
                    ' FolderName(3) side always gets a "QueAdd" queue for the moved line.
                    If DestDatFileIsInUse Then
                        QueueStr = GetValidQueueFile(DestFileBase, "QueDel")
                    Else
                        QueueStr = GetValidQueueFile(DestFileBase, "Rep")
                    End If

                    QueuFilBase = GetValidQueueFile(SRCFileBase, "QueAdd")
                    m_AddWriter = New StreamWriter(QueuFilBase, False)
                    m_ReplaceWriter = New StreamWriter(QueueStr, False)
                    For j = 1 To MailCounterReader
                        Try

                            Application.DoEvents()
                            tagstr = Split(AllFileID(j), "<~|!>")

                            ' A line with fewer than eight fields, or whose message file exists as
                            ' neither .eml nor .zip, is written to no queue. In Rep mode it
                            ' therefore drops out of the rewritten index.
                            If tagstr.GetUpperBound(0) > 6 Then
                                SearchKW = ""
                                If FileExists(DestDatFile & Trim(tagstr(0)) & ".eml") Then
                                    SearchKW = ".eml"
                                ElseIf FileExists(DestDatFile & Trim(tagstr(0)) & ".zip") Then
                                    SearchKW = ".zip"
                                End If

                                If SearchKW <> "" Then
                                    If Trim(tagstr(0)) = Trim(FileID_In) Then

                                        MailContent = AllFileID(j)

                                        ' ExtractFailerToDone is passed to LVAdd when the
                                        ' FolderName(3) folder is shown.
                                        If SearchKW = ".zip" Then
                                            ExtractFailerToDone = True
                                        End If

                                        Try
                                            ' A failed move only shows a message box. The
                                            ' existence check below then decides whether the entry
                                            ' moves or stays.
                                            System.IO.File.Move(DestDatFile & Trim(tagstr(0)) & SearchKW, MoveFileExt & Trim(tagstr(0)) & SearchKW)
                                        Catch ex As Exception
                                            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-MoveMailToTrash")
                                        End Try

                                        ' Success is judged by the file now sitting in the
                                        ' FolderName(3) folder. The full line is queued for adding
                                        ' there, and in QueDel mode the FileID is queued for
                                        ' removal here. In Rep mode, leaving the line out of the
                                        ' replacement is what removes it.
                                        If FileExists(MoveFileExt & Trim(tagstr(0)) & SearchKW) Then
                                            m_AddWriter.WriteLine(AllFileID(j))

                                            '== Remove FileID from the source folder
                                            If DestDatFileIsInUse Then
                                                m_ReplaceWriter.WriteLine(Trim(tagstr(0)))
                                            End If

                                        Else
                                            '== Keep FileID in the source folder if move unsuccessful

                                            If Not DestDatFileIsInUse Then
                                                m_ReplaceWriter.WriteLine(AllFileID(j))
                                            End If

                                        End If
                                    Else
                                        ' Every other message keeps its line in the replacement
                                        ' copy; in QueDel mode nothing is written for it, so its
                                        ' entry stays.
                                        If Not DestDatFileIsInUse Then
                                            m_ReplaceWriter.WriteLine(AllFileID(j))
                                        End If
                                    End If
                                End If

                            End If
                        Catch ex As Exception

                        End Try
                    Next j

                    ' Only the QueDel queue and the add queue end with "Done."; the Rep file is a
                    ' plain copy of lines.
                    If DestDatFileIsInUse Then
                        m_ReplaceWriter.WriteLine("Done.")
                    End If

                    m_AddWriter.WriteLine("Done.")

                    m_ReplaceWriter.Close()
                    m_ReplaceWriter = Nothing

                    m_AddWriter.Close()
                    m_AddWriter = Nothing

                    '== Remove FileID from the source folder DAT file

                    If DestDatFileIsInUse Then
                        ' Try again to take the mark. If another holder still has it, the QueDel
                        ' queue stays on disk unapplied; otherwise it is applied now and the mark
                        ' is released.
                        DestDatFileIsInUse = CheckSetFileInUse(DestFileBase)
                        If Not DestDatFileIsInUse Then
                            Try
                                DestNeedFree = True
                                QueueDatFileProcess(DestFileBase)
                            Catch ex As Exception

                            End Try

                            FreeFileInUse(DestFileBase)

                            DestNeedFree = False
                        End If

                    Else

                        Try
                            ' A failed merge propagates to the outer Catch, which releases both
                            ' marks and returns False.
                            CombineQueueDatFile(DestFileBase, QueueStr)
                        Catch ex As Exception
                            Throw
                        End Try
                        FreeFileInUse(DestFileBase)

                        DestNeedFree = False

                    End If

                    '== Add FileID to the Trash DAT file
                    If SrcDatFileIsInUse Then
                        ' Same retry for the FolderName(3) index: the add queue is applied only if
                        ' the mark can now be taken.
                        SrcDatFileIsInUse = CheckSetFileInUse(SRCFileBase)
                        If Not SrcDatFileIsInUse Then
                            Try
                                SrcNeedFree = True
                                QueueDatFileProcess(SRCFileBase)
                            Catch ex As Exception

                            End Try

                            FreeFileInUse(SRCFileBase)
                            SrcNeedFree = False

                        End If
                    Else

                        Try
                            ' With the mark held here, the add queue is applied at once. Errors
                            ' from it are ignored, but the mark is still released.
                            QueueDatFileProcess(SRCFileBase)
                        Catch ex As Exception

                        End Try
                        FreeFileInUse(SRCFileBase)
                        SrcNeedFree = False

                    End If


                    If FolderMode = 1 Then

                        ' Only the first row whose SubItems(5) text equals the FileID is removed.
                        For st2 = 0 To lvMessages.Items.Count - 1

                            If Trim(FileID_In) = Trim(lvMessages.Items(st2).SubItems(5).Text) Then
                                SkipShowMsg = True
                                lvMessages.Items(st2).Remove()

                                ' LocateIndex is recorded only when the removed row was the
                                ' message currently shown (g_FileID), so the selection moves only
                                ' in that case.
                                If Trim(FileID_In) = Trim(g_FileID) Then
                                    LocateIndex = st2
                                    Exit For
                                Else
                                    Exit For
                                End If

                            End If
                        Next st2

                        If LocateIndex > -1 Then
                            If lvMessages.Items.Count > 0 Then
                                If LocateIndex > 0 Then
                                    ' Select the row that slid into the removed position, or the
                                    ' previous one if the removed row was last. Example: with 5
                                    ' rows and LocateIndex 4, 4 rows remain and 3 = 4-1, so row 3
                                    ' is selected; with LocateIndex 2, the new row 2 is selected.
                                    If (LocateIndex - 1) = (lvMessages.Items.Count - 1) Then
                                        lvMessages.Items(LocateIndex - 1).Selected = True
                                    Else
                                        lvMessages.Items(LocateIndex).Selected = True
                                    End If
                                ElseIf LocateIndex = 0 Then
                                    lvMessages.Items(LocateIndex).Selected = True
                                End If

                            Else
                                ' The list is now empty, so the preview and header fields are
                                ' cleared.
                                HtmlMail.Navigate("about:blank")
                                Me.ListViewAttach.Items.Clear()
                                Me.txtFrom.Text = ""
                                Me.txtTo.Text = ""
                                Me.txtSub.Text = ""
                                Me.txtCc.Text = ""
                                Me.lblAttachment.Text = ""
                            End If
                        End If


                    ElseIf FolderMode = 2 Then
                        ' MailContent is still empty if no line matched; splitting it gives one
                        ' field, so LVAdd is skipped. Otherwise the moved line's fields are
                        ' reordered into LVAdd's arguments.
                        tagstr = Split(MailContent, "<~|!>")
                        If tagstr.GetUpperBound(0) > 6 Then
                            LVAdd(tagstr(1), tagstr(4), tagstr(3), tagstr(5), tagstr(0), tagstr(1), tagstr(2), tagstr(7), tagstr(6), False, ExtractFailerToDone)
                        End If
                        ' When the added row is the only one in the list, it becomes selected.
                        If lvMessages.Items.Count = 1 Then
                            lvMessages.Items(0).Selected = True
                        End If
                    End If
                    '== No FileID exists in the source folder DAT file
                Else
                    ' No queue work is needed here; only marks this call holds are released.
                    If Not DestDatFileIsInUse Then
                        FreeFileInUse(DestFileBase)
                        DestNeedFree = False
                    End If

                    If Not SrcDatFileIsInUse Then
                        FreeFileInUse(SRCFileBase)
                        SrcNeedFree = False
                    End If

                End If

            End If
            MoveMailToTrash = True
        Catch ex As Exception
            ' Release any marks still held, then report the error; the result stays False.
            If DestNeedFree Then
                FreeFileInUse(DestFileBase)
                DestNeedFree = False
            End If

            If SrcNeedFree Then
                FreeFileInUse(SRCFileBase)
                SrcNeedFree = False
            End If
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveMailToTrash")
        End Try

        ' Releases on the normal path whatever is still flagged, for example after the Exit Try on
        ' a busy FolderName(3) index.
        If DestNeedFree Then
            FreeFileInUse(DestFileBase)
            DestNeedFree = False
        End If

        If SrcNeedFree Then
            FreeFileInUse(SRCFileBase)
            SrcNeedFree = False
        End If
    End Function

    ''' <summary>
    ''' Deletes one message file from the tagged folder and removes its index line, using the same
    ''' queue scheme as MoveMailToTrash on a single index. Returns True on completion or when the
    ''' index never appears, and False on early exits or an error.
    ''' </summary>
    Public Function DelIndividuMsg(ByVal SelectNodeTag As String, ByVal FileID_In As String) As Boolean

        Dim strFileNameDat As String
        Dim foldeIDSel As Integer
        Dim tagstr As String()
        Dim MyArr() As String
        Dim m_reader2 As StreamReader
        Dim m_Writer As StreamWriter
        Dim SkipDelCurrMsg As Boolean = False
        Dim MailCounterReader As Integer = 0

        '== FileID array counter for Tagstring or Msgsource

        Dim AllFileID() As String
        Dim TrashDir As String
        Dim NeedDatRemoveCheck As Boolean = False
        Dim foldeNameSel As String
        Dim LocateIndex As Integer
        Dim isRead As Boolean
        Dim QueueStr As String
        Dim j As Integer
        Dim SearchKW As String
        Dim st2 As Integer

        Try
            DelIndividuMsg = False

            ' When True the shown list row is removed afterwards; the file itself is deleted
            ' either way.
            If SelectNodeTag = TreeView1.SelectedNode.Tag Then
                SkipDelCurrMsg = True
            End If

            '== Exit function if no message in listview

            If SkipDelCurrMsg Then
                If lvMessages.Items.Count < 1 Then Exit Function
            End If

            MyArr = Split(SelectNodeTag, "@")

            If MyArr.GetUpperBound(0) > 0 Then
                foldeNameSel = MyArr(0)
                foldeIDSel = CInt(MyArr(1))
            Else
                Exit Function
            End If

            LocateIndex = -1
            ReDim AllFileID(MailCounterReader)

            strFileNameDat = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(foldeIDSel) & "\" & foldeNameSel & "\" & foldeNameSel & g_DataFileExtension

            ' TrashDir is the tagged folder's own directory, where the message files sit next to
            ' the index.
            TrashDir = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(foldeIDSel) & "\" & foldeNameSel & "\"


            WaitFileToExists(strFileNameDat)

            If FileExists(strFileNameDat) Then
                If CheckFileInUse(strFileNameDat, "frmmain-DelIndividuMsg") Then Exit Function
                ' isRead True means another holder has the index, so deletions are queued as bare
                ' FileIDs. False means this call owns the mark, and NeedDatRemoveCheck ensures it
                ' is freed.
                isRead = CheckSetFileInUse(strFileNameDat)

                If Not isRead Then
                    NeedDatRemoveCheck = True
                End If
                SetFileIsReading(strFileNameDat, True)

                Try
                    m_reader2 = New StreamReader(strFileNameDat)

                    Do While m_reader2.Peek <> -1
                        MailCounterReader = MailCounterReader + 1
                        ReDim Preserve AllFileID(MailCounterReader)
                        AllFileID(MailCounterReader) = Trim(m_reader2.ReadLine())
                    Loop
                Finally
                    If m_reader2 IsNot Nothing Then m_reader2.Close()
                    m_reader2 = Nothing
                    SetFileIsReading(strFileNameDat, False)
                End Try

                ' An empty index skips all queue work and only releases the mark.
                If MailCounterReader > 0 Then

                    If isRead Then
                        QueueStr = GetValidQueueFile(strFileNameDat, "QueDel")
                    Else
                        QueueStr = GetValidQueueFile(strFileNameDat, "Rep")
                    End If

                    m_Writer = New StreamWriter(QueueStr, False)

                    For j = 1 To MailCounterReader

                        Try

                            Application.DoEvents()
                            ' With binary compare the separator has to match exactly.
                            tagstr = Split(AllFileID(j), "<~|!>", -1, CompareMethod.Binary)

                            If tagstr.GetUpperBound(0) > 6 Then
                                SearchKW = ""
                                If FileExists(TrashDir & Trim(tagstr(0)) & ".eml") Then
                                    SearchKW = ".eml"
                                ElseIf FileExists(TrashDir & Trim(tagstr(0)) & ".zip") Then
                                    SearchKW = ".zip"
                                End If

                                If SearchKW <> "" Then
                                    If Trim(tagstr(0)) = Trim(FileID_In) Then
                                        Try
                                            ' If the delete throws, Rep mode keeps the line, and
                                            ' the rethrow reaches the per-line Catch, which shows
                                            ' the error and goes on to the next line. In QueDel
                                            ' mode nothing is queued for it, so the entry stays.
                                            System.IO.File.Delete(TrashDir & Trim(tagstr(0)) & SearchKW)
                                        Catch ex As Exception
                                            If Not isRead Then m_Writer.WriteLine(AllFileID(j))
                                            Throw
                                        End Try
                                        ' After a successful delete the entry goes away, by
                                        ' queuing its FileID in QueDel mode or by leaving it out
                                        ' of the replacement in Rep mode.
                                        If isRead Then
                                            m_Writer.WriteLine(Trim(tagstr(0)))
                                        End If
                                    Else
                                        If Not isRead Then
                                            m_Writer.WriteLine(AllFileID(j))
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-DelIndividuMsg")
                        End Try
                    Next j

                    ' Only the QueDel queue gets the "Done." terminator.
                    If isRead Then
                        m_Writer.WriteLine("Done.")
                    End If
                    m_Writer.Close()
                    m_Writer = Nothing

                    If isRead Then
                        ' Try again to take the mark. If it is still held elsewhere, the QueDel
                        ' queue stays on disk unapplied.
                        isRead = CheckSetFileInUse(strFileNameDat)
                        If Not isRead Then
                            Try
                                NeedDatRemoveCheck = True
                                QueueDatFileProcess(strFileNameDat)
                            Catch ex As Exception

                            End Try
                            FreeFileInUse(strFileNameDat)
                            NeedDatRemoveCheck = False
                        End If
                    Else

                        Try
                            ' A failed merge propagates to the outer Catch, which frees the mark
                            ' and returns False.
                            CombineQueueDatFile(strFileNameDat, QueueStr)
                        Catch ex As Exception
                            Throw
                        End Try
                        FreeFileInUse(strFileNameDat)
                        NeedDatRemoveCheck = False
                    End If

                    ' Same list update as in MoveMailToTrash: remove the matching row, then, if it
                    ' was the shown message, select its neighbour or clear the preview.
                    If SkipDelCurrMsg Then
                        For st2 = 0 To lvMessages.Items.Count - 1
                            If Trim(FileID_In) = Trim(lvMessages.Items(st2).SubItems(5).Text) Then
                                SkipShowMsg = True
                                lvMessages.Items(st2).Remove()

                                If Trim(FileID_In) = Trim(g_FileID) Then
                                    LocateIndex = st2
                                    Exit For
                                Else
                                    Exit For
                                End If

                            End If
                        Next st2

                        If LocateIndex > -1 Then
                            If lvMessages.Items.Count > 0 Then
                                If LocateIndex > 0 Then
                                    ' Example: with 3 rows and LocateIndex 2, 2 rows remain and 1
                                    ' = 2-1, so row 1 is selected.
                                    If (LocateIndex - 1) = (lvMessages.Items.Count - 1) Then
                                        lvMessages.Items(LocateIndex - 1).Selected = True
                                    Else
                                        lvMessages.Items(LocateIndex).Selected = True
                                    End If
                                ElseIf LocateIndex = 0 Then
                                    lvMessages.Items(LocateIndex).Selected = True
                                End If
                            Else
                                HtmlMail.Navigate("about:blank")
                                Me.ListViewAttach.Items.Clear()
                                Me.txtFrom.Text = ""
                                Me.txtTo.Text = ""
                                Me.txtSub.Text = ""
                                Me.txtCc.Text = ""
                                Me.lblAttachment.Text = ""
                            End If

                        End If
                    End If

                Else
                    ' Only a mark this call owns is released; with isRead True there is none to
                    ' free.
                    If Not isRead Then
                        FreeFileInUse(strFileNameDat)
                        NeedDatRemoveCheck = False
                    End If
                End If
            End If
            DelIndividuMsg = True
        Catch ex As Exception
            ' Free the mark if still held before reporting; the result stays False.
            If NeedDatRemoveCheck Then
                FreeFileInUse(strFileNameDat)
                NeedDatRemoveCheck = False
            End If
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-DelIndividuMsg")
        End Try

        ' Normal-path release for a mark that is still flagged.
        If NeedDatRemoveCheck Then
            FreeFileInUse(strFileNameDat)
            NeedDatRemoveCheck = False
        End If
    End Function


End Class
