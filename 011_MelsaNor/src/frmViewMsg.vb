''' <summary>
''' Shows one received mail: the header boxes, an attachment list and an HTML body in a web browser
''' control, with reply, reply-all, forward, delete, print and address-book actions. Callers fill
''' the public fields and header text boxes before the form loads, because Load reads them. Load
''' sets the captions, lays out the header rows and leaves loading g_HtmlPath to a one-shot timer.
''' Attachments are held in AttachmentData and matched to ListViewAttach rows by index. They are
''' written to folders named from g_FileID under the startup path, or under the internet temp folder
''' once the user accepts the ModMail.NotZeroFootPrintStr prompt. Reply actions pass the header,
''' HTML body, attachment arrays and copied attachment files to a new frmMail and then close this
''' form, while clicks in the From, To or Cc box pick the address under the caret for the copy and
''' add-contact menu items.
''' </summary>
Public Class frmViewMsg
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' When non-blank, frmViewMsg_Resize copies this into txtCc and shows the Cc row; when blank
    ''' the Cc label and box are hidden and the subject row moves up under To.
    ''' </summary>
    Public g_strCC As String
    Public g_EMLPath As String
    ''' <summary>
    ''' Passed unchanged to the reply form as its SelectAccntPos.
    ''' </summary>
    Public SelectAccntPos As Integer
    ''' <summary>
    ''' Appended to the temporary attachment folder names (View, Reply, MyMail, MyMailReply), so
    ''' each message gets its own folder; an ID of "42" gives TempAttachment\View42 under the
    ''' startup path.
    ''' </summary>
    Public g_FileID As String
    ''' <summary>
    ''' Path of the HTML body file; Timer1_Tick navigates to it only when it is non-blank and the
    ''' file exists, otherwise the browser shows about:blank.
    ''' </summary>
    Public g_HtmlPath As String
    ''' <summary>
    ''' HTML passed to the reply form as ReplyHtml and to frmPrint; the browser itself shows the
    ''' file at g_HtmlPath, not this string.
    ''' </summary>
    Public tmpHtmlBody As String
    ''' <summary>
    ''' DeleteMail splits this on "@": the part before the first "@" is compared with
    ''' ModMail.FolderName(3), and the whole tag goes to the delete or trash call.
    ''' </summary>
    Public SelectNodeTag As String
    ''' <summary>
    ''' When True, every completed browser navigation passes EmlPath to ModZip.STWipe if that file
    ''' exists.
    ''' </summary>
    Private NeedWipeEmlLocal As Boolean = False
    Private EmlPath As String
    ''' <summary>
    ''' Address segment last picked by AutoSelectTo, AutoSelectFrom or AutoSelectCc; all three boxes
    ''' share it, so the last click decides what CMenuAddAddr_Click passes on.
    ''' </summary>
    Private str_EmailAddr As String = ""
    ''' <summary>
    ''' Which box CMenuCopy copies from: 0 txtFrom, 1 txtTo, 2 txtCc, set by the right-button
    ''' MouseDown handlers.
    ''' </summary>
    Private txtCopyFlag As Short = 0
    ''' <summary>
    ''' Offset by one from the list rows: ReplyMail pairs row i with entry i + 1 of this array and
    ''' of gArr_AttachPath.
    ''' </summary>
    Public gArr_AttachName() As String
    Public gArr_AttachPath() As String
    ''' <summary>
    ''' Parallel to ListViewAttach rows: a row's Index picks the attachment saved for it, so both
    ''' must keep the same order.
    ''' </summary>
    Public AttachmentData() As EAGetMail.Attachment
    ''' <summary>
    ''' Steps run in order: captions first (they copy txtSub into the window title), then a layout
    ''' pass, then a blank page, and the real body is loaded by Timer1 after Load returns. On Error
    ''' Resume Next lets a failing step be skipped while the rest still run.
    ''' </summary>
    Private Sub frmViewMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadCaption()
        ' Called directly so the header rows fit the text already filled in, not only when the
        ' user resizes the window.
        frmViewMsg_Resize(Nothing, Nothing)
        HtmlMail.Navigate("about:blank")
        ' Timer1 fires once, because its handler disables it, and only then navigates to
        ' g_HtmlPath.
        Timer1.Enabled = True

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled first so the body is loaded on the first tick only.
        Timer1.Enabled = False
        On Error Resume Next
        ' And does not short-circuit, so FileExists runs even for a blank path; either failure
        ' falls through to about:blank.
        If (ModGeneral.FileExists(Me.g_HtmlPath) = True) And (Not (Trim(Me.g_HtmlPath) = "")) Then
            HtmlMail.Navigate(Me.g_HtmlPath)
        Else
            HtmlMail.Navigate("about:blank")
        End If

    End Sub

    ''' <summary>
    ''' Lays out the header area top to bottom: To height, then the Cc row, then the subject, then
    ''' the attachment list, then Panel2's height so it encloses the last visible row. Each row sits
    ''' 8 pixels below the one above it.
    ''' </summary>
    Private Sub frmViewMsg_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next

        Dim TextLen As Integer
        Dim TextBoxLen As Integer

        ' lbTestLenght holds a copy of the text so its Width can be compared with the box's width,
        ' as a measure of how many lines the text needs.
        Me.lbTestLenght.Text = Me.txtTo.Text
        TextLen = Me.lbTestLenght.Width
        TextBoxLen = Me.txtTo.Width
        Dim RowHeight As Integer
        ' Rows follow from the ratio of text width to box width, in multiples of txtFrom's height,
        ' capped at four. Example: box 200, text 450 is past 400 but under 600, so three rows;
        ' text exactly 400 also gives three because each test is strict.
        If TextLen > TextBoxLen Then
            If TextLen < (TextBoxLen * 2) Then
                Me.txtTo.Multiline = True
                RowHeight = Me.txtFrom.Height * 2
                Me.txtTo.Height = RowHeight
                Me.txtTo.ScrollBars = ScrollBars.Vertical
            ElseIf TextLen < (TextBoxLen * 3) Then
                Me.txtTo.Multiline = True
                RowHeight = Me.txtFrom.Height * 3
                Me.txtTo.Height = RowHeight
                Me.txtTo.ScrollBars = ScrollBars.Vertical
            ElseIf TextLen < (TextBoxLen * 4) Then
                Me.txtTo.Multiline = True
                RowHeight = Me.txtFrom.Height * 4
                Me.txtTo.Height = RowHeight
                Me.txtTo.ScrollBars = ScrollBars.Vertical
            Else
                Me.txtTo.Multiline = True
                RowHeight = Me.txtFrom.Height * 4
                Me.txtTo.Height = RowHeight
                Me.txtTo.ScrollBars = ScrollBars.Vertical
            End If
            ' A multiline box is placed 3 pixels left of txtFrom, while a single-line box lines up
            ' with it.
            Me.txtTo.Left = Me.txtFrom.Left - 3
        Else
            Me.txtTo.Height = Me.txtFrom.Height
            Me.txtTo.Multiline = False
            Me.txtTo.ScrollBars = ScrollBars.None
            Me.txtTo.Left = Me.txtFrom.Left

        End If

        ' The Cc row is built only from g_strCC: txtCc gets its text here, and the same width rule
        ' used for To sets its rows.
        If (Not (Trim(Me.g_strCC) = "")) Then
            Me.txtCc.Text = g_strCC
            Me.lbTestLenght.Text = Me.txtCc.Text
            TextLen = Me.lbTestLenght.Width
            TextBoxLen = Me.txtCc.Width
            Dim RowHeightCC As Integer
            If TextLen > TextBoxLen Then
                If TextLen < (TextBoxLen * 2) Then
                    Me.txtCc.Multiline = True
                    RowHeightCC = Me.txtFrom.Height * 2
                    Me.txtCc.Height = RowHeightCC
                    Me.txtCc.ScrollBars = ScrollBars.Vertical
                ElseIf TextLen < (TextBoxLen * 3) Then
                    Me.txtCc.Multiline = True
                    RowHeightCC = Me.txtFrom.Height * 3
                    Me.txtCc.Height = RowHeightCC
                    Me.txtCc.ScrollBars = ScrollBars.Vertical
                ElseIf TextLen < (TextBoxLen * 4) Then
                    Me.txtCc.Multiline = True
                    RowHeightCC = Me.txtFrom.Height * 4
                    Me.txtCc.Height = RowHeightCC
                    Me.txtCc.ScrollBars = ScrollBars.Vertical
                Else
                    Me.txtCc.Multiline = True
                    RowHeightCC = Me.txtFrom.Height * 4
                    Me.txtCc.Height = RowHeightCC
                    Me.txtCc.ScrollBars = ScrollBars.Vertical
                End If
                Me.txtCc.Left = Me.txtFrom.Left - 3
            Else
                Me.txtCc.Height = Me.txtFrom.Height
                Me.txtCc.Multiline = False
                Me.txtCc.ScrollBars = ScrollBars.None
                Me.txtCc.Left = Me.txtFrom.Left
            End If
            ' Cc is placed under the final To height and the subject under Cc, so To must be sized
            ' before this.
            Me.txtCc.Top = Me.txtTo.Top + Me.txtTo.Height + 8
            Me.txtSub.Top = Me.txtCc.Top + Me.txtCc.Height + 8
            Me.lbSubject.Top = Me.txtSub.Top
            Me.lbCc.Top = Me.txtCc.Top
            Me.txtCc.Visible = True
            Me.lbCc.Visible = True
        Else
            ' With no Cc the subject row moves up directly under To.
            Me.txtSub.Top = Me.txtTo.Top + Me.txtTo.Height + 8
            Me.lbSubject.Top = Me.txtSub.Top
            Me.txtCc.Visible = False
            Me.lbCc.Visible = False
        End If

        ' The attachment row shows only when the list has items; Panel2 then ends 8 pixels below
        ' the list, otherwise 8 pixels below the subject.
        If Me.ListViewAttach.Items.Count > 0 Then
            Me.ListViewAttach.Top = Me.txtSub.Top + Me.txtSub.Height + 8
            Me.lbAttach.Top = Me.ListViewAttach.Top
            Me.lblAttachment.Top = Me.lbAttach.Top + Me.lbAttach.Height + 8
            Me.Panel2.Height = Me.ListViewAttach.Top + Me.ListViewAttach.Height + 8
            Me.ListViewAttach.Visible = True
            Me.lbAttach.Visible = True
            Me.lblAttachment.Visible = True
            ' The count comes from AttachmentData, not from the list; with a zero-length array
            ' neither branch runs and the label keeps its previous text.
            If Me.AttachmentData.Length = 1 Then
                Me.lblAttachment.Text = "(" & CStr(Me.AttachmentData.Length) & " attachment)"
            ElseIf Me.AttachmentData.Length > 1 Then
                Me.lblAttachment.Text = "(" & CStr(Me.AttachmentData.Length) & " attachments)"
            End If
        Else
            Me.ListViewAttach.Visible = False
            Me.lbAttach.Visible = False
            Me.Panel2.Height = Me.txtSub.Top + Me.txtSub.Height + 8
            Me.lblAttachment.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Instance wrapper that passes this form's list, attachments and file ID to the shared
    ''' routine.
    ''' </summary>
    Private Sub OpenAttachment()
        OpenAttachment(ListViewAttach, AttachmentData, g_FileID)
    End Sub

    ''' <summary>Also opens frmMain's attachments.</summary>
    Friend Shared Sub OpenAttachment(ByVal ListViewAttach As ListView, ByVal AttachmentData() As EAGetMail.Attachment, ByVal g_FileID As String)
        Dim AttPath As String
        Dim tmpItem As ListViewItem
        Dim AttCount As Integer
        Dim MsgFlag As Boolean
        Try
            ' Acts only when exactly one row is selected; a larger selection exits with nothing
            ' opened, so the loop below runs at most once. The row is saved into
            ' StartupPath\TempAttachment\View plus g_FileID, so ID "7" and row "a.pdf" give
            ' ...\View7\a.pdf, and the file is then launched with FileExecute.
            If ListViewAttach.SelectedItems.Count > 1 Then
                Exit Sub
            End If
            If ListViewAttach.SelectedItems.Count > 0 Then
                For Each tmpItem In ListViewAttach.SelectedItems
                    AttCount = AttachmentData.Length
                    If AttachmentData.Length > 0 Then
                        ' check folder "temp"
                        If Not ModGeneral.FolderExists(Application.StartupPath & "\TempAttachment") Then
                            Microsoft.VisualBasic.MkDir(Application.StartupPath & "\TempAttachment")
                        End If
                        ' A row whose Index is past the end of AttachmentData has no attachment to
                        ' save and is skipped.
                        If tmpItem.Index < AttCount Then
                            AttPath = Application.StartupPath & "\TempAttachment\View" & g_FileID
                            If Not ModGeneral.FolderExists(AttPath) Then
                                Microsoft.VisualBasic.MkDir(AttPath)
                            End If
                            MsgFlag = False
                            ' A failed save, including a name rejected by GetAttachmentFilePath,
                            ' is reported and sets MsgFlag so the fallback folder can be tried.
                            Try
                                AttachmentData(tmpItem.Index).SaveAs(GetAttachmentFilePath(AttPath, tmpItem.Text), True)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-OpenAttachment")
                                MsgFlag = True
                            End Try
                            If MsgFlag Then
                                ' No stops here without opening anything; Yes sets
                                ' ModMail.NotZeroFootPrint and saves again into MyMail plus
                                ' g_FileID under the internet temp folder.
                                If MessageBox.Show(ModMail.NotZeroFootPrintStr, "Attachment", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then

                                    Exit Sub
                                End If

                                AttPath = ModGeneral.GetInternetTempFolder
                                ModMail.NotZeroFootPrint = True
                                ' If the internet temp folder is missing, no second save happens
                                ' and AttPath stays that folder path, so the launch below finds a
                                ' file only if one already exists there.
                                If ModGeneral.FolderExists(AttPath) Then
                                    AttPath = AttPath & "\MyMail" & g_FileID
                                    If Not ModGeneral.FolderExists(AttPath) Then
                                        Microsoft.VisualBasic.MkDir(AttPath)
                                    End If
                                    Try
                                        AttachmentData(tmpItem.Index).SaveAs(GetAttachmentFilePath(AttPath, tmpItem.Text), True)
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-OpenAttachment")
                                    End Try
                                End If

                            End If
                            ' The file is launched only if it exists at the final path, so a save
                            ' that failed in both places opens nothing new.
                            Dim AttFile As String = GetAttachmentFilePath(AttPath, tmpItem.Text)
                            If ModGeneral.FileExists(AttFile) Then
                                ModGeneral.FileExecute(AttFile, "")
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Folder creation errors and anything else outside the inner saves end here with one
            ' message box.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-OpenAttachment")
        End Try
    End Sub


    Private Sub ListViewAttach_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewAttach.DoubleClick
        OpenAttachment()
    End Sub


    Private Sub ListViewAttach_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewAttach.MouseDown

        ' The context menu is cleared on each right click and set again only when the list has
        ' items, so an empty list shows no menu.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Try
                Me.ListViewAttach.ContextMenu = Nothing
                If Me.ListViewAttach.Items.Count > 0 Then
                    Me.ListViewAttach.ContextMenu = Me.ContextMenuAttach
                End If
            Catch ex As Exception


            End Try
        End If
    End Sub

    Private Sub SaveAsAttachment()
        Dim tmpItem As ListViewItem
        Dim AttFileName As String
        Dim AttPos As Integer
        Dim FileDialog As SaveFileDialog
        Dim FolderDialog As FolderBrowserDialog
        Dim ReplaceRtn As DialogResult


        ' With nothing selected the user is told, and no dialog opens.
        If Me.ListViewAttach.SelectedItems.Count < 1 Then
            MsgBox("Please select the attachment to save.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Try
            ' A single selection uses a file dialog seeded with the row's text; the row's Index
            ' picks the attachment, and the chosen path is overwritten if it exists.
            If Me.ListViewAttach.SelectedItems.Count = 1 Then
                For Each tmpItem In ListViewAttach.SelectedItems
                    AttFileName = tmpItem.Text
                    AttPos = tmpItem.Index
                    Exit For
                Next
                FileDialog = Me.SaveFileDialog1
                FileDialog.FileName = AttFileName
                FileDialog.Filter = "Attachment (*.*)|"
                If FileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.AttachmentData(AttPos).SaveAs(FileDialog.FileName, True)
                End If

            Else
                ' Several selections use a folder dialog; a cancel, a blank path or a missing
                ' folder exits without saving anything.
                FolderDialog = Me.FolderBrowserDialog1
                FolderDialog.Description = "Please select a folder to save the selected attachments."
                If FolderDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
                Dim DestFolderName As String = FolderDialog.SelectedPath
                If Trim(DestFolderName) = "" Then
                    Exit Sub
                End If
                If Not ModGeneral.FolderExists(DestFolderName) Then
                    Exit Sub
                End If
                ' Each row is saved under its own name in the chosen folder, with directory parts
                ' stripped by GetAttachmentFilePath. The inner Try means one failure shows a
                ' message and the loop goes on.
                For Each tmpItem In ListViewAttach.SelectedItems
                    Dim AttCount As Integer
                    AttCount = Me.AttachmentData.Length
                    If Me.AttachmentData.Length > 0 Then
                        If tmpItem.Index < AttCount Then
                            Try
                                Dim DestFile As String = GetAttachmentFilePath(DestFolderName, tmpItem.Text)
                                If ModGeneral.FileExists(DestFile) Then
                                    ' Only Yes overwrites; No and Cancel both skip just this file,
                                    ' and the loop continues with the next row.
                                    ReplaceRtn = MessageBox.Show(DestFile & " already exists." & Chr(13) + Chr(10) & "Do you want to replace it?", "Save Attachments", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                                    If ReplaceRtn = Windows.Forms.DialogResult.Yes Then
                                        AttachmentData(tmpItem.Index).SaveAs(DestFile, True)
                                    End If
                                Else
                                    AttachmentData(tmpItem.Index).SaveAs(DestFile, True)
                                End If
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-SaveAsAttachment")
                            End Try
                        End If
                    End If
                Next

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-SaveAsAttachment")
        End Try
    End Sub

    Private Sub CMenuItemAttachSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemAttachSaveAs.Click
        SaveAsAttachment()
    End Sub

    Private Sub CMenuItemAttachOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemAttachOpen.Click
        OpenAttachment()
    End Sub

    ''' <summary>
    ''' Opens a new frmMail for ReplyType "reply", "replyall" or "forward"; any other value copies
    ''' To, Cc and the subject unchanged. This form is then closed, also after an error.
    ''' </summary>
    Private Function ReplyMail(ByVal ReplyType As String)
        Dim FrmReply As New frmMail
        Dim htmlbody As String
        Dim Email101 As String
        Dim Email102 As String
        Dim Email103 As String
        Dim AttPath As String
        Dim ZeroFoot As Boolean
        Dim AttFileName As String
        Dim AttFilePath As String
        Try
            FrmReply.DraftsOrOutbox = False  ' not draft or for outbox
            ' make attachment data
            If ReplyType = "forward" Then
                If Me.ListViewAttach.Items.Count > 0 Then
                    If Not ModGeneral.FolderExists(Application.StartupPath & "\TempAttachment") Then
                        Try
                            Microsoft.VisualBasic.MkDir(Application.StartupPath & "\TempAttachment")
                        Catch ex As Exception

                        End Try
                    End If
                    ZeroFoot = False
                    AttPath = Application.StartupPath & "\TempAttachment\Reply" & Me.g_FileID
                    If Not ModGeneral.FolderExists(AttPath) Then
                        Try
                            Microsoft.VisualBasic.MkDir(AttPath)
                        Catch ex As Exception

                        End Try
                    End If

                    For i As Integer = 0 To Me.ListViewAttach.Items.Count - 1
                        AttFileName = Me.ListViewAttach.Items.Item(i).Text
                        AttFilePath = GetAttachmentFilePath(AttPath, AttFileName)
                        Dim MsgFlag As Boolean
                        MsgFlag = False
                        Try
                            Dim tmpFlag2 As Boolean = False
                            Try
                                ' Row i pairs with gArr_AttachName(i + 1), and the bound test
                                ' keeps i + 1 in range. When that name equals the de-duplicated
                                ' name of attachment i and the file at gArr_AttachPath(i + 1)
                                ' exists, that file is reused and nothing is saved.
                                If ((i < gArr_AttachName.GetUpperBound(0)) AndAlso (Not (gArr_AttachName(i + 1) = "") And Not (gArr_AttachPath(i + 1) = ""))) Then
                                    ' Example: with two attachments both named a.txt, row 1 is
                                    ' compared with "a(1).txt" from ValidHtmlFileName.
                                    If gArr_AttachName(i + 1) = GetValidHtmlFileName(Me.AttachmentData(i).Name, i) Then  ' for replace attachdata
                                        If ModGeneral.FileExists(gArr_AttachPath(i + 1)) Then
                                            AttFilePath = gArr_AttachPath(i + 1)
                                            tmpFlag2 = True
                                        End If
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                            If tmpFlag2 = False Then
                                Me.AttachmentData(i).SaveAs(AttFilePath, True)
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmViewMsg-ReplyMail")
                            MsgFlag = True
                        End Try
                        ' ZeroFoot makes the fallback prompt appear at most once per call; after
                        ' Yes, AttPath points to MyMailReply plus g_FileID under the internet temp
                        ' folder, and later rows are saved there too.
                        If (MsgFlag And (ZeroFoot = False)) Then
                            If MessageBox.Show(ModMail.NotZeroFootPrintStr, "Attachment", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                ' No leaves the loop before this row is added, so the reply form
                                ' gets only the rows already handled.
                                Exit For
                            Else
                                ModMail.NotZeroFootPrint = True
                                ZeroFoot = True
                                AttPath = ModGeneral.GetInternetTempFolder
                                If ModGeneral.FolderExists(AttPath) Then
                                    AttPath = AttPath & "\MyMailReply" & Me.g_FileID
                                    If Not ModGeneral.FolderExists(AttPath) Then
                                        Try
                                            Microsoft.VisualBasic.MkDir(AttPath)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                    Try
                                        AttFilePath = GetAttachmentFilePath(AttPath, AttFileName)
                                        Me.AttachmentData(i).SaveAs(AttFilePath, True)
                                    Catch ex As Exception
                                        MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmViewMsg-ReplyMail")
                                    End Try
                                End If
                            End If
                        End If
                        ' Rows are added even after a failed save, with AttFilePath holding the
                        ' path last assigned for that row.
                        Dim newItem As ListViewItem
                        newItem = New ListViewItem
                        newItem.Text = AttFileName
                        newItem.SubItems.Add(AttFilePath)
                        FrmReply.LVAttach.Items.Add(newItem)
                    Next

                    ' The reply form receives the last folder used, which is the fallback folder
                    ' if the prompt was accepted.
                    FrmReply.ReplyFolderPath = AttPath

                End If
            End If
            htmlbody = Me.tmpHtmlBody


            ' make from TO CC
            Email101 = ModGeneral.frmMain1.GetValidEmail(Me.txtFrom.Text)
            Email102 = ModGeneral.frmMain1.GetValidEmail(Me.txtTo.Text)
            Email103 = ModGeneral.frmMain1.GetValidEmail(Me.txtCc.Text)


            ' The original header values travel as strFrom_select and the related fields, separate
            ' from the editable reply fields set below.
            FrmReply.SelectAccntPos = Me.SelectAccntPos
            FrmReply.strFrom_select = Email101
            FrmReply.strTo_select = Email102
            FrmReply.strCc_select = Email103
            FrmReply.strSub_select = Me.txtSub.Text

            ' Forward leaves To and Cc empty, and reply goes to the sender only.
            If ReplyType = "forward" Then
                FrmReply.txtSubject.Text = "Fw: " & Me.txtSub.Text
            ElseIf ReplyType = "reply" Then
                FrmReply.txtTo.Text = Email101
                FrmReply.txtSubject.Text = "Re: " & Me.txtSub.Text
            ElseIf ReplyType = "replyall" Then
                Dim tmpToAddr As String
                ' Reply-all puts the sender first, then the To list after TakeOutOwnAddr. Example:
                ' sender a@x and a filtered To of b@z give "a@x;b@z", while an empty filtered list
                ' leaves just a@x. Cc is copied unchanged.
                tmpToAddr = ModGeneral.frmMain1.TakeOutOwnAddr(Email102)
                If Not (Trim(tmpToAddr) = "") Then
                    tmpToAddr = Email101 & ";" & tmpToAddr
                Else
                    tmpToAddr = Email101
                End If
                FrmReply.txtTo.Text = tmpToAddr
                FrmReply.txtCc.Text = Email103
                FrmReply.txtSubject.Text = "Re: " & Me.txtSub.Text
            Else
                FrmReply.txtTo.Text = Email102
                FrmReply.txtCc.Text = Email103
                FrmReply.txtSubject.Text = Me.txtSub.Text
            End If
            FrmReply.strRecvDate_Select = Me.txtDate.Text
            FrmReply.ReplyMail = True
            FrmReply.ReplyHtml = htmlbody
            ' The attachment name and path arrays are passed to the reply form as they are.
            FrmReply.gArr_AttachName = gArr_AttachName
            FrmReply.gArr_AttachPath = gArr_AttachPath
            FrmReply.Show()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmViewMsg-ReplyMail")
        End Try
        ' Runs after the catch as well, so the viewer closes whether or not the reply form opened.
        Me.Close()
    End Function

    Private Sub DeleteMail()
        Try
            ' The tag needs at least one "@" (two parts); otherwise the sub exits and the form
            ' stays open.
            Dim tmpStr() As String = Split(SelectNodeTag, "@", -1, CompareMethod.Binary)
            If tmpStr.GetUpperBound(0) > 0 Then
                Dim rtn As Boolean
                ' Mail in the folder matched by FolderName(3) is deleted permanently after a
                ' Yes/No prompt; mail in any other folder is moved to trash with no prompt.
                If tmpStr(0) = ModMail.FolderName(3) Then ' Trash
                    Dim msgstr As String
                    ' Resource string 806 is used when it is non-blank, otherwise the built-in
                    ' English text.
                    If Not Trim(ModLoadResLicense.LoadAString(806)) = "" Then
                        msgstr = ModLoadResLicense.LoadAString(806)
                    Else
                        msgstr = "WAIT! Are you sure you want to permanently delete the mail?"
                    End If
                    ' No exits before Me.Close, so the viewer stays open.
                    If MessageBox.Show(msgstr, ModOEM.g_OEMProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        Exit Sub
                    End If
                    rtn = ModGeneral.frmMain1.DelIndividuMsg(SelectNodeTag, g_FileID)
                Else
                    rtn = ModGeneral.frmMain1.MoveMailToTrash(SelectNodeTag, g_FileID)
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmViewMsg-DeleteMail")
        End Try
        ' Reached after either call whatever its result, and after a caught error.
        Me.Close()

    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        On Error Resume Next
        ' Buttons are told apart by their Tag string, and an unlisted tag does nothing.
        Select Case e.Button.Tag
            Case "TBButtonReply"
                ReplyMail("reply")
            Case "TBButtonReplyAll"
                ReplyMail("replyall")
            Case "TBButtonForward"
                ReplyMail("forward")
            Case "TBButtonDelete"
                DeleteMail()
            Case "TBButtonAddressBook"
                ModGeneral.frmMain1.CallAddressBook()
            Case "TBButtonPrint"
                PrintCall()
            Case "TBButtonExit"
                Me.Close()
        End Select
    End Sub
    Private Sub PrintCall()
        On Error Resume Next
        ' A zero-size frmPrint receives the HTML body and the header texts, then is shown.
        Dim tmpForm As New frmPrint
        tmpForm.Width = 0
        tmpForm.Height = 0
        tmpForm.tmphtml = Me.tmpHtmlBody
        tmpForm.strFrom_select = Me.txtFrom.Text
        tmpForm.strTo_select = Me.txtTo.Text
        tmpForm.strCc_select = Me.txtCc.Text
        tmpForm.strRecvDate_Select = Me.txtDate.Text
        tmpForm.strSub_select = Me.txtSub.Text
        tmpForm.Show()

    End Sub
    ''' <summary>
    ''' Fires for each navigation, including the about:blank one from Load, so the wipe can run
    ''' before g_HtmlPath is loaded.
    ''' </summary>
    Private Sub HtmlMail_NavigateComplete2(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_NavigateComplete2Event) Handles HtmlMail.NavigateComplete2
        On Error Resume Next
        If Me.NeedWipeEmlLocal Then   'If auto wipe eml
            If ModGeneral.FileExists(Me.EmlPath) Then
                ModZip.STWipe(Me.EmlPath)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A right click records this box in txtCopyFlag and enables Copy only when the box has a
    ''' non-blank selection; the context menu itself is not changed here.
    ''' </summary>
    Private Sub txtTo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTo.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If Not Trim(Me.txtTo.SelectedText) = "" Then
                    Me.CMenuCopy.Enabled = True
                Else
                    Me.CMenuCopy.Enabled = False
                End If
                Me.txtCopyFlag = 1
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-ToMouseDown")
        End Try
    End Sub
    Private Sub txtTo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTo.MouseUp
        Call AutoSelectTo(True)
    End Sub
    ''' <summary>
    ''' Finds the address segment around the caret in txtTo, selects it and stores it in
    ''' str_EmailAddr, enabling CMenuAddAddr when it is non-blank. With MouseUp True, a selection
    ''' containing ";" or "," or a blank box disables the menu and stops.
    ''' </summary>
    Private Sub AutoSelectTo(ByVal MouseUp As Boolean)
        Try
            Dim sub_kuohao As String
            Dim space As Integer
            Dim email As String
            Dim tmpItem As String
            Dim i1 As Integer
            Dim j4 As Integer
            Dim j As Integer
            Dim tmpItem1 As String
            Dim i As Integer
            Dim FinalAddrAddr As String

            str_EmailAddr = ""
            If (MouseUp) Then
                If (InStr(Me.txtTo.SelectedText, ";") > 0) Or (InStr(Me.txtTo.SelectedText, ",") > 0) Or Trim(Me.txtTo.Text) = "" Then
                    Me.CMenuAddAddr.Enabled = False
                    Exit Sub
                End If
            End If

            Me.CMenuAddAddr.Enabled = False

            sub_kuohao = ""
            ' The backward scan stops at the nearest ";" or "," before the caret, and j4 becomes
            ' the index just after it; with no delimiter j4 ends at 0.
            space = Me.txtTo.SelectionStart
            email = Me.txtTo.Text
            If space >= 0 Then
                tmpItem = ""
                j4 = 0
                For i1 = 1 To space
                    tmpItem1 = email.Substring(space - i1, 1)
                    j4 = space - i1
                    If tmpItem1 = ";" Or tmpItem1 = "," Then
                        j4 = j4 + 1
                        Exit For
                    Else
                        tmpItem = tmpItem1 & tmpItem
                    End If
                Next i1
                ' now deal with forward
                j = 0
                ' The forward scan appends characters from the caret up to the next delimiter or
                ' the end of the text.
                For i = space To email.Length - 1
                    j = j + 1
                    tmpItem1 = email.Substring(space + j - 1, 1)
                    If tmpItem1 = ";" Or tmpItem1 = "," Then
                        Exit For
                    Else
                        tmpItem = tmpItem & tmpItem1
                    End If
                Next i

                ' Example: "a@x; b@y" with the caret at 6 scans back to ";" at 3, so j4 is 4, and
                ' forward to the end, giving " b@y" with SelectionStart 4 and length 4; the
                ' leading space is kept.
                Me.txtTo.SelectionStart = j4
                Me.txtTo.SelectionLength = tmpItem.Length

                ' A short segment made only of angle brackets and spaces, such as "<>", is cleared
                ' so the menu stays off; other short text such as "ab" is kept.
                If Len(Trim(tmpItem)) < 3 Then
                    FinalAddrAddr = Replace(tmpItem, "<", "")
                    FinalAddrAddr = Replace(FinalAddrAddr, ">", "")
                    If Trim(FinalAddrAddr) = "" Then tmpItem = ""
                End If
                str_EmailAddr = tmpItem
            End If

            If Not Trim(str_EmailAddr) = "" Then
                Me.CMenuAddAddr.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-AutoSelectTo")
        End Try

    End Sub
    ''' <summary>
    ''' Same scan as AutoSelectTo, applied to txtFrom; it overwrites the shared str_EmailAddr and
    ''' the CMenuAddAddr state.
    ''' </summary>
    Private Sub AutoSelectFrom(ByVal MouseUp As Boolean)
        Try
            Dim sub_kuohao As String
            Dim space As Integer
            Dim email As String
            Dim tmpItem As String
            Dim i1 As Integer
            Dim j4 As Integer
            Dim j As Integer
            Dim tmpItem1 As String
            Dim i As Integer
            Dim FinalAddrAddr As String

            str_EmailAddr = ""
            If (MouseUp) Then
                If (InStr(Me.txtFrom.SelectedText, ";") > 0) Or (InStr(Me.txtFrom.SelectedText, ",") > 0) Or Trim(Me.txtFrom.Text) = "" Then
                    Me.CMenuAddAddr.Enabled = False
                    Exit Sub
                End If
            End If

            Me.CMenuAddAddr.Enabled = False

            sub_kuohao = ""
            space = Me.txtFrom.SelectionStart
            email = Me.txtFrom.Text
            If space >= 0 Then
                tmpItem = ""
                j4 = 0
                For i1 = 1 To space
                    tmpItem1 = email.Substring(space - i1, 1)
                    j4 = space - i1
                    If tmpItem1 = ";" Or tmpItem1 = "," Then
                        j4 = j4 + 1
                        Exit For
                    Else
                        tmpItem = tmpItem1 & tmpItem
                    End If
                Next i1
                ' now deal with forward
                j = 0
                For i = space To email.Length - 1
                    j = j + 1
                    tmpItem1 = email.Substring(space + j - 1, 1)
                    If tmpItem1 = ";" Or tmpItem1 = "," Then
                        Exit For
                    Else
                        tmpItem = tmpItem & tmpItem1
                    End If
                Next i

                Me.txtFrom.SelectionStart = j4
                Me.txtFrom.SelectionLength = tmpItem.Length

                If Len(Trim(tmpItem)) < 3 Then
                    FinalAddrAddr = Replace(tmpItem, "<", "")
                    FinalAddrAddr = Replace(FinalAddrAddr, ">", "")
                    If Trim(FinalAddrAddr) = "" Then tmpItem = ""
                End If
                str_EmailAddr = tmpItem
            End If

            If Not Trim(str_EmailAddr) = "" Then
                Me.CMenuAddAddr.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-AutoSelectfrom")
        End Try

    End Sub
    ''' <summary>
    ''' Same scan applied to txtCc, also writing the shared str_EmailAddr.
    ''' </summary>
    Private Sub AutoSelectCc(ByVal MouseUp As Boolean)
        Try
            Dim sub_kuohao As String
            Dim space As Integer
            Dim email As String
            Dim tmpItem As String
            Dim i1 As Integer
            Dim j4 As Integer
            Dim j As Integer
            Dim tmpItem1 As String
            Dim i As Integer
            Dim FinalAddrAddr As String

            str_EmailAddr = ""
            If (MouseUp) Then
                If (InStr(Me.txtCc.SelectedText, ";") > 0) Or (InStr(Me.txtCc.SelectedText, ",") > 0) Or Trim(Me.txtCc.Text) = "" Then
                    Me.CMenuAddAddr.Enabled = False
                    Exit Sub
                End If
            End If

            Me.CMenuAddAddr.Enabled = False

            sub_kuohao = ""
            space = Me.txtCc.SelectionStart
            email = Me.txtCc.Text
            If space >= 0 Then
                tmpItem = ""
                j4 = 0
                For i1 = 1 To space
                    tmpItem1 = email.Substring(space - i1, 1)
                    j4 = space - i1
                    If tmpItem1 = ";" Or tmpItem1 = "," Then
                        j4 = j4 + 1
                        Exit For
                    Else
                        tmpItem = tmpItem1 & tmpItem
                    End If
                Next i1
                ' now deal with forward
                j = 0
                For i = space To email.Length - 1
                    j = j + 1
                    tmpItem1 = email.Substring(space + j - 1, 1)
                    If tmpItem1 = ";" Or tmpItem1 = "," Then
                        Exit For
                    Else
                        tmpItem = tmpItem & tmpItem1
                    End If
                Next i

                Me.txtCc.SelectionStart = j4
                Me.txtCc.SelectionLength = tmpItem.Length

                If Len(Trim(tmpItem)) < 3 Then
                    FinalAddrAddr = Replace(tmpItem, "<", "")
                    FinalAddrAddr = Replace(FinalAddrAddr, ">", "")
                    If Trim(FinalAddrAddr) = "" Then tmpItem = ""

                End If
                str_EmailAddr = tmpItem
            End If

            If Not Trim(str_EmailAddr) = "" Then
                Me.CMenuAddAddr.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmViewMsg-AutoSelectcc")
        End Try

    End Sub
    ''' <summary>
    ''' Starts myaddrbook\AddContact.exe under the startup path with the picked address, after
    ''' GetValidEmail, as its argument; nothing happens if the program is missing.
    ''' </summary>
    Private Sub CMenuAddAddr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuAddAddr.Click
        On Error Resume Next
        Dim AddContactFile As String
        AddContactFile = Application.StartupPath & "\myaddrbook\AddContact.exe"
        If ModGeneral.FileExists(AddContactFile) Then
            ModGeneral.FileExecute(AddContactFile, ModGeneral.frmMain1.GetValidEmail(Me.str_EmailAddr))
        End If
    End Sub

    ''' <summary>
    ''' Double-click passes False, which skips the delimiter and blank checks of the mouse-up path.
    ''' </summary>
    Private Sub txtTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTo.DoubleClick
        Call AutoSelectTo(False)
    End Sub

    Private Sub txtCc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCc.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Not Trim(Me.txtCc.SelectedText) = "" Then
                Me.CMenuCopy.Enabled = True
            Else
                Me.CMenuCopy.Enabled = False
            End If
            Me.txtCopyFlag = 2
        End If

    End Sub
    Private Sub txtCc_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCc.MouseUp
        Call AutoSelectCc(True)
    End Sub
    Private Sub txtCc_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCc.DoubleClick
        Call AutoSelectCc(False)
    End Sub

    Private Sub txtFrom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFrom.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Not Trim(Me.txtFrom.SelectedText) = "" Then
                Me.CMenuCopy.Enabled = True
            Else
                Me.CMenuCopy.Enabled = False
            End If
            Me.txtCopyFlag = 0
        End If

    End Sub
    Private Sub txtFrom_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFrom.MouseUp
        Call AutoSelectFrom(True)
    End Sub
    Private Sub txtFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrom.DoubleClick
        Call AutoSelectFrom(False)
    End Sub

    ''' <summary>
    ''' Copies the selection from the box recorded by the last right click; 0 is also the starting
    ''' value, so txtFrom is the default.
    ''' </summary>
    Private Sub CMenuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuCopy.Click
        On Error Resume Next
        Select Case Me.txtCopyFlag
            Case 0
                Me.txtFrom.Copy()
            Case 1
                Me.txtTo.Copy()
            Case 2
                Me.txtCc.Copy()
        End Select
    End Sub

    Private Sub mnuReply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReply.Click
        ReplyMail("reply")
    End Sub

    Private Sub mnuReplyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReplyAll.Click
        ReplyMail("replyall")
    End Sub

    Private Sub mnuForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuForward.Click
        ReplyMail("forward")
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        DeleteMail()
    End Sub

    Private Sub mnuAddressBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddressBook.Click
        ModGeneral.frmMain1.CallAddressBook()
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        PrintCall()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sets the window title from the subject, so txtSub must be filled before Load. Each menu,
    ''' toolbar and label text is replaced only when its resource string is non-blank, so the
    ''' designer text stays as the fallback.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next
        Me.Text = Me.txtSub.Text
        If Not Trim(LoadAString(101)) = "" Then Me.mnuFile.Text = LoadAString(101)
        If Not Trim(LoadAString(112)) = "" Then Me.mnuMessage.Text = LoadAString(112)
        If Not Trim(LoadAString(109)) = "" Then Me.mnuAddressBook.Text = LoadAString(109)
        If Not Trim(LoadAString(184)) = "" Then Me.mnuPrint.Text = LoadAString(184)
        If Not Trim(LoadAString(105)) = "" Then Me.mnuExit.Text = LoadAString(105)
        If Not Trim(LoadAString(179)) = "" Then Me.mnuReply.Text = LoadAString(179)
        If Not Trim(LoadAString(180)) = "" Then Me.mnuReplyAll.Text = LoadAString(180)
        If Not Trim(LoadAString(181)) = "" Then Me.mnuForward.Text = LoadAString(181)
        If Not Trim(LoadAString(182)) = "" Then Me.mnuDelete.Text = LoadAString(182)

        If Not Trim(LoadAString(113)) = "" Then Me.TBButtonReply.Text = LoadAString(113)
        If Not Trim(LoadAString(114)) = "" Then Me.TBButtonReplyAll.Text = LoadAString(114)
        If Not Trim(LoadAString(115)) = "" Then Me.TBButtonForward.Text = LoadAString(115)
        If Not Trim(LoadAString(171)) = "" Then Me.TBButtonDelete.Text = LoadAString(171)
        If Not Trim(LoadAString(172)) = "" Then Me.TBButtonAddressBook.Text = LoadAString(172)
        If Not Trim(LoadAString(128)) = "" Then Me.TBButtonPrint.Text = LoadAString(128)
        If Not Trim(LoadAString(174)) = "" Then Me.TBButtonExit.Text = LoadAString(174)

        If Not Trim(LoadAString(117)) = "" Then Me.TBButtonReply.ToolTipText = LoadAString(117)
        If Not Trim(LoadAString(118)) = "" Then Me.TBButtonReplyAll.ToolTipText = LoadAString(118)
        If Not Trim(LoadAString(119)) = "" Then Me.TBButtonForward.ToolTipText = LoadAString(119)
        If Not Trim(LoadAString(116)) = "" Then Me.TBButtonDelete.ToolTipText = LoadAString(116)
        If Not Trim(LoadAString(177)) = "" Then Me.TBButtonAddressBook.ToolTipText = LoadAString(177)
        If Not Trim(LoadAString(128)) = "" Then Me.TBButtonPrint.ToolTipText = LoadAString(128)
        If Not Trim(LoadAString(174)) = "" Then Me.TBButtonExit.ToolTipText = LoadAString(174)


        ' Header labels get " :" appended to the loaded string.
        If Not Trim(LoadAString(162)) = "" Then Me.lbFrom.Text = LoadAString(162) & " :"
        If Not Trim(LoadAString(165)) = "" Then Me.lbDate.Text = LoadAString(165) & " :"
        If Not Trim(LoadAString(163)) = "" Then Me.lbTo.Text = LoadAString(163) & " :"
        If Not Trim(LoadAString(192)) = "" Then Me.lbCc.Text = LoadAString(192) & " :"
        If Not Trim(LoadAString(164)) = "" Then Me.lbSubject.Text = LoadAString(164) & " :"
        If Not Trim(LoadAString(167)) = "" Then Me.lbAttach.Text = LoadAString(167) & " :"
        ' Language IDs "0804" and "0404" get the size-9 bold label font; every other ID gets size
        ' 8.
        Select Case ModGeneral.szLangid
            Case "0804", "0404"
                Me.lbFrom.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.lbDate.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.lbTo.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.lbCc.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.lbSubject.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.lbAttach.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Bold)

            Case Else
                Me.lbFrom.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.lbDate.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.lbTo.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.lbCc.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.lbSubject.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.lbAttach.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Bold)
        End Select

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile.Click

    End Sub
    ''' <summary>
    ''' Passes this form's attachments to the shared naming routine.
    ''' </summary>
    Private Function GetValidHtmlFileName(ByVal FileName_In As String, ByVal AttachPos As Integer) As String
        Return ValidHtmlFileName(Me.AttachmentData, FileName_In, AttachPos)
    End Function

    ''' <summary>Also names frmMain's attachments.</summary>
    Friend Shared Function ValidHtmlFileName(ByVal AttachmentData() As EAGetMail.Attachment, ByVal FileName_In As String, ByVal AttachPos As Integer) As String
        Dim FileName_Out As String
        Try
            ' "&" is removed from the output, but duplicates are counted against the unmodified
            ' input name.
            FileName_Out = Replace(FileName_In, "&", "")
            Dim FileCount As Integer = 0
            Dim i1 As Integer
            Dim AttLen As Integer = AttachmentData.Length
            If AttLen > 0 Then
                ' Only attachments before AttachPos are counted, case-insensitively, and a
                ' position at or past the end counts none. Example: names Doc.txt, doc.TXT and
                ' DOC.txt at positions 0 to 2 give position 2 a count of 2 and the name
                ' "DOC(2).txt".
                If AttLen > AttachPos Then
                    For i1 = 0 To AttachPos - 1
                        If LCase(AttachmentData(i1).Name) = LCase(FileName_In) Then
                            FileCount = FileCount + 1
                        End If
                    Next
                End If
            End If
            If FileCount > 0 Then

                Dim tmpPos As Integer = 0

                tmpPos = FileName_Out.LastIndexOf(".")
                ' A dot at index 0, or no dot at all, puts the suffix at the end. Example:
                ' ".cfg" with n = 1 becomes ".cfg(1)", while "ab.cfg" becomes "ab(1).cfg".
                If tmpPos > 0 Then
                    FileName_Out = FileName_Out.Substring(0, tmpPos) & "(" & CStr(FileCount) & ")." & FileName_Out.Substring(tmpPos + 1)
                Else
                    FileName_Out = FileName_Out & "(" & CStr(FileCount) & ")"
                End If
            End If
        Catch ex As Exception

        End Try
        Return FileName_Out
    End Function

    ''' <summary>
    ''' Joins a folder and an attachment name. GetFileName drops any directory part of the name, so
    ''' "..\x.exe" becomes "x.exe" inside the folder, and GetFullPath normalizes both sides before
    ''' the prefix test.
    ''' </summary>
    Private Shared Function GetAttachmentFilePath(ByVal FolderPath As String, ByVal FileName As String) As String
        Dim BaseFolder As String = System.IO.Path.GetFullPath(FolderPath).TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim FilePath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(BaseFolder, System.IO.Path.GetFileName(FileName)))
        ' The trailing separator on BaseFolder stops a sibling such as "View70" from matching
        ' "View7". A name that resolves to the folder itself or outside it (empty, ".", "..")
        ' throws ArgumentException, and every caller catches that.
        If (Not FilePath.StartsWith(BaseFolder, StringComparison.OrdinalIgnoreCase)) OrElse FilePath.Length <= BaseFolder.Length Then
            Throw New ArgumentException("Invalid attachment file name: " & FileName)
        End If
        Return FilePath
    End Function

End Class
