' Handles a double-click on a search result row. The stored .eml file for the row is found, or a
' .zip copy is extracted with the login password, and EAGetMail loads it. Rows in the folders
' matching FolderName(1) or FolderName(4) open a compose window through ReplyMail; other rows open
' a viewer form. Both paths first set the shared fields tpAttachmentData and tmpHtmlBody2, then
' call GenerateHtmlForShow2. That call saves attachments, rewrites the HTML and fills g_HtmlPath,
' gArr_AttachName and gArr_AttachPath, which the caller then hands to the new form. Copies
' extracted from a zip are wiped after the form is shown, and a row whose file is missing is
' removed from the list.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports EAGetMail


Partial Public Class frmFindMsg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads three columns of the selected row: subitem 12 is the folder name, subitem 5 the file
    ''' ID used as the file name, and subitem 3 the date shown.
    ''' </summary>
    Private Sub LVDoubleClick()
        ' With On Error Resume Next, a statement that throws is skipped and the next statement
        ' runs, so a failed load or property read does not stop the sub.
        On Error Resume Next

        If lvMessages.Items.Count < 1 Then
            Exit Sub
        End If
        ' Only runs when exactly one row is selected, so the loop below runs at most once; a
        ' multiple selection does nothing.
        If Me.lvMessages.SelectedItems.Count = 1 Then
            Dim oItem As ListViewItem
            For Each oItem In Me.lvMessages.SelectedItems
                ' Drafts and outbox rows open the compose window instead of the viewer, and
                ' Continue For skips the unread-status update at the end of the loop.
                If oItem.SubItems(12).Text = FolderName(1) Then
                    Call ReplyMail("outbox", Trim(oItem.SubItems(12).Text), Trim(oItem.SubItems(5).Text), Trim(oItem.SubItems(3).Text))
                    Continue For
                ElseIf oItem.SubItems(12).Text = FolderName(4) Then
                    Call ReplyMail("drafts", Trim(oItem.SubItems(12).Text), Trim(oItem.SubItems(5).Text), Trim(oItem.SubItems(3).Text))
                    Continue For
                Else
                    Dim tmpExtractOK As Boolean = False
                    '-----------Display Message--------------------
                    Dim tmpFileName As String
                    Dim tmpPath1, tmpPath2, tmpZipPath, ExtractPath As String
                    Dim objmail As Mail = New Mail("YOUR-EAGETMAIL-LICENSE-CODE")
                    ' Path without extension, for example
                    ' StartupPath\UserFolder\<account>\Inbox\123 for file ID 123, later given
                    ' ".eml" or ".zip".
                    tmpPath1 = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(Me.SelectedAccntPos) & "\" & Trim(oItem.SubItems(12).Text) & "\" & Trim(oItem.SubItems(5).Text)
                    tmpFileName = tmpPath1 & ".eml"
                    ' If neither the .eml nor the .zip exists, tmpFileName stays the .eml path and
                    ' the missing-file branch below removes the row.
                    If Not FileExists(tmpFileName) Then
                        tmpZipPath = tmpPath1 & ".zip"
                        If FileExists(tmpZipPath) Then
                            ExtractPath = Application.StartupPath & "\TempEml"
                            If Not FolderExists(ExtractPath) Then
                                MkDir(ExtractPath)
                            End If
                            ExtractPath = ExtractPath & "\EmlFind"
                            If Not FolderExists(ExtractPath) Then
                                MkDir(ExtractPath)
                            End If
                            ' Extraction goes into the shared TempEml\EmlFind folder; a return
                            ' value of 1 counts as success, and any other value is shown as the
                            ' error code and leaves the row untouched.
                            Dim tmpExtract As Short = extractfileTo(tmpZipPath, g_LoginPass, ExtractPath)
                            If tmpExtract = 1 Then
                                tmpExtractOK = True
                                tmpFileName = ExtractPath & "\" & Trim(oItem.SubItems(5).Text) & ".eml"
                            Else 'Failed to extract
                                MsgBox("Failed to uncompress the email message." & vbCrLf & _
                                    "Error code :" & CStr(tmpExtract), MsgBoxStyle.Critical)
                                Exit Sub
                            End If
                        End If
                    End If
                    If FileExists(tmpFileName) = True Then
                        objmail.Load(tmpFileName, False)

                        Dim objMessagefrm As New frmViewMsg
                        Dim strTo As String = ""
                        ' Joins the To addresses with ";" and then trims the trailing one, so two
                        ' addresses give "a;b;" and then "a;b". An empty array has bounds 0 to -1,
                        ' so the loop never runs and the text stays "".
                        For i As Integer = objmail.To.GetLowerBound(0) To objmail.To.GetUpperBound(0)
                            strTo = strTo & objmail.To.GetValue(i).ToString & ";"
                        Next
                        If Microsoft.VisualBasic.Right(strTo, 1) = ";" Then strTo = Microsoft.VisualBasic.Left(strTo, Len(strTo) - 1)
                        objMessagefrm.txtTo.Text = strTo
                        objMessagefrm.txtFrom.Text = objmail.From.ToString
                        ' The date comes from the list column, not from the loaded message.
                        objMessagefrm.txtDate.Text = oItem.SubItems(3).Text
                        objMessagefrm.txtSub.Text = objmail.Subject.ToString
                        strTo = ""
                        For i As Integer = objmail.Cc.GetLowerBound(0) To objmail.Cc.GetUpperBound(0)
                            strTo = strTo & objmail.Cc.GetValue(i).ToString & ";"
                        Next
                        If Microsoft.VisualBasic.Right(strTo, 1) = ";" Then strTo = Microsoft.VisualBasic.Left(strTo, Len(strTo) - 1)
                        ' CC is passed as a form field rather than a text box, and it is blank
                        ' when the message has no CC.
                        If Trim(strTo) <> "" Then
                            objMessagefrm.g_strCC = Trim(strTo)
                        Else
                            objMessagefrm.g_strCC = ""
                        End If

                        ' Shared field: GenerateHtmlForShow2 overwrites it with the rewritten
                        ' HTML, and that rewritten value is what the viewer receives.
                        tmpHtmlBody2 = objmail.HtmlBody

                        objMessagefrm.g_EMLPath = tmpPath1
                        ' Must be assigned before GenerateHtmlForShow2 runs, because that sub
                        ' reads its length and items.
                        tpAttachmentData = objmail.Attachments
                        Dim dataRowCount As Integer = tpAttachmentData.Length
                        If tpAttachmentData.Length > 0 Then
                            Dim itmX As ListViewItem
                            For Z As Integer = 0 To dataRowCount - 1 Step 1
                                itmX = New ListViewItem
                                ' Uses the same name-plus-index call as the saving code, so list
                                ' entries match the saved file names.
                                itmX.Text = GetValidHtmlFileName(tpAttachmentData(Z).Name, Z)
                                objMessagefrm.ListViewAttach.Items.Add(itmX)
                            Next
                        End If

                        ' After this call g_HtmlPath and the two attachment arrays describe this
                        ' message, and the lines below pass them to the viewer.
                        Call GenerateHtmlForShow2(tmpHtmlBody2, Trim(oItem.SubItems(5).Text))
                        objMessagefrm.AttachmentData = tpAttachmentData
                        objMessagefrm.g_FileID = Trim(oItem.SubItems(5).Text)
                        objMessagefrm.g_HtmlPath = g_HtmlPath
                        objMessagefrm.tmpHtmlBody = tmpHtmlBody2
                        ' Tag in the form "folder@account position", for example "Inbox@2".
                        objMessagefrm.SelectNodeTag = Trim(oItem.SubItems(12).Text) & "@" & CStr(Me.SelectedAccntPos)
                        objMessagefrm.SelectAccntPos = Me.SelectedAccntPos
                        objMessagefrm.gArr_AttachName = gArr_AttachName
                        objMessagefrm.gArr_AttachPath = gArr_AttachPath
                        objMessagefrm.Show()
                        objmail.Clear()
                        objmail = Nothing
                        ' Only a copy extracted from a zip is wiped; the stored .eml file is left
                        ' in place.
                        If tmpExtractOK = True Then
                            STWipe(tmpFileName)
                        End If
                    Else
                        ' The row is removed, and the unread count drops by one if the row was
                        ' shown in bold.
                        MsgBox(tmpFileName & " missing...", MsgBoxStyle.Information)
                        If oItem.Font.Bold = True Then NumCurrUnread = NumCurrUnread - 1
                        oItem.Remove()
                        ' Status text reads "<row count> <caption>, <unread> <unread label>".
                        StatusBar1.Panels(0).Text = CStr(lvMessages.Items.Count) & " " _
                                    & strMessageCaption & ", " & CStr(NumCurrUnread) _
                                    & " " & strUnread

                        Exit Sub
                    End If
                End If

                ' Outside trial mode, a bold (unread) row is switched to regular font and icon 2.
                ' The main form's list is updated only when UpdateMsgStatus returns True, but the
                ' local unread count drops in every case.
                If Not boolTrial Then
                    If IsFileIDBold(oItem.SubItems(5).Text) Then
                        Dim otherNodeFont As New Font(DEFAULT_FONT, 8, FontStyle.Regular)
                        oItem.Font = otherNodeFont
                        otherNodeFont = Nothing
                        oItem.ImageIndex = 2
                        If frmMain1.UpdateMsgStatus(Trim(oItem.SubItems(5).Text), False) Then
                            frmMain1.UpdateLVBold(Trim(oItem.SubItems(12).Text), SelectedAccntPos, Trim(oItem.SubItems(5).Text), False)
                        End If
                        NumCurrUnread = NumCurrUnread - 1
                        StatusBar1.Panels(0).Text = CStr(lvMessages.Items.Count) & " " _
                                        & strMessageCaption & ", " & CStr(NumCurrUnread) _
                                        & " " & strUnread
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub GenerateHtmlForShow2(ByVal HtmlStr As String, ByVal FileID_In As String)
        Dim dataRowCount As Integer = tpAttachmentData.Length

        Dim tempStr As String = HtmlStr
        If Not FolderExists(Application.StartupPath & "\TempAttachment") Then
            MkDir(Application.StartupPath & "\TempAttachment")
        End If
        Dim tmpAttachmentFolder As String = Application.StartupPath & "\TempAttachment\" & FileID_In
        If Not FolderExists(tmpAttachmentFolder) Then
            MkDir(tmpAttachmentFolder)
        End If
        ' Both arrays restart with one element. Index 0 stays unused, and attachment Y is stored
        ' at index Y+1; for example, 3 attachments give arrays of length 4. ReplyMail depends on
        ' this offset.
        ReDim gArr_AttachName(0)
        ReDim gArr_AttachPath(0)
        Dim Y As Integer, tmpFilePath As String, SaveType As Short, tmpOK As Boolean
        Dim intUB As Integer
        If dataRowCount > 0 Then
            For Y = 0 To dataRowCount - 1 Step 1
                intUB = gArr_AttachName.GetUpperBound(0) + 1
                ReDim Preserve gArr_AttachName(intUB)
                ReDim Preserve gArr_AttachPath(intUB)
                gArr_AttachName(intUB) = ""
                gArr_AttachPath(intUB) = ""
                SaveType = 0
                ' SaveType 1 is an attachment with a Content-ID, meaning an inline part. SaveType
                ' 2 is any other content type starting with "image/", case-insensitive, except
                ' types starting with "image/tiff". SaveType 0 is not saved here, and its array
                ' entries stay "".
                If tpAttachmentData(Y).ContentID.Length > 0 Then
                    SaveType = 1
                ElseIf String.Compare(tpAttachmentData(Y).ContentType, 0, "image/", 0, Len("image/"), True) = 0 And String.Compare(tpAttachmentData(Y).ContentType, 0, "image/tiff", 0, Len("image/tiff"), True) <> 0 Then
                    SaveType = 2
                End If

                If SaveType > 0 Then
                    tmpOK = False
                    Try
                        tmpFilePath = tmpAttachmentFolder & "\" & GetValidHtmlFileName(tpAttachmentData(Y).Name, Y)
                        tpAttachmentData(Y).SaveAs(tmpFilePath, True)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "GenerateHtmlForShow")
                        tmpOK = True
                    End Try
                    ' Saving failed. Declining skips this attachment, and the .htm is still written
                    ' for this message. Accepting sets NotZeroFootPrint and moves this attachment, all
                    ' later ones and the .htm file to the internet temp folder.
                    If tmpOK = True Then
                        If MessageBox.Show(NotZeroFootPrintStr, "Attachment", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question) = DialogResult.No Then Continue For

                        tmpAttachmentFolder = GetInternetTempFolder
                        NotZeroFootPrint = True
                        If FolderExists(tmpAttachmentFolder) = True Then
                            ' Folder inside the internet temp folder named "MyMail" followed by
                            ' the file ID, for example MyMail123.
                            tmpAttachmentFolder = tmpAttachmentFolder & "\MyMail" & FileID_In
                            If Not FolderExists(tmpAttachmentFolder) Then
                                MkDir(tmpAttachmentFolder)
                            End If
                            Try
                                tmpFilePath = tmpAttachmentFolder & "\" & GetValidHtmlFileName(tpAttachmentData(Y).Name, Y)
                                tpAttachmentData(Y).SaveAs(tmpFilePath, True)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "GenerateHtmlForShow")
                            End Try
                        End If
                    End If
                    ' Every "cid:<Content-ID>" in the HTML is replaced with the local path; for
                    ' example, "cid:img1" becomes "...\TempAttachment\123\<name>". If there is no
                    ' cid reference, the Content-Location header value is replaced instead. If
                    ' neither matches, the array entries stay blank.
                    If SaveType = 1 Then
                        If tempStr.IndexOf("cid:" & tpAttachmentData(Y).ContentID) <> -1 Then
                            tempStr = tempStr.Replace("cid:" & tpAttachmentData(Y).ContentID, tmpFilePath)
                            gArr_AttachName(intUB) = GetValidHtmlFileName(tpAttachmentData(Y).Name, Y)
                            gArr_AttachPath(intUB) = tmpFilePath
                        Else
                            If tpAttachmentData(Y).Headers.GetValueOfKey("Content-Location").Length > 0 Then
                                tempStr = tempStr.Replace(tpAttachmentData(Y).Headers.GetValueOfKey("Content-Location"), tmpFilePath)
                                gArr_AttachName(intUB) = GetValidHtmlFileName(tpAttachmentData(Y).Name, Y)
                                gArr_AttachPath(intUB) = tmpFilePath
                            End If
                        End If
                    Else
                        ' Images without a Content-ID are appended to the end of the body, each
                        ' after an <hr>.
                        tempStr = tempStr & String.Format("<hr><img src=""{0}"">", tmpFilePath)
                        gArr_AttachName(intUB) = GetValidHtmlFileName(tpAttachmentData(Y).Name, Y)
                        gArr_AttachPath(intUB) = tmpFilePath
                    End If
                End If
            Next Y
        End If
        Try
            ' Group 1 captures a meta tag up to "charset=" plus any spaces, tabs or quotes, and
            ' group 2 captures the value. Replace keeps group 1 and writes utf-8, so
            ' charset="iso-8859-1" becomes charset="utf-8".
            Dim strRegExp As New Regex("(<meta[^>]*charset[ \t]*=[ \t" & ControlChars.Quote & "']*)([^<> \r\n" & ControlChars.Quote & "']*)", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            tempStr = strRegExp.Replace(tempStr, "$1utf-8")
            ' The replacement still matches the pattern, so this is False only when the HTML had
            ' no meta charset at all; in that case a utf-8 meta tag and an <hr> are prepended.
            If Not strRegExp.IsMatch(tempStr) Then
                tempStr = "<meta HTTP-EQUIV=""Content-Type"" Content=""text-html; charset=utf-8""><hr>" & tempStr
            End If

            ' If the text begins with a byte order mark character, its UTF-8 encoding starts with
            ' EF BB BF, and those three bytes are dropped before decoding back to a string.
            Dim data() As Byte = Encoding.UTF8.GetBytes(tempStr)
            If data.Length > 0 AndAlso data(0) = &HEF And data(1) = &HBB And data(2) = &HBF Then
                tempStr = Encoding.UTF8.GetString(data, 3, data.Length - 3)
            End If

            tmpHtmlBody2 = tempStr

            g_HtmlPath = tmpAttachmentFolder & "\" & FileID_In & ".htm"

            ' Append set to False overwrites any earlier .htm for the same file ID.
            Dim objWriter As New StreamWriter(g_HtmlPath, False)
            objWriter.Write(tempStr)
            objWriter.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "GenerateHtmlForShow2")
        End Try
    End Sub

    Private Sub lvMessages_DoubleClick(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                                Handles lvMessages.DoubleClick

        ' Double-clicks are ignored while cmdFind is disabled.
        If cmdFind.Enabled Then
            Call LVDoubleClick()
        End If
    End Sub

    ''' <summary>
    ''' ReplyType selects the compose setup: "forward", "reply" and "replyall" each have their own
    ''' branch, and any other value, including the "drafts" and "outbox" passed from this file,
    ''' fills To, Cc and Subject unchanged for editing and resending.
    ''' </summary>
    Private Function ReplyMail(ByVal ReplyType As String, ByVal Folder_In As String, ByVal FileID_In As String, ByVal Date_In As String)
        Dim objReply As New frmMail
        ' Set only when the .eml was extracted from a zip, so that only that copy is wiped at the
        ' end.
        Dim BlFileZiped As Boolean = False
        Dim objmail As Mail = New Mail("YOUR-EAGETMAIL-LICENSE-CODE")
        Dim tmpPath1 As String = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(Me.SelectedAccntPos) & "\" & Folder_In & "\" & FileID_In
        Dim tmpFileName As String = tmpPath1 & ".eml"
        If Not FileExists(tmpFileName) Then
            Dim tmpZipPath As String = tmpPath1 & ".zip"
            If FileExists(tmpZipPath) Then
                ' Extraction follows the same rules as in LVDoubleClick, but here an exception is
                ' caught, shown, and ends the function.
                Try
                    Dim ExtractPath As String = Application.StartupPath & "\TempEml"
                    If Not FolderExists(ExtractPath) Then
                        MkDir(ExtractPath)
                    End If
                    ExtractPath = ExtractPath & "\EmlFind"
                    If Not FolderExists(ExtractPath) Then
                        MkDir(ExtractPath)
                    End If
                    Dim tmpExtract As Short = extractfileTo(tmpZipPath, g_LoginPass, ExtractPath)
                    If tmpExtract = 1 Then
                        BlFileZiped = True
                        tmpFileName = ExtractPath & "\" & FileID_In & ".eml"
                    Else 'Failed to extract
                        MsgBox("Failed to uncompress the email message." & vbCrLf & _
                                    "Error code :" & CStr(tmpExtract), MsgBoxStyle.Critical)
                        Exit Function
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "frmFindMsg-ReplyMail")
                    Exit Function
                End Try
            End If
        End If
        ' Any missing file removes the selected row and lowers the unread count if the row was
        ' bold. It then returns without opening the compose window.
        If Not FileExists(tmpFileName) Then
            MsgBox(tmpFileName & " missing...", MsgBoxStyle.Exclamation)
            If Me.lvMessages.SelectedItems.Count = 1 Then
                Dim oItem As ListViewItem
                For Each oItem In Me.lvMessages.SelectedItems
                    If oItem.Font.Bold = True Then NumCurrUnread = NumCurrUnread - 1
                    oItem.Remove()
                Next
                StatusBar1.Panels(0).Text = CStr(lvMessages.Items.Count) & " " _
                            & strMessageCaption & ", " & CStr(NumCurrUnread) _
                            & " " & strUnread

            End If
            Exit Function
        End If

        Dim strFiletext As String = ""
        Dim strFrom As String = ""
        Dim strTo As String = ""
        Dim strCc As String = ""
        Dim strSub As String = ""
        ' If loading or reading addresses throws, the error is shown and execution continues with
        ' whatever strings were filled before the failure.
        Try
            objmail.Load(tmpFileName, False)

            strFrom = objmail.From.ToString
            strSub = objmail.Subject.ToString
            For i As Integer = objmail.To.GetLowerBound(0) To objmail.To.GetUpperBound(0)
                strFiletext = strFiletext & objmail.To.GetValue(i).ToString & ";"
            Next
            If Microsoft.VisualBasic.Right(strFiletext, 1) = ";" Then strFiletext = Microsoft.VisualBasic.Left(strFiletext, Len(strFiletext) - 1)
            strTo = strFiletext
            strFiletext = ""
            For i As Integer = objmail.Cc.GetLowerBound(0) To objmail.Cc.GetUpperBound(0)
                strFiletext = strFiletext & objmail.Cc.GetValue(i).ToString & ";"
            Next
            If Microsoft.VisualBasic.Right(strFiletext, 1) = ";" Then strFiletext = Microsoft.VisualBasic.Left(strFiletext, Len(strFiletext) - 1)
            strCc = strFiletext
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-ReplyMail")
        End Try
        tmpHtmlBody2 = objmail.HtmlBody
        tpAttachmentData = objmail.Attachments
        Dim dataRowCount As Integer = tpAttachmentData.Length
        ' For drafts and outbox, the file ID goes to DraftsID or OutboxID and the other is
        ' cleared. Exceptions are swallowed, so DraftsOrOutbox is still set to True even if
        ' loading failed first.
        If ReplyType = "drafts" Or ReplyType = "outbox" Then
            Dim oMail As EASendMail.SmtpMail = New EASendMail.SmtpMail("YOUR-EASENDMAIL-LICENSE-CODE")
            Dim strMessageBcc As String
            Try
                oMail.LoadMessage(tmpFileName)
                strMessageBcc = oMail.Bcc.ToString
                If ReplyType = "drafts" Then
                    objReply.DraftsID = FileID_In
                    objReply.OutboxID = ""
                Else
                    objReply.OutboxID = FileID_In
                    objReply.DraftsID = ""
                End If
                oMail.Reset()
                oMail = Nothing
            Catch ex As Exception

            End Try
            objReply.DraftsOrOutbox = True
        Else
            objReply.DraftsOrOutbox = False
        End If

        ' Fills gArr_AttachName and gArr_AttachPath, which the attachment loop below uses to reuse
        ' files already saved.
        Call GenerateHtmlForShow2(tmpHtmlBody2, FileID_In)

        '-----Get attachment to show in listview-----
        If (ReplyType = "drafts" Or ReplyType = "outbox" Or ReplyType = "forward") AndAlso tpAttachmentData.Length > 0 Then
            'Can handle multiple files from single folder
            If Not FolderExists(Application.StartupPath & "\TempAttachment") Then
                Try
                    MkDir(Application.StartupPath & "\TempAttachment")
                Catch ex As Exception

                End Try
            End If
            Dim blMakeNewTempPath As Boolean = False
            Dim tmpFilePath As String = Application.StartupPath & "\TempAttachment\Reply" & FileID_In
            If Not FolderExists(tmpFilePath) Then
                Try
                    MkDir(tmpFilePath)
                Catch ex As Exception

                End Try
            End If
            Dim AttachOK As Boolean
            Dim tmpAttachName As String
            Dim tmpAttachFilePath As String
            For iA As Integer = 0 To dataRowCount - 1 Step 1
                tmpAttachName = GetValidHtmlFileName(tpAttachmentData(iA).Name, iA)
                tmpAttachFilePath = tmpFilePath & "\" & tmpAttachName
                AttachOK = False
                Try
                    Dim bExist As Boolean = False
                    Try
                        ' Attachment iA is at index iA+1 in the arrays, and this check keeps iA+1
                        ' in range; for example, 2 attachments give an upper bound of 2, so iA 0
                        ' and 1 both pass. The saved file is reused only when the names match and
                        ' the file exists; otherwise the attachment is saved into the Reply
                        ' folder.
                        If iA < gArr_AttachName.GetUpperBound(0) Then
                            If gArr_AttachName(iA + 1) <> "" And gArr_AttachPath(iA + 1) <> "" Then
                                If gArr_AttachName(iA + 1) = GetValidHtmlFileName(tpAttachmentData(iA).Name, iA) Then
                                    If FileExists(gArr_AttachPath(iA + 1)) Then
                                        tmpAttachFilePath = gArr_AttachPath(iA + 1)
                                        bExist = True
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    If bExist = False Then
                        tpAttachmentData(iA).SaveAs(tmpAttachFilePath, True)
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    AttachOK = True
                End Try
                ' The user is asked only on the first failure. No stops the loop, leaving later
                ' attachments unlisted. Yes switches tmpFilePath to the temp MyMailReply folder
                ' for this and every later attachment, and later failures do not ask again.
                If AttachOK = True And blMakeNewTempPath = False Then
                    If MessageBox.Show(NotZeroFootPrintStr, "Attachment", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question) = DialogResult.No Then Exit For
                    NotZeroFootPrint = True
                    blMakeNewTempPath = True
                    tmpFilePath = GetInternetTempFolder()
                    If FolderExists(tmpFilePath) = True Then
                        tmpFilePath = tmpFilePath & "\MyMailReply" & FileID_In
                        If Not FolderExists(tmpFilePath) Then
                            Try
                                MkDir(tmpFilePath)
                            Catch ex As Exception

                            End Try
                        End If
                        Try
                            tmpAttachFilePath = tmpFilePath & "\" & tmpAttachName
                            tpAttachmentData(iA).SaveAs(tmpAttachFilePath, True)
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical)
                        End Try
                    End If
                End If
                ' Every processed attachment is listed with its name and the path it was given,
                ' even if saving to that path failed.
                Dim itmX As ListViewItem = New ListViewItem
                itmX.Text = tmpAttachName
                itmX.SubItems.Add(tmpAttachFilePath)
                objReply.LVAttach.Items.Add(itmX)
            Next
            ' Records the folder in use at the end of the loop: either the Reply folder or the
            ' temp MyMailReply folder.
            objReply.ReplyFolderPath = tmpFilePath
        End If

        ' Taken after GenerateHtmlForShow2, so it holds the rewritten HTML with local attachment
        ' paths.
        Dim tmpStr As String = tmpHtmlBody2

        strFrom = frmMain1.GetValidEmail(strFrom)
        strTo = frmMain1.GetValidEmail(strTo)
        strCc = frmMain1.GetValidEmail(strCc)

        objReply.SelectAccntPos = Me.SelectedAccntPos
        objReply.strFrom_select = strFrom
        objReply.strTo_select = strTo
        objReply.strCc_select = strCc
        objReply.strSub_select = strSub
        ' Forward adds "Fw: " and leaves To empty. Reply sends to the sender with "Re: ".
        ' Reply-all puts the sender first, then the To list after TakeOutOwnAddr; for example,
        ' sender "a" with "b" returned gives "a;b", and a blank result gives just "a".
        If ReplyType = "forward" Then 'Forward
            objReply.txtSubject.Text = "Fw: " & strSub
        ElseIf ReplyType = "reply" Then 'Reply
            objReply.txtTo.Text = strFrom
            objReply.txtSubject.Text = "Re: " & strSub
        ElseIf ReplyType = "replyall" Then
            Dim tmpTo As String = frmMain1.TakeOutOwnAddr(strTo)
            If Trim(tmpTo) <> "" Then
                tmpTo = strFrom & ";" & tmpTo
            Else
                tmpTo = strFrom
            End If
            objReply.txtTo.Text = tmpTo
            objReply.txtCc.Text = strCc
            objReply.txtSubject.Text = "Re: " & strSub
        Else 'Edit & Resend an Email Message
            objReply.txtTo.Text = strTo
            objReply.txtCc.Text = strCc
            objReply.txtSubject.Text = strSub
        End If

        objReply.strRecvDate_Select = Date_In
        objReply.ReplyMail = True
        objReply.ReplyHtml = tmpStr

        objReply.gArr_AttachName = gArr_AttachName
        objReply.gArr_AttachPath = gArr_AttachPath
        objReply.Show()
        objmail = Nothing
        ' Removes the extracted copy only after the compose window has been shown.
        If BlFileZiped Then
            STWipe(tmpFileName)
        End If
    End Function

    Private Sub lvMessages_MouseDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles lvMessages.MouseDown
        ' On a right-click, the menu is first cleared and then attached only when the list has
        ' rows and cmdFind is enabled, so an empty list shows no context menu.
        If e.Button = MouseButtons.Right Then
            Try
                Me.lvMessages.ContextMenu = Nothing
                If lvMessages.Items.Count > 0 And cmdFind.Enabled Then
                    Me.lvMessages.ContextMenu = ContextMenuLV
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub

End Class
