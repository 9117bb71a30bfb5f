' Menu handlers and mail helpers for the main window. The numbered context-menu items forward a
' fixed account number to InvokeRecv or InvokeArchive. The account-settings and import/export
' items first check whether a send or receive job is running (through the open child forms or
' CheckProcessCanRun) before they open a dialog. ReplyMail builds a frmMail for reply, reply-all,
' forward, draft or outbox editing. To do so it reads the current message's fields, attachments
' and stored EML file, and cleans its addresses with GetValidEmail, TakeOutEmailName and
' TakeOutOwnAddr. DeleteMail either moves the selected folder's mail or deletes it outright,
' depending on the folder named in the selected tree node's tag.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


    ''' <summary>
    ''' Each handler from here to account 30 passes its own fixed account number to InvokeRecv with
    ''' False, so renumbering a menu item means editing the literal here as well.
    ''' </summary>
    Private Sub CtmnuRAccnt13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt13.Click
        InvokeRecv(13, False)
    End Sub
    Private Sub CtmnuRAccnt14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt14.Click
        InvokeRecv(14, False)
    End Sub
    Private Sub CtmnuRAccnt15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt15.Click
        InvokeRecv(15, False)
    End Sub
    Private Sub CtmnuRAccnt16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt16.Click
        InvokeRecv(16, False)
    End Sub
    Private Sub CtmnuRAccnt17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt17.Click
        InvokeRecv(17, False)
    End Sub
    Private Sub CtmnuRAccnt18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt18.Click
        InvokeRecv(18, False)
    End Sub
    Private Sub CtmnuRAccnt19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt19.Click
        InvokeRecv(19, False)
    End Sub
    Private Sub CtmnuRAccnt20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt20.Click
        InvokeRecv(20, False)
    End Sub
    Private Sub CtmnuRAccnt21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt21.Click
        InvokeRecv(21, False)
    End Sub
    Private Sub CtmnuRAccnt22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt22.Click
        InvokeRecv(22, False)
    End Sub
    Private Sub CtmnuRAccnt23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt23.Click
        InvokeRecv(23, False)
    End Sub
    Private Sub CtmnuRAccnt24_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt24.Click
        InvokeRecv(24, False)
    End Sub
    Private Sub CtmnuRAccnt25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt25.Click
        InvokeRecv(25, False)
    End Sub
    Private Sub CtmnuRAccnt26_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt26.Click
        InvokeRecv(26, False)
    End Sub
    Private Sub CtmnuRAccnt27_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt27.Click
        InvokeRecv(27, False)
    End Sub
    Private Sub CtmnuRAccnt28_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt28.Click
        InvokeRecv(28, False)
    End Sub
    Private Sub CtmnuRAccnt29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt29.Click
        InvokeRecv(29, False)
    End Sub
    Private Sub CtmnuRAccnt30_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuRAccnt30.Click
        InvokeRecv(30, False)
    End Sub
    ''' <summary>
    ''' This handler serves both the context-menu item and the main Archive menu, and passes -1
    ''' rather than an account number.
    ''' </summary>
    Private Sub CtmnuArchiveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtmnuArchiveAll.Click, mnuArchive.Click
        InvokeArchive(-1, False)
    End Sub
    ''' <summary>
    ''' Handlers for archive accounts 1 to 30 each pass their own account number to InvokeArchive
    ''' with False.
    ''' </summary>
    Private Sub CtmnuArcAccnt1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt1.Click
        InvokeArchive(1, False)
    End Sub
    Private Sub CtmnuArcAccnt2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt2.Click
        InvokeArchive(2, False)
    End Sub
    Private Sub CtmnuArcAccnt3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt3.Click
        InvokeArchive(3, False)
    End Sub
    Private Sub CtmnuArcAccnt4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt4.Click
        InvokeArchive(4, False)
    End Sub
    Private Sub CtmnuArcAccnt5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt5.Click
        InvokeArchive(5, False)
    End Sub
    Private Sub CtmnuArcAccnt6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt6.Click
        InvokeArchive(6, False)
    End Sub
    Private Sub CtmnuArcAccnt7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt7.Click
        InvokeArchive(7, False)
    End Sub
    Private Sub CtmnuArcAccnt8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt8.Click
        InvokeArchive(8, False)
    End Sub
    Private Sub CtmnuArcAccnt9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt9.Click
        InvokeArchive(9, False)
    End Sub
    Private Sub CtmnuArcAccnt10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt10.Click
        InvokeArchive(10, False)
    End Sub
    Private Sub CtmnuArcAccnt11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt11.Click
        InvokeArchive(11, False)
    End Sub
    Private Sub CtmnuArcAccnt12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt12.Click
        InvokeArchive(12, False)
    End Sub
    Private Sub CtmnuArcAccnt13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt13.Click
        InvokeArchive(13, False)
    End Sub
    Private Sub CtmnuArcAccnt14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt14.Click
        InvokeArchive(14, False)
    End Sub
    Private Sub CtmnuArcAccnt15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt15.Click
        InvokeArchive(15, False)
    End Sub
    Private Sub CtmnuArcAccnt16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt16.Click
        InvokeArchive(16, False)
    End Sub
    Private Sub CtmnuArcAccnt17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt17.Click
        InvokeArchive(17, False)
    End Sub
    Private Sub CtmnuArcAccnt18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt18.Click
        InvokeArchive(18, False)
    End Sub
    Private Sub CtmnuArcAccnt19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt19.Click
        InvokeArchive(19, False)
    End Sub
    Private Sub CtmnuArcAccnt20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt20.Click
        InvokeArchive(20, False)
    End Sub
    Private Sub CtmnuArcAccnt21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt21.Click
        InvokeArchive(21, False)
    End Sub
    Private Sub CtmnuArcAccnt22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt22.Click
        InvokeArchive(22, False)
    End Sub
    Private Sub CtmnuArcAccnt23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt23.Click
        InvokeArchive(23, False)
    End Sub
    Private Sub CtmnuArcAccnt24_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt24.Click
        InvokeArchive(24, False)
    End Sub
    Private Sub CtmnuArcAccnt25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt25.Click
        InvokeArchive(25, False)
    End Sub
    Private Sub CtmnuArcAccnt26_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt26.Click
        InvokeArchive(26, False)
    End Sub
    Private Sub CtmnuArcAccnt27_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt27.Click
        InvokeArchive(27, False)
    End Sub
    Private Sub CtmnuArcAccnt28_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt28.Click
        InvokeArchive(28, False)
    End Sub
    Private Sub CtmnuArcAccnt29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt29.Click
        InvokeArchive(29, False)
    End Sub
    Private Sub CtmnuArcAccnt30_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtmnuArcAccnt30.Click
        InvokeArchive(30, False)
    End Sub
    Private Sub mnuAccountSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccountSetting.Click

        Try

            ' The account manager opens modally only when none of the five send/receive forms
            ' exist, so account data cannot change while one of them is running.
            If frmSend1 Is Nothing And frmReceive1 Is Nothing And frmRecvHeader1 Is Nothing And frmArchiveHeader1 Is Nothing And frmReceiveAll1 Is Nothing Then
                frmManageAccount1 = New frmManageAccount
                frmManageAccount1.ShowDialog()
            Else
                ' The send, receive and receive-all forms are shown and raised, but the two header
                ' forms are only raised, so they stay hidden if they are currently hidden.
                If Not frmSend1 Is Nothing Then
                    frmSend1.Show()
                    frmSend1.BringToFront()
                End If
                If Not frmReceive1 Is Nothing Then
                    frmReceive1.Show()
                    frmReceive1.BringToFront()
                End If
                If Not frmRecvHeader1 Is Nothing Then
                    frmRecvHeader1.BringToFront()
                End If
                If Not frmArchiveHeader1 Is Nothing Then
                    frmArchiveHeader1.BringToFront()
                End If
                If Not frmReceiveAll1 Is Nothing Then
                    frmReceiveAll1.Show()
                    frmReceiveAll1.BringToFront()
                End If

                ' The notice form is shown non-modally, so the user can keep watching the running
                ' jobs that were just raised.
                Dim frm As New frmProcessRun
                ' The localized text from LoadAString is used when it is not blank; otherwise the
                ' built-in English title and message apply.
                If Trim(LoadAString(149)) <> "" Then
                    frm.Text = LoadAString(149)
                Else
                    frm.Text = "Email Account Setting"
                End If
                If Trim(LoadAString(704)) <> "" Then
                    frm.lbStatus.Text = LoadAString(704)
                Else
                    frm.lbStatus.Text = "Sending/Receiving mail is currently running. Please wait all these process completed and then only proceed to manage email account setting."
                End If
                frm.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, 16 + 0, "frmmain-mnuAccountSetting")
        End Try
    End Sub

    Private Sub mnuImportMSOutlook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportMSOutlook.Click
        ' With On Error Resume Next, a failure while creating or showing the dialog is silently
        ' skipped rather than reported.
        On Error Resume Next

        ' Import and export are refused while CheckProcessCanRun returns False, which keeps them
        ' from overlapping a mail job.
        If CheckProcessCanRun() = False Then
            Exit Sub
        End If

        Dim frm As New frmImpOutlook
        frm.ShowDialog()
    End Sub

    Private Sub mnuExportMSOutlook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportMSOutlook.Click
        On Error Resume Next

        If CheckProcessCanRun() = False Then
            Exit Sub
        End If
        ' The export dialog receives the active account position and folder, so it starts from
        ' whatever the main window is currently showing.
        Dim frmExpOutlook As New frmExpOutlook
        frmExpOutlook.ExpAccntPos = ActiveAccntPos
        frmExpOutlook.ExpFolder = ActiveFolder
        frmExpOutlook.ShowDialog()

    End Sub

    Private Sub mnuImportOExpress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportOExpress.Click
        On Error Resume Next
        If CheckProcessCanRun() = False Then
            Exit Sub
        End If

        Dim frm As New frmImpOutExp
        frm.ShowDialog()
    End Sub

    Private Sub mnuExportEML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportEML.Click
        On Error Resume Next

        If CheckProcessCanRun() = False Then
            Exit Sub
        End If
        ' The EML export gets the same account and folder context as the Outlook export above.
        Dim frmExpOutlookEML As New frmExpOutlookEML
        frmExpOutlookEML.ExpAccntPos = ActiveAccntPos
        frmExpOutlookEML.ExpFolder = ActiveFolder
        frmExpOutlookEML.ShowDialog()
    End Sub
    Private Sub mnuImportEML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportEML.Click
        On Error Resume Next
        If CheckProcessCanRun() = False Then
            Exit Sub
        End If

        Dim frm As New frmImportEML
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' ReplyType selects the mode: "drafts", "outbox", "forward", "reply", "replyall"; any other
    ''' value copies To, Cc and subject unchanged. No value is ever assigned to the function result,
    ''' so callers get Nothing back.
    ''' </summary>
    Private Function ReplyMail(ByVal ReplyType As String)
        Dim myhtmlBody As String
        Dim oldBccAddr As String, strNewTo As String, strNewFrom As String, strNewCc As String
        Dim EmailInfo As String
        Dim frmNew As frmMail
        Dim i As Integer

        ' With no messages in the list there is nothing to reply to, and no form is created.
        If Me.lvMessages.Items.Count < 1 Then
            Exit Function
        Else
            frmNew = New frmMail
            ' Drafts and outbox items reopen the stored EML file, mainly to recover its Bcc list,
            ' which the main window's fields do not hold.
            If ReplyType = "drafts" Or ReplyType = "outbox" Then
                Dim oEmail As New EASendMail.SmtpMail("YOUR-EASENDMAIL-LICENSE-KEY")
                Dim strEMLfilePath As String
                ' The plain EML file is tried first; the zip path below is used only when it is
                ' missing.
                strEMLfilePath = g_EMLPath + ".eml"
                Dim FileEncrypt As Boolean = False

                If Not FileExists(strEMLfilePath) Then
                    Try
                        Dim ZipFilePath As String = g_EMLPath + ".zip"
                        If FileExists(ZipFilePath) Then
                            Dim TempZipPath As String = Application.StartupPath & "\TempEml"
                            If Not FolderExists(TempZipPath) Then
                                MkDir(TempZipPath)
                            End If

                            ' Both folders are created in order because MkDir needs the TempEml
                            ' parent to exist before EmlBcc1 can be made.
                            TempZipPath = Application.StartupPath & "\TempEml\EmlBcc1"

                            If Not FolderExists(TempZipPath) Then
                                MkDir(TempZipPath)
                            End If
                            ' A result of 1 from extractfileTo is treated as success. The
                            ' extracted copy is then expected to be named after g_FileID, and it
                            ' is marked for wiping once read.
                            Dim result As Short = ModZip.extractfileTo(ZipFilePath, ModZip.g_LoginPass, TempZipPath)
                            If result = 1 Then
                                FileEncrypt = True
                                strEMLfilePath = TempZipPath & "\" & g_FileID & ".eml"
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If

                ' If neither the plain file nor an extracted copy exists, or loading fails,
                ' oldBccAddr is left unset and no Bcc is filled in below.
                If FileExists(strEMLfilePath) Then
                    Try
                        oEmail.LoadMessage(strEMLfilePath)
                        oldBccAddr = oEmail.Bcc.ToString() 'get old bcc addr

                        ' Only a copy extracted from the zip is wiped; a plain stored EML file is
                        ' left in place.
                        If FileEncrypt = True Then
                            ModZip.STWipe(strEMLfilePath)
                        End If
                    Catch ex1 As Exception

                    End Try
                End If

                'new draft addr
                If ReplyType = "drafts" Then
                    ' Exactly one of DraftsID and OutboxID carries g_FileID and the other is
                    ' cleared, which tells the new form which stored item it is editing.
                    frmNew.DraftsID = g_FileID
                    frmNew.OutboxID = ""
                Else
                    frmNew.OutboxID = g_FileID
                    frmNew.DraftsID = ""
                End If

                oEmail.Reset()
                oEmail = Nothing
                frmNew.DraftsOrOutbox = True
            Else
                frmNew.DraftsOrOutbox = False
            End If

            ' Only forwards, drafts and outbox items carry attachments over; replies start without
            ' them.
            If (ReplyType = "drafts" Or ReplyType = "outbox" Or ReplyType = "forward") AndAlso Me.ListViewAttach.Items.Count > 0 Then

                Dim fpTooLarge As Boolean = False, fileOutSizePath As String

                Try
                    If Not FolderExists(Application.StartupPath & "\TempAttachment") Then
                        MkDir(Application.StartupPath & "\TempAttachment")
                    End If
                    ' Each message gets its own temporary folder named after g_FileID, so two open
                    ' replies do not overwrite each other's attachment copies.
                    fileOutSizePath = Application.StartupPath & "\TempAttachment\Reply" & g_FileID
                    If Not FolderExists(fileOutSizePath) Then
                        MkDir(fileOutSizePath)
                    End If
                Catch ex As Exception
                End Try

                ' List row i matches AttachmentData(i) but gArr_AttachName and gArr_AttachPath at
                ' index i+1, so the two name arrays are treated as starting from 1.
                For i = 0 To Me.ListViewAttach.Items.Count - 1
                    Dim fileName As String = Me.ListViewAttach.Items(i).Text
                    ' Any directory part is stripped from the displayed name, so the saved copy
                    ' always lands directly inside the reply folder.
                    Dim saveName As String = AttachmentFileName(fileName)
                    Dim filePath = fileOutSizePath & "\" & saveName

                    Dim isWrongPath As Boolean = False
                    Try
                        Dim NotDataPath As Boolean = False
                        Try
                            ' An attachment that already exists on disk at its recorded path is
                            ' reused, with no new copy saved. This needs three things: i+1 within
                            ' the arrays' bounds, a name that matches GetValidHtmlFileName for
                            ' that attachment, and an existing file. Any error while testing this
                            ' is swallowed, and the code falls back to SaveAs.
                            If i < gArr_AttachName.GetUpperBound(0) AndAlso (gArr_AttachName(i + 1) <> "" And _
                                gArr_AttachPath(i + 1) <> "") AndAlso gArr_AttachName(i + 1) = GetValidHtmlFileName(AttachmentData(i).Name, i) AndAlso _
                                FileExists(gArr_AttachPath(i + 1)) Then
                                filePath = gArr_AttachPath(i + 1)
                                NotDataPath = True
                            End If
                        Catch

                        End Try
                        If NotDataPath = False Then
                            AttachmentData(i).SaveAs(filePath, True)
                        End If

                    Catch ex As Exception

                        MsgBox(ex.Message, 16, "frmmain-ReplyMail")
                        isWrongPath = True
                    End Try

                    ' fpTooLarge makes the fallback prompt appear once. After the switch, later
                    ' attachments go to the new folder, and further save errors only show a
                    ' message.
                    If isWrongPath = True And fpTooLarge = False Then
                        Dim sResult As MsgBoxResult = MessageBox.Show(NotZeroFootPrintStr, "Attachment", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                        ' A result of 7 (No) stops the loop, so the failing attachment and all
                        ' later ones are left off the new mail; Yes sets NotZeroFootPrint and
                        ' retries in the Internet temp folder.
                        If sResult = 7 Then
                            Exit For
                        Else
                            NotZeroFootPrint = True
                        End If
                        fpTooLarge = True
                        ' If the Internet temp folder does not exist, the retry is skipped, but
                        ' the item is still listed below with the path that failed.
                        fileOutSizePath = GetInternetTempFolder()
                        If FolderExists(fileOutSizePath) = True Then
                            fileOutSizePath = fileOutSizePath + "\MyMailReply" & g_FileID
                            If Not FolderExists(fileOutSizePath) Then
                                Try
                                    MkDir(fileOutSizePath)
                                Catch ex As Exception

                                End Try
                            End If
                            Try
                                filePath = fileOutSizePath & "\" & saveName
                                AttachmentData(i).SaveAs(filePath, True)
                            Catch ex As Exception
                                MsgBox(ex.Message, 16, "frmmain-ReplyMail")
                            End Try
                        End If
                    End If

                    ' Every row reaching this point is added, even one whose save failed, and the
                    ' second column holds the path the new form will use.
                    Dim nwItem As New System.Windows.Forms.ListViewItem
                    nwItem.Text = fileName
                    nwItem.SubItems.Add(filePath)
                    frmNew.LVAttach.Items.Add(nwItem)
                Next
                'reply folder
                frmNew.ReplyFolderPath = fileOutSizePath
            End If


            ' The body comes from tmpHtmlBody rather than from the list view, so it reflects
            ' whichever message was last loaded into the preview.
            myhtmlBody = tmpHtmlBody
            strNewFrom = GetValidEmail(Me.txtFrom.Text)
            strNewTo = GetValidEmail(Me.txtTo.Text)
            strNewCc = GetValidEmail(Me.txtCc.Text)


            frmNew.SelectAccntPos = ActiveAccntPos
            frmNew.strFrom_select = Me.txtFrom.Text
            frmNew.strTo_select = Me.txtTo.Text
            frmNew.strCc_select = Me.txtCc.Text

            frmNew.strSub_select = Me.txtSub.Text


            ' A forward sets only the subject prefix; To and Cc stay empty for the user to fill
            ' in.
            If ReplyType = "forward" Then
                frmNew.txtSubject.Text = "Fw: " & Me.txtSub.Text
            ElseIf ReplyType = "reply" Then
                ' A reply goes to the cleaned sender address alone, with a "Re: " subject.
                frmNew.txtTo.Text = strNewFrom

                frmNew.txtSubject.Text = "Re: " & Me.txtSub.Text
            ElseIf ReplyType = "replyall" Then
                EmailInfo = TakeOutOwnAddr(strNewTo)

                If Trim(EmailInfo) <> "" Then
                    EmailInfo = strNewFrom & ";" & EmailInfo
                Else
                    EmailInfo = strNewFrom
                End If

                frmNew.txtTo.Text = EmailInfo
                frmNew.txtCc.Text = TakeOutOwnAddr(strNewCc)

                frmNew.txtSubject.Text = "Re: " & Me.txtSub.Text
            Else
                ' This branch covers drafts and outbox, so their recipients and subject reopen
                ' exactly as stored.
                frmNew.txtTo.Text = strNewTo
                frmNew.txtCc.Text = strNewCc
                frmNew.txtSubject.Text = Me.txtSub.Text
            End If

            frmNew.strRecvDate_Select = g_RecvDate

            ' Only the drafts/outbox path assigns oldBccAddr, so Bcc is filled in just for those
            ' modes.
            If Trim(oldBccAddr) <> "" Then
                frmNew.txtBcc.Text = GetValidEmail(oldBccAddr)
            End If

            frmNew.ReplyMail = True
            frmNew.ReplyHtml = myhtmlBody
            ' The attachment arrays are passed by reference, so the new form sees the same arrays
            ' the main window holds.
            frmNew.gArr_AttachName = gArr_AttachName
            frmNew.gArr_AttachPath = gArr_AttachPath
            frmNew.Show()
        End If

    End Function
    ''' <summary>
    ''' Everything up to the last backslash, slash or colon is dropped, so "C:\docs\a.txt" becomes
    ''' "a.txt"; Nothing gives "".
    ''' </summary>
    Private Function AttachmentFileName(ByVal name As String) As String
        If name Is Nothing Then
            Return ""
        End If
        Dim pos As Integer = name.LastIndexOfAny(New Char() {"\"c, "/"c, ":"c})
        If pos >= 0 Then
            name = name.Substring(pos + 1)
        End If
        Return name
    End Function
    Public Function TakeOutOwnAddr(ByVal Addr_In As String) As String
        ' Any runtime error jumps to L0 and returns the input unchanged. On success the Return
        ' above L0 exits first.
        On Error GoTo L0
        Dim arrAddress() As String
        Dim fAddee As String
        Dim strFromAddress As String
        Dim i As Integer
        Dim newAddress As String

        strFromAddress = Trim(LCase(act_FromAddress(ActiveAccntPos)))

        newAddress = ""
        arrAddress = Split(Addr_In, ";")

        For i = 0 To UBound(arrAddress)
            fAddee = Trim(LCase(arrAddress(i)))
            ' Blank entries, such as one after a trailing ";", are dropped along with the own
            ' address.
            If fAddee <> "" Then
                If fAddee <> strFromAddress Then
                    newAddress = newAddress + arrAddress(i) & ";"
                End If
            End If
        Next i

        ' The trailing separator added in the loop is removed, so the result never ends in ";".
        If Not newAddress = "" Then
            If Strings.Right(newAddress, 1) = ";" Then
                newAddress = Strings.Left(newAddress, Len(newAddress) - 1)
            End If
        End If

        Return newAddress
L0:
        Return Addr_In
    End Function
    Private Function TakeOutEmailName(ByVal Email_In As String) As String
        Dim Email_Out As String
        Dim strTempHTML As String, strBuff As String
        Dim NameArr() As String
        Dim NameCount, NameStartPos, NameEndPos As Integer

        Dim strNName As String


        Try

            Email_Out = Email_In

            strTempHTML = Email_In
            strBuff = Email_In

            NameStartPos = 0
            NameEndPos = 0


            NameCount = 0

            ' InStr is 1-based, so the position found is also the 0-based index of the character
            ' after the quote, which is why Substring below starts there.
            NameStartPos = InStr(1, strTempHTML, Chr(34))

            If NameStartPos > 0 Then
                NameEndPos = InStr(NameStartPos + 1, strTempHTML, Chr(34))
            End If

            If NameEndPos > NameStartPos Then
                strNName = strTempHTML.Substring(NameStartPos, NameEndPos - NameStartPos - 1)
                NameCount = NameCount + 1
                ' NameArr starts at index 1, matching the 1-to-NameCount loop that removes the
                ' names.
                ReDim Preserve NameArr(NameCount)
                NameArr(NameCount) = (Chr(34) & strNName & Chr(34))

                ' Later pairs are searched from just after the previous closing quote. An
                ' unmatched opening quote ends the scan, and that text is left in place.
                Do While True
                    NameStartPos = InStr(NameEndPos + 1, strTempHTML, Chr(34))
                    If NameStartPos <= 0 Then
                        Exit Do
                    End If
                    NameEndPos = InStr(NameStartPos + 1, strTempHTML, Chr(34))

                    If NameEndPos <= NameStartPos Then
                        Exit Do
                    End If

                    strNName = strTempHTML.Substring(NameStartPos, NameEndPos - NameStartPos - 1)

                    NameCount = NameCount + 1
                    ReDim Preserve NameArr(NameCount)
                    NameArr(NameCount) = (Chr(34) & strNName & Chr(34))
                Loop
            End If
            Dim k As Integer
            ' Each name is removed together with its quotes, and every occurrence of it goes, not
            ' just the first.
            For k = 1 To NameCount
                strBuff = Replace(strBuff, NameArr(k), "")
            Next

            Email_Out = strBuff
        Catch ex As Exception

        End Try

        Return Email_Out

    End Function
    Public Function GetValidEmail(ByVal Email_In As String) As String
        Dim validEmail() As String, TempStr As String
        Dim TempArr3() As String
        Dim x, y As Integer

        Dim Email_Out As String, Email_Out2 As String
        Dim TempArr8() As String
        Dim NewLine As String
        Dim LastNonBlank As String


        Try

            ' Blank or whitespace-only input returns "".
            If Trim(Email_In) = "" Then
                Email_Out = ""
            Else
                ' Input shorter than three characters that contains only angle brackets and spaces
                ' returns "" through L0; any other short input goes on through the normal parsing.
                If Len(Trim(Email_In)) < 3 Then
                    NewLine = Replace(Email_In, "<", "")
                    NewLine = Replace(NewLine, ">", "")

                    If Trim(NewLine) = "" Then
                        GetValidEmail = ""
                        GoTo L0
                    End If

                End If


                Email_Out2 = TakeOutEmailName(Email_In)

                ' Commas become semicolons so that both separators are handled by the single ";"
                ' split below.
                Email_Out = (Replace(Email_Out2, ",", ";"))


                Email_Out2 = ""

                Dim DoS_Arr8() As String
                ' The string is split at "<". A piece counts only if it has an "@" and a ".", so
                ' text before the first bracket with no address is skipped.
                DoS_Arr8 = Split(Email_Out, "<")
                For x = 0 To UBound(DoS_Arr8)

                    TempArr3 = Split(DoS_Arr8(x), "@")

                    If UBound(TempArr3) > 0 And InStr(DoS_Arr8(x), ".") <> False Then
                        TempArr8 = Split(DoS_Arr8(x), ";")

                        ' A piece that contains separators is split again, and each part needs
                        ' exactly one "@" and a dot. Empty parts left by a trailing ";" are
                        ' dropped.
                        If UBound(TempArr8) > 0 Then

                            For y = 0 To UBound(TempArr8)

                                validEmail = Split(TempArr8(y), "@")

                                If UBound(validEmail) = 1 And InStr(TempArr8(y), ".") <> False Then
                                    TempStr = Replace(TempArr8(y), ">", "")

                                    Email_Out2 = Email_Out2 & TempStr & ";"
                                End If

                            Next y
                        Else

                            ' A piece with no ";" is appended without a separator; this is
                            ' normally the last address, because earlier pieces still hold the ";"
                            ' that followed their ">".
                            TempStr = Replace(DoS_Arr8(x), ">", "")
                            Email_Out2 = Email_Out2 & TempStr

                        End If

                    End If

                Next x

                ' If no piece looked like an address, the name-stripped, comma-converted text is
                ' kept instead of returning "".
                If Email_Out2 = "" Then
                    Email_Out2 = Email_Out
                End If

                ' All quotes and spaces are removed, including any left inside addresses that the
                ' earlier checks accepted.
                Email_Out2 = (Replace(Email_Out2, Chr(34), ""))
                Email_Out2 = (Replace(Email_Out2, " ", ""))
                Email_Out = Email_Out2

                If Trim(Email_Out) <> "" Then
                    LastNonBlank = Mid(Email_Out, Len(Email_Out), 1)

                    If LastNonBlank = ";" Then
                        Email_Out = Mid(Email_Out, 1, Len(Email_Out) - 1)
                    End If
                End If
            End If


            GetValidEmail = Email_Out

        Catch ex As Exception
            ' After the error message, the function returns its default value Nothing, because
            ' GetValidEmail is assigned only on the success path.
            MsgBox(ex.Message.ToString(), 16 + 0, "frmmain-GetValidEmail")
        End Try
L0:

        Return GetValidEmail
    End Function

    Private Sub DeleteMail()

        Try

            ' The selected node's tag is split at "@", so a tag without "@" deletes nothing; a
            ' missing selection raises an error that is reported in the message box below.
            Dim sParentNode As String() = Split(Me.TreeView1.SelectedNode.Tag, "@")

            If sParentNode.GetUpperBound(0) > 0 Then
                ' When the selected folder already is FolderName(3), DeleteTrash is used; any
                ' other folder's mail is moved to FolderName(3) under the same second part of the
                ' tag.
                If sParentNode(0) = ModMail.FolderName(3) Then
                    DeleteTrash(ModMail.FolderName(3) + "@" + sParentNode(1))
                Else
                    MoveMail(ModMail.FolderName(3) + "@" + sParentNode(1))
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, 16 + 0, "frmmain-DeleteMail")
        End Try

    End Sub

End Class
