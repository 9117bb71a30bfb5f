Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuNewMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewMail.Click, mnuNewMail2.Click
        Dim frm As New frmMail
        frm.SelectAccntPos = ActiveAccntPos
        frm.Show()
    End Sub

    Private Sub CMenuItemReply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemReply.Click, mnuReply.Click
        If lvMessages.SelectedItems.Count = 1 Then ReplyMail("reply")
    End Sub

    Private Sub CMenuItemReplyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemReplyAll.Click, mnuReplyAll.Click
        If lvMessages.SelectedItems.Count = 1 Then ReplyMail("replyall")
    End Sub

    Private Sub CMenuItemForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemForward.Click, mnuForward.Click
        If lvMessages.SelectedItems.Count = 1 Then ReplyMail("forward")
    End Sub

    Private Sub CMenuItemPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemPrint.Click, mnuPrint.Click
        PrintCall()
    End Sub

    ''' <summary>Prints the message in the preview pane, as frmViewMsg's PrintCall does.</summary>
    Private Sub PrintCall()
        If lvMessages.SelectedItems.Count <> 1 Then Exit Sub
        Dim tmpForm As New frmPrint
        tmpForm.Width = 0
        tmpForm.Height = 0
        tmpForm.tmphtml = Me.tmpHtmlBody
        tmpForm.strFrom_select = Me.txtFrom.Text
        tmpForm.strTo_select = Me.txtTo.Text
        tmpForm.strCc_select = Me.txtCc.Text
        tmpForm.strRecvDate_Select = lvMessages.SelectedItems(0).SubItems(3).Text
        tmpForm.strSub_select = Me.txtSub.Text
        tmpForm.Show()
    End Sub

    Private Sub CMenuItemOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemOpen.Click
        LVDoubleClick()
    End Sub

    Private Sub lvMessages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMessages.DoubleClick
        LVDoubleClick()
    End Sub

    ''' <summary>
    ''' Outbox and Drafts open in the compose window; other messages open in frmViewMsg with what
    ''' Show_Message loaded into the preview pane.
    ''' </summary>
    Private Sub LVDoubleClick()
        If lvMessages.SelectedItems.Count <> 1 Then Exit Sub
        Dim oItem As ListViewItem = lvMessages.SelectedItems(0)
        If Trim(oItem.SubItems(5).Text) <> g_FileID Then Show_Message(oItem.Index)
        If ActiveFolder = FolderName(1) Then
            ReplyMail("outbox")
        ElseIf ActiveFolder = FolderName(4) Then
            ReplyMail("drafts")
        Else
            Dim frm As New frmViewMsg
            frm.txtFrom.Text = txtFrom.Text
            frm.txtTo.Text = txtTo.Text
            frm.g_strCC = txtCc.Text
            frm.txtDate.Text = oItem.SubItems(3).Text
            frm.txtSub.Text = txtSub.Text
            frm.g_EMLPath = g_EMLPath
            frm.AttachmentData = AttachmentData
            For Each att As ListViewItem In ListViewAttach.Items
                frm.ListViewAttach.Items.Add(att.Text)
            Next
            frm.g_FileID = g_FileID
            frm.g_HtmlPath = g_HtmlPath
            frm.tmpHtmlBody = tmpHtmlBody
            frm.SelectNodeTag = ActiveFolder & "@" & ActiveAccntPos
            frm.SelectAccntPos = ActiveAccntPos
            frm.gArr_AttachName = gArr_AttachName
            frm.gArr_AttachPath = gArr_AttachPath
            frm.Show()
        End If
    End Sub

    ''' <summary>Removing rows sets SkipShowMsg, so the selection change it causes shows no message.</summary>
    Private Sub lvMessages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMessages.SelectedIndexChanged
        If SkipShowMsg Then
            SkipShowMsg = False
            Exit Sub
        End If
        If lvMessages.SelectedItems.Count = 1 Then Show_Message(lvMessages.SelectedItems(0).Index)
    End Sub

    Private Sub lvMessages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMessages.Click
        If lvMessages.SelectedItems.Count = 1 AndAlso Trim(lvMessages.SelectedItems(0).SubItems(5).Text) <> g_FileID Then
            Show_Message(lvMessages.SelectedItems(0).Index)
        End If
    End Sub

    Private Sub lvMessages_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvMessages.MouseDown
        If e.Button = MouseButtons.Right Then
            Me.lvMessages.ContextMenu = Nothing
            If lvMessages.Items.Count > 0 Then Me.lvMessages.ContextMenu = ContextMenuLV
        End If
    End Sub

    ''' <summary>Under Mono a drag started in MouseDown stops Click and DoubleClick, so it starts here.</summary>
    Private Sub lvMessages_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvMessages.MouseMove
        If e.Button = MouseButtons.Left AndAlso lvMessages.SelectedItems.Count > 0 Then
            lvMessages.DoDragDrop(lvMessages.SelectedItems, DragDropEffects.Move)
        End If
    End Sub

    Private Sub TreeView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter
        If e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        Dim tn As TreeNode = TreeView1.GetNodeAt(TreeView1.PointToClient(New Point(e.X, e.Y)))
        If tn Is Nothing OrElse tn.Parent Is Nothing Then Exit Sub
        MoveMail(CStr(tn.Tag))
    End Sub

    Private Sub CMenuItemMoveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemMoveTo.Click
        g_MoveFolderSelect = ""
        Dim itfrm As New frmChoseMoveFolder
        itfrm.ShowDialog()
        itfrm.Dispose()
        If g_MoveFolderSelect <> "" Then MoveMail(g_MoveFolderSelect)
    End Sub

    Private Sub CMenuItemMarkAsRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemMarkAsRead.Click
        MarkSelected(False)
    End Sub

    Private Sub CMenuItemMarkAsUnread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemMarkAsUnread.Click
        MarkSelected(True)
    End Sub

    ''' <summary>Marks the selected rows unread (bold) or read, in MsgStatus, the list and the folder's count.</summary>
    Private Sub MarkSelected(ByVal UnRead As Boolean)
        If boolTrial Then Exit Sub
        For Each oItem As ListViewItem In lvMessages.SelectedItems
            If oItem.Font.Bold <> UnRead AndAlso UpdateMsgStatus(Trim(oItem.SubItems(5).Text), UnRead) Then
                UpdateLVBold(ActiveFolder, ActiveAccntPos, Trim(oItem.SubItems(5).Text), UnRead)
                UpdateUnreadTV(ActiveFolder, ActiveAccntPos, UnRead)
            End If
        Next
    End Sub

    ''' <summary>Mark as read / unread fit only rows of the other kind, and never in trial.</summary>
    Private Sub ContextMenuLV_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuLV.Popup
        Dim unread As Integer, read As Integer
        If boolTrial = True Then
            CMenuItemMarkAsRead.Enabled = False
            CMenuItemMarkAsUnread.Enabled = False
        Else
            For Each theItem As ListViewItem In Me.lvMessages.SelectedItems
                If theItem.Font.Bold Then unread += 1 Else read += 1
            Next
            CMenuItemMarkAsRead.Enabled = unread > 0
            CMenuItemMarkAsUnread.Enabled = read > 0
        End If
        Dim one As Boolean = lvMessages.SelectedItems.Count = 1
        CMenuItemReply.Enabled = one
        CMenuItemReplyAll.Enabled = one
        CMenuItemForward.Enabled = one
    End Sub

    Private Sub lvMessages_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvMessages.ColumnClick
        If lvwColumnSorter Is Nothing Then Exit Sub
        Dim s_Temp_Tag As Integer
        ' Date and size sort on the hidden sortable copies at sub-items 10 and 11.
        Select Case e.Column
            Case 4
                s_Temp_Tag = 11
            Case 3
                s_Temp_Tag = 10
            Case Else
                s_Temp_Tag = e.Column
        End Select
        If s_Temp_Tag = lvwColumnSorter.SortColumn Then
            lvwColumnSorter.Order = If(lvwColumnSorter.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            lvwColumnSorter.SortColumn = s_Temp_Tag
            lvwColumnSorter.Order = SortOrder.Ascending
        End If
        lvMessages.Sort()
    End Sub

    ''' <summary>A right click on a folder keeps it as the menu's node and shows the folder menu.</summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        m_node = TreeView1.GetNodeAt(e.X, e.Y)
        If m_node Is Nothing OrElse m_node.Parent Is Nothing Then Exit Sub
        ContextMenuNodeTag = CStr(m_node.Tag)
        CMenuItemEmptyTrash.Enabled = Split(ContextMenuNodeTag, "@")(0) = FolderName(3)
        CMenuItemRenameFolder.Enabled = m_node.Index >= 5
        CMenuItemDelFolder.Enabled = m_node.Index >= 5
        ContextMenuFolder.Show(TreeView1, New Point(e.X, e.Y))
    End Sub

    Private Sub CMenuItemRenameFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemRenameFolder.Click
        If m_node Is Nothing OrElse m_node.Parent Is Nothing OrElse m_node.Index < 5 Then Exit Sub
        TreeView1.SelectedNode = m_node
        Dim frm As New frmFolderName
        frm.ActionType = 2
        frm.ShowDialog()
    End Sub

    ''' <summary>Deletes a custom folder (never an account or a standard folder) with its messages.</summary>
    Private Sub CMenuItemDelFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemDelFolder.Click
        Dim tn As TreeNode = m_node
        If tn Is Nothing OrElse tn.Parent Is Nothing OrElse tn.Index < 5 Then Exit Sub
        Dim arr() As String = Split(CStr(tn.Tag), "@")
        If MessageBox.Show("Delete the folder """ & arr(0) & """ and all its messages?", g_OEMProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Try
            Dim sPath As String = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(CInt(arr(1))) & "\" & arr(0)
            If FolderExists(sPath) Then Directory.Delete(sPath, True)
            ModifyFolderDat(CInt(arr(1)), 3, "", arr(0))
            m_Unread.Remove(LCase(CStr(tn.Tag)))
            Dim accnt As TreeNode = tn.Parent
            Dim wasShown As Boolean = TreeView1.SelectedNode Is tn
            tn.Remove()
            m_node = Nothing
            If wasShown Then TreeView1.SelectedNode = accnt.Nodes(0)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-DelFolder")
        End Try
    End Sub

    Private Sub MenuItemMsgFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemMsgFilter.Click
        Dim frm As New frmMsgFilterMain
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub mnuFindMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFindMsg.Click
        If frmFindMsg1 Is Nothing Then
            frmFindMsg1 = New frmFindMsg
            frmFindMsg1.SelectedAccntPos = ActiveAccntPos
            frmFindMsg1.SelecteFolder = ActiveFolder
        End If
        frmFindMsg1.Show()
        frmFindMsg1.Activate()
    End Sub

    Private Sub mnuProgramSkin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProgramSkin.Click
        Dim frm As New frmSkin
        frm.ShowDialog()
    End Sub

    ''' <summary>The status bar shows the remaining space; a double click reads it again.</summary>
    Private Sub StatusBar1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBar1.DoubleClick
        CallShowSpace()
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Select Case CStr(e.Button.Tag)
            Case "TBButtonNew"
                mnuNewMail_Click(sender, e)
            Case "TBButtonReply"
                CMenuItemReply_Click(sender, e)
            Case "TBButtonReplyAll"
                CMenuItemReplyAll_Click(sender, e)
            Case "TBButtonForward"
                CMenuItemForward_Click(sender, e)
            Case "TBButtonDelete"
                DeleteMail()
            Case "TBButtonSend"
                InvokeSend(-1, False)
            Case "TBButtonReceive"
                InvokeRecv(-1, False)
            Case "TBButtonArchive"
                InvokeArchive(-1, False)
            Case "TBButtonAddressBook"
                CallAddressBook()
            Case "TBButtonPrint"
                PrintCall()
        End Select
    End Sub
End Class
