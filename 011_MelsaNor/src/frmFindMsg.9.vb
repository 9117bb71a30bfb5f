Partial Public Class frmFindMsg
    Inherits System.Windows.Forms.Form

    Private Sub CMenuItemMarkAsRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemMarkAsRead.Click
        MarkSelected(False)
    End Sub

    Private Sub CMenuItemMarkAsUnread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemMarkAsUnread.Click
        MarkSelected(True)
    End Sub

    ''' <summary>The read-marking block of LVDoubleClick, both ways, for the selected rows.</summary>
    Private Sub MarkSelected(ByVal UnRead As Boolean)
        If boolTrial Then Exit Sub
        For Each oItem As ListViewItem In Me.lvMessages.SelectedItems
            If oItem.Font.Bold <> UnRead Then
                oItem.Font = New Font(DEFAULT_FONT, 8, If(UnRead, FontStyle.Bold, FontStyle.Regular))
                oItem.ImageIndex = If(UnRead, 1, 2)
                If frmMain1.UpdateMsgStatus(Trim(oItem.SubItems(5).Text), UnRead) Then
                    frmMain1.UpdateLVBold(Trim(oItem.SubItems(12).Text), SelectedAccntPos, Trim(oItem.SubItems(5).Text), UnRead)
                    frmMain1.UpdateUnreadTV(Trim(oItem.SubItems(12).Text), SelectedAccntPos, UnRead)
                End If
                NumCurrUnread = NumCurrUnread + If(UnRead, 1, -1)
            End If
        Next
        StatusBar1.Panels(0).Text = CStr(lvMessages.Items.Count) & " " & strMessageCaption & ", " & CStr(NumCurrUnread) & " " & strUnread
    End Sub

    Private Sub CMenuItemMsgFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMenuItemMsgFilter.Click
        If lvMessages.SelectedItems.Count <> 1 Then Exit Sub
        Dim msgfilteradd As New frmMsgFilterAdd
        msgfilteradd.SelectAccntPos = SelectedAccntPos
        msgfilteradd.MFilterAdd_From = lvMessages.SelectedItems(0).SubItems(1).Text
        msgfilteradd.MFilterAdd_Subject = lvMessages.SelectedItems(0).SubItems(2).Text
        msgfilteradd.Show()
    End Sub
End Class
