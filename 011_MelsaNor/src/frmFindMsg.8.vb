Partial Public Class frmFindMsg
    Inherits System.Windows.Forms.Form

    ''' <summary>The status texts of the search; the designer captions stay.</summary>
    Private Sub LoadCaption()
        strSearching = "Searching"
        strMessageCaption = "message(s)"
        strUnread = "unread"
        If Trim(g_OEMProgramName) <> "" Then Me.Text = g_OEMProgramName & " - " & Me.Text
    End Sub

    ''' <summary>Recounts the unread (bold) rows and shows the totals in the status bar.</summary>
    Private Sub UpdateLVStatus()
        NumCurrUnread = 0
        For Each oItem As ListViewItem In lvMessages.Items
            If oItem.Font.Bold Then NumCurrUnread += 1
        Next
        StatusBar1.Panels(0).Text = CStr(lvMessages.Items.Count) & " " & strMessageCaption & ", " & CStr(NumCurrUnread) & " " & strUnread
    End Sub

    ''' <summary>Deletes the selected found messages for good (file and folder index row).</summary>
    Private Sub DeleteTrash()
        For Each oItem As ListViewItem In lvMessages.SelectedItems
            If frmMain1.DelIndividuMsg(Trim(oItem.SubItems(12).Text) & "@" & CStr(SelectedAccntPos), Trim(oItem.SubItems(5).Text)) Then oItem.Remove()
        Next
        UpdateLVStatus()
    End Sub
End Class
