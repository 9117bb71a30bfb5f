' Moves one re-sent message from a source folder to the destination folder FolderName(2) of an
' account, updating both folders' index files, the message body file and the visible message list.
' The index record whose first field equals the message id is pulled out of the source index and
' appended to the destination index. Each change goes through a queue file from GetValidQueueFile,
' which is either applied at once or left unapplied. CheckFileInUse and CheckSetFileInUse guard
' both indexes, and the SrcFileInUse and DstFileInUse flags record which claims this call must
' release with FreeFileInUse on every exit. Numbered TestSendMailProblem calls and LogSend lines
' trace progress through the steps.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region "Methods - Move OutboxToSent"
    '================================================================================
    ' Propose   : move email from outbox to sent items after re-send.
    '================================================================================
    Public Function MoveOutboxToSent(ByVal FileId As String, ByVal Folder_In As String, ByVal AccntPos_In As Integer) As Boolean
        Dim x As Integer
        Dim Tmp() As String, q0 As Integer, QueueSentWriteFilePath As String, QueueSent As Boolean
        Dim QueueOutbox As Boolean, QueueOutboxQueueDatFile As String, SrcFileInUse As Boolean, DstFileInUse As Boolean, MoveStr As String
        Dim sr As StreamReader, OutboxFilePath, SentFilePath As String, ErrLine() As String, sw As StreamWriter
        Dim ArrStr() As String
        Dim LstVwIdx As Integer, SelIdx As Integer

        ' Returns False only when either index file is reported in use before anything is read or
        ' written. Every other path returns True, including those that end in a caught exception.
        MoveOutboxToSent = True 'False means file in use
        LogSend("MoveOutboxTosent begin at fileID :" & FileId)

        ' Takes the drive letter of the startup path, so an application under C:\App removes
        ' C:\testSend.txt before the numbered step markers start.
        If FileExists(VB.Left(Application.StartupPath, 1) & ":\testSend.txt") Then
            Kill(VB.Left(Application.StartupPath, 1) & ":\testSend.txt")
        End If
        Call TestSendMailProblem("1")
        q0 = 0

        ' Both index paths follow startup\UserFolder\account\folder\folder plus
        ' g_DataFileExtension, with FolderName(2) as the destination folder.
        OutboxFilePath = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & Folder_In & g_DataFileExtension
        SentFilePath = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & FolderName(2) & "\" & FolderName(2) & g_DataFileExtension

        SrcFileInUse = False
        DstFileInUse = False

        Try
            ' Tmp(0) stays unused. Records are stored from index 1, so q0 is both the last index
            ' and the record count.
            ReDim Tmp(q0)
            Call TestSendMailProblem("2")
            Call WaitFileToExists(OutboxFilePath)
            Call TestSendMailProblem("3")
            ' If the source index still does not exist after waiting, all index work is skipped
            ' and only the body file move and list update run.
            If FileExists(OutboxFilePath) = True Then
                ' Either index being busy ends the call here with False and nothing changed.
                If CheckFileInUse(OutboxFilePath, "MoveOutboxToSent") = True Then
                    MoveOutboxToSent = False
                    Exit Function
                End If
                If CheckFileInUse(SentFilePath, "MoveOutboxToSent") = True Then
                    MoveOutboxToSent = False
                    Exit Function
                End If
                Call TestSendMailProblem("4")
                ' When CheckSetFileInUse returns False, the outbox is treated as claimed by this
                ' call and SrcFileInUse is set so the claim is released later. True leads to the
                ' queued-delete path below.
                QueueOutbox = CheckSetFileInUse(OutboxFilePath)
                If QueueOutbox = True Then
                Else
                    SrcFileInUse = True
                End If
                LogSend("MoveOutboxTosent SrcFolderPath exists")
                Call TestSendMailProblem("5")
                ' The reading flag is set only around the read loop. Each line is trimmed and
                ' stored from Tmp(1) upward.
                Call SetFileIsReading(OutboxFilePath, True)
                Call TestSendMailProblem("6")
                sr = New StreamReader(OutboxFilePath)
                Do While sr.Peek <> -1
                    q0 = q0 + 1
                    ReDim Preserve Tmp(q0)
                    Tmp(q0) = Trim(sr.ReadLine)
                Loop
                Call TestSendMailProblem("7")
                sr.Close()
                sr = Nothing
                Call TestSendMailProblem("8")
                Call SetFileIsReading(OutboxFilePath, False)
                Call TestSendMailProblem("9")
                ' An empty index (q0 = 0) writes no queue file and only releases the outbox claim,
                ' if one is held.
                If q0 > 0 Then
                    Call TestSendMailProblem("10")
                    ' With the outbox busy, a "QueDel" queue file lists only ids to delete.
                    ' Otherwise a "Rep" file receives the full replacement content of the index.
                    If QueueOutbox = True Then
                        QueueOutboxQueueDatFile = GetValidQueueFile(OutboxFilePath, "QueDel")
                    Else
                        QueueOutboxQueueDatFile = GetValidQueueFile(OutboxFilePath, "Rep")
                    End If
                    LogSend("MoveOutboxTosent start SrcFileInUse:" & QueueOutbox)
                    Call TestSendMailProblem("11")
                    sw = New StreamWriter(QueueOutboxQueueDatFile, False)

                    For x = 1 To q0
                        ' A failure on one record is swallowed, so the rest of the index is still
                        ' written.
                        Try
                            ' Records are split on the <~|!> delimiter, and only those with at
                            ' least eight fields are considered. A record with fields 0..7 has
                            ' upper bound 7 and passes; one with fields 0..6 is neither matched
                            ' nor copied into the replacement.
                            ErrLine = Split(Tmp(x), "<~|!>", , VB.CompareMethod.Binary)
                            If ErrLine.GetUpperBound(0) > 6 Then
                                If Trim(ErrLine(0)) = FileId Then
                                    ' Field 0 is the message id. The matching record is kept in
                                    ' MoveStr for the destination index, and if several match, the
                                    ' last one wins. In replacement mode the match is simply not
                                    ' written, which removes it.
                                    MoveStr = Tmp(x)
                                    If QueueOutbox = True Then
                                        sw.WriteLine(Trim(ErrLine(0)))
                                    End If
                                ElseIf QueueOutbox = True Then
                                Else
                                    sw.WriteLine(Tmp(x))
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next x
                    Call TestSendMailProblem("12")
                    If QueueOutbox = True Then
                        ' The Done. line closes a delete queue file. The add queue file for the
                        ' destination index ends with the same marker.
                        sw.WriteLine("Done.")
                        Call TestSendMailProblem("13")
                    End If
                    sw.Close()
                    sw = Nothing
                    Call TestSendMailProblem("14")
                    If QueueOutbox = True Then
                        Call TestSendMailProblem("15")
                        ' The outbox is checked again after the queue file is written. If it can
                        ' now be claimed, the queue is applied immediately with
                        ' QueueDatFileProcess and the claim released; otherwise the queue file is
                        ' left unapplied here.
                        QueueOutbox = CheckSetFileInUse(OutboxFilePath)
                        Call TestSendMailProblem("16")
                        If QueueOutbox = True Then
                        Else
                            Try
                                SrcFileInUse = True
                                Call TestSendMailProblem("17")
                                QueueDatFileProcess(OutboxFilePath)
                                Call TestSendMailProblem("18")
                            Catch ex As Exception
                            End Try
                            Call TestSendMailProblem("19")
                            FreeFileInUse(OutboxFilePath)
                            SrcFileInUse = False
                            Call TestSendMailProblem("20")
                        End If
                    Else
                        Try
                            Call TestSendMailProblem("21")
                            ' While holding the claim, the replacement file is merged into the
                            ' outbox index by CombineQueueDatFile. A failure is shown to the user,
                            ' but the claim is still released.
                            CombineQueueDatFile(OutboxFilePath, QueueOutboxQueueDatFile)
                            Call TestSendMailProblem("22")
                        Catch ex As Exception
                            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-MoveOutboxToSent")
                        End Try
                        Call TestSendMailProblem("23")
                        FreeFileInUse(OutboxFilePath)
                        SrcFileInUse = False
                        Call TestSendMailProblem("24")
                    End If
                    ' MoveStr is Nothing when no record matched. VB compares Nothing equal to an
                    ' empty string, so in that case the destination index is untouched.
                    If MoveStr <> "" Then
                        Call TestSendMailProblem("25")
                        Call TestSendMailProblem("26")
                        QueueSent = CheckSetFileInUse(SentFilePath)
                        If QueueSent = True Then
                        Else
                            DstFileInUse = True
                        End If
                        LogSend("MoveOutboxTosent start DstFileInUse:" & QueueSent)
                        Call TestSendMailProblem("27")
                        ' The "QueAdd" file holds the moved record followed by Done. The same
                        ' claim-or-defer logic used for the outbox decides whether it is applied
                        ' now.
                        QueueSentWriteFilePath = GetValidQueueFile(SentFilePath, "QueAdd")
                        Call TestSendMailProblem("28")
                        sw = New StreamWriter(QueueSentWriteFilePath, False)
                        sw.WriteLine(MoveStr)
                        sw.WriteLine("Done.")
                        sw.Close()
                        sw = Nothing
                        Call TestSendMailProblem("29")
                        If QueueSent = True Then
                            Call TestSendMailProblem("30")
                            QueueSent = CheckSetFileInUse(SentFilePath)
                            If QueueSent = True Then
                            Else
                                Try
                                    DstFileInUse = True
                                    Call TestSendMailProblem("31")
                                    QueueDatFileProcess(SentFilePath)
                                    Call TestSendMailProblem("32")
                                Catch ex As Exception
                                End Try
                                Call TestSendMailProblem("33")
                                FreeFileInUse(SentFilePath)
                                DstFileInUse = False
                                Call TestSendMailProblem("34")
                            End If
                        Else
                            ' Here the destination index was already claimed at the first check,
                            ' so the add queue is applied straight away.
                            Try
                                Call TestSendMailProblem("35")
                                QueueDatFileProcess(SentFilePath)
                                Call TestSendMailProblem("36")
                            Catch ex As Exception
                            End Try
                            Call TestSendMailProblem("37")
                            FreeFileInUse(SentFilePath)
                            DstFileInUse = False
                            Call TestSendMailProblem("38")
                        End If
                    End If
                Else
                    If QueueOutbox = True Then
                    Else
                        Call TestSendMailProblem("39")
                        FreeFileInUse(OutboxFilePath)
                        SrcFileInUse = False
                        Call TestSendMailProblem("40")
                    End If
                End If
            End If
            LogSend("MoveOutboxTosent start move file")
            Call TestSendMailProblem("41")
            ' From here QueueSent is reused as a flag that is True only when the body was a .zip
            ' file. It is passed to LVAdd as its last argument.
            QueueSent = False
            ' The body is looked up as id.eml first, then id.zip. File.Move fails when the target
            ' exists, so an existing destination copy is overwritten with File.Copy and the source
            ' deleted instead.
            If FileExists(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & FileId & ".eml") = True Then
                Call TestSendMailProblem("42")
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & FolderName(2) & "\" & FileId & ".eml") = True Then
                    System.IO.File.Copy(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & FileId & ".eml", Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & FolderName(2) & "\" & FileId & ".eml", True)
                    File.Delete(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & FileId & ".eml")
                Else
                    System.IO.File.Move(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & FileId & ".eml", Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & FolderName(2) & "\" & FileId & ".eml")
                End If
                Call TestSendMailProblem("43")
            ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & FileId & ".zip") = True Then
                Call TestSendMailProblem("44")
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & FolderName(2) & "\" & FileId & ".zip") = True Then
                    System.IO.File.Copy(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & FileId & ".zip", Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & FolderName(2) & "\" & FileId & ".zip", True)
                    File.Delete(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & FileId & ".zip")
                Else
                    System.IO.File.Move(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & Folder_In & "\" & FileId & ".zip", Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & FolderName(2) & "\" & FileId & ".zip")
                End If
                Call TestSendMailProblem("45")
                QueueSent = True
            End If
            ' The selected tree node's Tag is read as folder@accountIndex. The list view is
            ' adjusted only when the node belongs to the same account, and the unread updates
            ' below run only when the Tag contains an @.
            ArrStr = Split(TreeView1.SelectedNode.Tag, "@", , VB.CompareMethod.Binary)
            LogSend("MoveOutboxTosent start showmail")
            Call TestSendMailProblem("46")
            If ArrStr.GetUpperBound(0) > 0 Then
                ' Option Strict Off lets the text after @ convert implicitly to Integer.
                ' Non-numeric text would throw and end in the general handler.
                LstVwIdx = ArrStr(1)
                If LstVwIdx = AccntPos_In Then
                    If ArrStr(0) = Folder_In Then

                        ' SelIdx stays -1 unless the removed row was selected. The loop searches
                        ' backwards and stops at the first row whose sub-item 5 matches the id.
                        SelIdx = -1
                        For x = lvMessages.Items.Count - 1 To 0 Step -1
                            If Trim(FileId) = Trim(lvMessages.Items(x).SubItems(5).Text) Then
                                If lvMessages.Items(x).Selected = True Then
                                    SelIdx = x
                                End If

                                SkipShowMsg = True
                                lvMessages.Items(x).Remove()

                                Exit For
                            End If
                        Next x

                        If lvMessages.Items.Count > 0 Then
                            ' For example, removing selected row 3 of four rows leaves three, so
                            ' SelIdx - 1 = 2 = Count - 1 and the new last row 2 is selected.
                            ' Removing row 1 of four selects the row that moved up into index 1,
                            ' and removing row 0 selects the new row 0. When SelIdx is -1, the
                            ' selection is left alone.
                            If SelIdx > 0 Then
                                If SelIdx - 1 = lvMessages.Items.Count - 1 Then
                                    lvMessages.Items(SelIdx - 1).Selected = True
                                Else
                                    lvMessages.Items(SelIdx).Selected = True
                                End If
                            ElseIf SelIdx = 0 Then
                                lvMessages.Items(SelIdx).Selected = True
                            End If
                        Else
                            ' With no rows left, the preview pane and header fields are cleared.
                            HtmlMail.Navigate("about:blank")
                            ListViewAttach.Items.Clear()
                            txtFrom.Text = ""
                            txtTo.Text = ""
                            txtSub.Text = ""
                            txtCc.Text = ""
                            lblAttachment.Text = ""
                        End If

                    ElseIf ArrStr(0) = FolderName(2) Then
                        If MoveStr <> "" Then
                            ErrLine = Split(MoveStr, "<~|!>", , VB.CompareMethod.Binary)
                            If ErrLine.GetUpperBound(0) > 6 Then
                                ' When the destination folder is on screen, the moved record is
                                ' added as a new row. The argument order given to LVAdd differs
                                ' from the record order: field 2 is passed twice, and fields 7 and
                                ' 6 are swapped.
                                LVAdd(ErrLine(2), ErrLine(4), ErrLine(3), ErrLine(5), ErrLine(0), ErrLine(1), ErrLine(2), ErrLine(7), ErrLine(6), False, QueueSent)
                            End If
                            ' A row that is now the only one in the list is selected.
                            If lvMessages.Items.Count = 1 Then
                                lvMessages.Items(0).Selected = True
                            End If
                        End If
                    End If
                End If
                Call TestSendMailProblem("47")
                ' UpdateMsgStatus is called with False for the moved id. The tree's unread count
                ' for the source folder is refreshed only when it returns True, while
                ' ShowIndividuUnread runs in either case.
                If UpdateMsgStatus(FileId, False) = True Then

                    Call TestSendMailProblem("48")
                    Call UpdateUnreadTV(Folder_In, AccntPos_In, False)
                    Call TestSendMailProblem("49")

                End If
                Call TestSendMailProblem("50")
                Call ShowIndividuUnread(Folder_In, AccntPos_In)
                Call TestSendMailProblem("51")
            End If
            LogSend("MoveOutboxTosent end at fileId :" & FileId)
        Catch exThreadAbort As System.Threading.ThreadAbortException
            If SrcFileInUse = True Then
                Call FreeFileInUse(OutboxFilePath)
                SrcFileInUse = False
            End If
            If DstFileInUse = True Then
                Call FreeFileInUse(SentFilePath)
                DstFileInUse = False
            End If
            LogSend("MoveOutboxTosent(Thread Abort Exception) :" & CType(exThreadAbort, System.Exception).Message.ToString)
        Catch ex As Exception
            If SrcFileInUse = True Then
                Call FreeFileInUse(OutboxFilePath)
                SrcFileInUse = False
            End If
            If DstFileInUse = True Then
                Call FreeFileInUse(SentFilePath)
                DstFileInUse = False
            End If
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "frmmain-MoveOutboxToSent")
            LogSend("MoveOutboxTosent(Exception) :" & ex.Message.ToString)
        End Try
        ' Releases any claim still flagged. The catch blocks reset their flags, so a file freed
        ' there is not freed again here.
        If SrcFileInUse = True Then
            Call FreeFileInUse(OutboxFilePath)
        End If
        If DstFileInUse = True Then
            Call FreeFileInUse(SentFilePath)
        End If
        ' This marker is reached only after the early False exits were passed, so it records
        ' 52True.
        Call TestSendMailProblem("52" & MoveOutboxToSent)
    End Function

#End Region

End Class
