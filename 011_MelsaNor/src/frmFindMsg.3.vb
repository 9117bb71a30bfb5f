Imports VB = Microsoft.VisualBasic
Imports EAGetMail

Partial Public Class frmFindMsg
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFindMsg))
        Me.lbLookin = New System.Windows.Forms.Label
        Me.txtLookIn = New System.Windows.Forms.TextBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbFrom = New System.Windows.Forms.Label
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.lbTo = New System.Windows.Forms.Label
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.lbSubject = New System.Windows.Forms.Label
        Me.txtSubject = New System.Windows.Forms.TextBox
        Me.lbMessage = New System.Windows.Forms.Label
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.DateTimePickerBefore = New System.Windows.Forms.DateTimePicker
        Me.lbRecvBefore = New System.Windows.Forms.Label
        Me.lbRecvAfter = New System.Windows.Forms.Label
        Me.DateTimePickerAfter = New System.Windows.Forms.DateTimePicker
        Me.CheckBoxAttachment = New System.Windows.Forms.CheckBox
        Me.cmdFind = New System.Windows.Forms.Button
        Me.cmdStop = New System.Windows.Forms.Button
        Me.cmdNewSearch = New System.Windows.Forms.Button
        Me.lvMessages = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.LVFrom = New System.Windows.Forms.ColumnHeader
        Me.LVSubject = New System.Windows.Forms.ColumnHeader
        Me.LVDate = New System.Windows.Forms.ColumnHeader
        Me.LVSize = New System.Windows.Forms.ColumnHeader
        Me.LVUidl = New System.Windows.Forms.ColumnHeader
        Me.lvFrom1 = New System.Windows.Forms.ColumnHeader
        Me.lvTo1 = New System.Windows.Forms.ColumnHeader
        Me.lvRead = New System.Windows.Forms.ColumnHeader
        Me.lvAttach1 = New System.Windows.Forms.ColumnHeader
        Me.lvScdDate = New System.Windows.Forms.ColumnHeader
        Me.lvsortSize = New System.Windows.Forms.ColumnHeader
        Me.lvFolder = New System.Windows.Forms.ColumnHeader
        Me.ImageListLV = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.cmdClose = New System.Windows.Forms.Button
        Me.ContextMenuLV = New System.Windows.Forms.ContextMenu
        Me.CMenuItemOpen = New System.Windows.Forms.MenuItem
        Me.CMenuItemPrint = New System.Windows.Forms.MenuItem
        Me.CMenuItemLine1 = New System.Windows.Forms.MenuItem
        Me.CMenuItemReply = New System.Windows.Forms.MenuItem
        Me.CMenuItemReplyAll = New System.Windows.Forms.MenuItem
        Me.CMenuItemForward = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.CMenuItemMarkAsRead = New System.Windows.Forms.MenuItem
        Me.CMenuItemMarkAsUnread = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.CMenuItemMoveTo = New System.Windows.Forms.MenuItem
        Me.CMenuItemDeleteMail = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.CMenuItemMsgFilter = New System.Windows.Forms.MenuItem
        Me.ProgressBarShowMail = New System.Windows.Forms.ProgressBar
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.CMenuItemCompress = New System.Windows.Forms.MenuItem
        Me.CMenuItemNotCompress = New System.Windows.Forms.MenuItem
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbLookin
        '
        Me.lbLookin.Location = New System.Drawing.Point(8, 16)
        Me.lbLookin.Name = "lbLookin"
        Me.lbLookin.Size = New System.Drawing.Size(96, 24)
        Me.lbLookin.TabIndex = 0
        Me.lbLookin.Text = "Look in : "
        '
        'txtLookIn
        '
        Me.txtLookIn.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtLookIn.Enabled = False
        Me.txtLookIn.Location = New System.Drawing.Point(95, 16)
        Me.txtLookIn.Name = "txtLookIn"
        Me.txtLookIn.Size = New System.Drawing.Size(313, 21)
        Me.txtLookIn.TabIndex = 1
        Me.txtLookIn.Text = ""
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdBrowse.Location = New System.Drawing.Point(424, 13)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(80, 24)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.Text = "&Browse"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(496, 4)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'lbFrom
        '
        Me.lbFrom.Location = New System.Drawing.Point(8, 65)
        Me.lbFrom.Name = "lbFrom"
        Me.lbFrom.Size = New System.Drawing.Size(88, 24)
        Me.lbFrom.TabIndex = 5
        Me.lbFrom.Text = "From : "
        '
        'txtFrom
        '
        Me.txtFrom.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtFrom.Location = New System.Drawing.Point(96, 64)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(312, 21)
        Me.txtFrom.TabIndex = 6
        Me.txtFrom.Text = ""
        '
        'lbTo
        '
        Me.lbTo.Location = New System.Drawing.Point(8, 98)
        Me.lbTo.Name = "lbTo"
        Me.lbTo.Size = New System.Drawing.Size(88, 23)
        Me.lbTo.TabIndex = 7
        Me.lbTo.Text = "To :"
        '
        'txtTo
        '
        Me.txtTo.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtTo.Location = New System.Drawing.Point(96, 96)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(312, 21)
        Me.txtTo.TabIndex = 8
        Me.txtTo.Text = ""
        '
        'lbSubject
        '
        Me.lbSubject.Location = New System.Drawing.Point(8, 130)
        Me.lbSubject.Name = "lbSubject"
        Me.lbSubject.Size = New System.Drawing.Size(88, 23)
        Me.lbSubject.TabIndex = 9
        Me.lbSubject.Text = "Subject :"
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtSubject.Location = New System.Drawing.Point(96, 128)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(312, 21)
        Me.txtSubject.TabIndex = 10
        Me.txtSubject.Text = ""
        '
        'lbMessage
        '
        Me.lbMessage.Location = New System.Drawing.Point(8, 161)
        Me.lbMessage.Name = "lbMessage"
        Me.lbMessage.Size = New System.Drawing.Size(80, 23)
        Me.lbMessage.TabIndex = 11
        Me.lbMessage.Text = "Message :"
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtMessage.Location = New System.Drawing.Point(96, 160)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(312, 21)
        Me.txtMessage.TabIndex = 12
        Me.txtMessage.Text = ""
        '
        'DateTimePickerBefore
        '
        Me.DateTimePickerBefore.Checked = False
        Me.DateTimePickerBefore.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePickerBefore.Location = New System.Drawing.Point(128, 192)
        Me.DateTimePickerBefore.Name = "DateTimePickerBefore"
        Me.DateTimePickerBefore.ShowCheckBox = True
        Me.DateTimePickerBefore.Size = New System.Drawing.Size(128, 21)
        Me.DateTimePickerBefore.TabIndex = 13
        '
        'lbRecvBefore
        '
        Me.lbRecvBefore.Location = New System.Drawing.Point(8, 194)
        Me.lbRecvBefore.Name = "lbRecvBefore"
        Me.lbRecvBefore.Size = New System.Drawing.Size(120, 23)
        Me.lbRecvBefore.TabIndex = 14
        Me.lbRecvBefore.Text = "Received before :"
        '
        'lbRecvAfter
        '
        Me.lbRecvAfter.Location = New System.Drawing.Point(8, 222)
        Me.lbRecvAfter.Name = "lbRecvAfter"
        Me.lbRecvAfter.Size = New System.Drawing.Size(120, 23)
        Me.lbRecvAfter.TabIndex = 15
        Me.lbRecvAfter.Text = "Received after :"
        '
        'DateTimePickerAfter
        '
        Me.DateTimePickerAfter.Checked = False
        Me.DateTimePickerAfter.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePickerAfter.Location = New System.Drawing.Point(128, 220)
        Me.DateTimePickerAfter.Name = "DateTimePickerAfter"
        Me.DateTimePickerAfter.ShowCheckBox = True
        Me.DateTimePickerAfter.Size = New System.Drawing.Size(128, 21)
        Me.DateTimePickerAfter.TabIndex = 16
        '
        'CheckBoxAttachment
        '
        Me.CheckBoxAttachment.Location = New System.Drawing.Point(280, 195)
        Me.CheckBoxAttachment.Name = "CheckBoxAttachment"
        Me.CheckBoxAttachment.Size = New System.Drawing.Size(232, 16)
        Me.CheckBoxAttachment.TabIndex = 17
        Me.CheckBoxAttachment.Text = "Message has attachment(s)"
        '
        'cmdFind
        '
        Me.cmdFind.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdFind.Location = New System.Drawing.Point(424, 64)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(80, 23)
        Me.cmdFind.TabIndex = 18
        Me.cmdFind.Text = "&Find Now"
        '
        'cmdStop
        '
        Me.cmdStop.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdStop.Location = New System.Drawing.Point(424, 96)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(80, 23)
        Me.cmdStop.TabIndex = 19
        Me.cmdStop.Text = "&Stop"
        '
        'cmdNewSearch
        '
        Me.cmdNewSearch.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdNewSearch.Location = New System.Drawing.Point(424, 128)
        Me.cmdNewSearch.Name = "cmdNewSearch"
        Me.cmdNewSearch.Size = New System.Drawing.Size(80, 23)
        Me.cmdNewSearch.TabIndex = 20
        Me.cmdNewSearch.Text = "&New Search"
        '
        'lvMessages
        '
        Me.lvMessages.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.lvMessages.BackColor = System.Drawing.SystemColors.Window
        Me.lvMessages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.LVFrom, Me.LVSubject, Me.LVDate, Me.LVSize, Me.LVUidl, Me.lvFrom1, Me.lvTo1, Me.lvRead, Me.lvAttach1, Me.lvScdDate, Me.lvsortSize, Me.lvFolder})
        Me.lvMessages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvMessages.FullRowSelect = True
        Me.lvMessages.HideSelection = False
        Me.lvMessages.LargeImageList = Me.ImageListLV
        Me.lvMessages.Location = New System.Drawing.Point(1, 248)
        Me.lvMessages.Name = "lvMessages"
        Me.lvMessages.Size = New System.Drawing.Size(519, 118)
        Me.lvMessages.SmallImageList = Me.ImageListLV
        Me.lvMessages.StateImageList = Me.ImageListLV
        Me.lvMessages.TabIndex = 21
        Me.lvMessages.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 41
        '
        'LVFrom
        '
        Me.LVFrom.Text = "From"
        Me.LVFrom.Width = 217
        '
        'LVSubject
        '
        Me.LVSubject.Text = "Subject"
        Me.LVSubject.Width = 310
        '
        'LVDate
        '
        Me.LVDate.Text = "Date"
        Me.LVDate.Width = 150
        '
        'LVSize
        '
        Me.LVSize.Text = "Size"
        Me.LVSize.Width = 100
        '
        'LVUidl
        '
        Me.LVUidl.Text = "Uidl"
        Me.LVUidl.Width = 0
        '
        'lvFrom1
        '
        Me.lvFrom1.Text = "From1"
        Me.lvFrom1.Width = 0
        '
        'lvTo1
        '
        Me.lvTo1.Text = "To1"
        Me.lvTo1.Width = 0
        '
        'lvRead
        '
        Me.lvRead.Text = "Read"
        Me.lvRead.Width = 0
        '
        'lvAttach1
        '
        Me.lvAttach1.Text = "Attach1"
        Me.lvAttach1.Width = 0
        '
        'lvScdDate
        '
        Me.lvScdDate.Text = "ScdDate"
        Me.lvScdDate.Width = 0
        '
        'lvsortSize
        '
        Me.lvsortSize.Text = ""
        Me.lvsortSize.Width = 0
        '
        'lvFolder
        '
        Me.lvFolder.Text = "Folder"
        Me.lvFolder.Width = 160
        '
        'ImageListLV
        '
        Me.ImageListLV.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListLV.ImageStream = CType(resources.GetObject("ImageListLV.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLV.TransparentColor = System.Drawing.Color.Transparent
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 367)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(520, 22)
        Me.StatusBar1.TabIndex = 22
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Width = 504
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdClose.Location = New System.Drawing.Point(424, 160)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 23
        Me.cmdClose.Text = "&Close"
        '
        'ContextMenuLV
        '
        Me.ContextMenuLV.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMenuItemOpen, Me.CMenuItemPrint, Me.CMenuItemLine1, Me.CMenuItemReply, Me.CMenuItemReplyAll, Me.CMenuItemForward, Me.MenuItem15, Me.CMenuItemMarkAsRead, Me.CMenuItemMarkAsUnread, Me.MenuItem19, Me.CMenuItemMoveTo, Me.CMenuItemDeleteMail, Me.MenuItem1, Me.CMenuItemMsgFilter, Me.MenuItem2, Me.CMenuItemCompress, Me.CMenuItemNotCompress})
        '
        'CMenuItemOpen
        '
        Me.CMenuItemOpen.Index = 0
        Me.CMenuItemOpen.Text = "Open"
        '
        'CMenuItemPrint
        '
        Me.CMenuItemPrint.Index = 1
        Me.CMenuItemPrint.Text = "Print"
        Me.CMenuItemPrint.Visible = False
        '
        'CMenuItemLine1
        '
        Me.CMenuItemLine1.Index = 2
        Me.CMenuItemLine1.Text = "-"
        '
        'CMenuItemReply
        '
        Me.CMenuItemReply.Index = 3
        Me.CMenuItemReply.Text = "Reply"
        '
        'CMenuItemReplyAll
        '
        Me.CMenuItemReplyAll.Index = 4
        Me.CMenuItemReplyAll.Text = "Reply All"
        '
        'CMenuItemForward
        '
        Me.CMenuItemForward.Index = 5
        Me.CMenuItemForward.Text = "Forward"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 6
        Me.MenuItem15.Text = "-"
        '
        'CMenuItemMarkAsRead
        '
        Me.CMenuItemMarkAsRead.Index = 7
        Me.CMenuItemMarkAsRead.Text = "Mark as Read"
        '
        'CMenuItemMarkAsUnread
        '
        Me.CMenuItemMarkAsUnread.Index = 8
        Me.CMenuItemMarkAsUnread.Text = "Mark as Unread"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 9
        Me.MenuItem19.Text = "-"
        '
        'CMenuItemMoveTo
        '
        Me.CMenuItemMoveTo.Index = 10
        Me.CMenuItemMoveTo.Text = "Move to Folder ..."
        '
        'CMenuItemDeleteMail
        '
        Me.CMenuItemDeleteMail.Index = 11
        Me.CMenuItemDeleteMail.Text = "Delete Mail"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 12
        Me.MenuItem1.Text = "-"
        '
        'CMenuItemMsgFilter
        '
        Me.CMenuItemMsgFilter.Index = 13
        Me.CMenuItemMsgFilter.Text = "Add to Message Filter"
        '
        'ProgressBarShowMail
        '
        Me.ProgressBarShowMail.Location = New System.Drawing.Point(1, 371)
        Me.ProgressBarShowMail.Name = "ProgressBarShowMail"
        Me.ProgressBarShowMail.Size = New System.Drawing.Size(100, 17)
        Me.ProgressBarShowMail.TabIndex = 24
        Me.ProgressBarShowMail.Value = 14
        Me.ProgressBarShowMail.Visible = False
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 14
        Me.MenuItem2.Text = "-"
        '
        'CMenuItemCompress
        '
        Me.CMenuItemCompress.Index = 15
        Me.CMenuItemCompress.Text = "Compress and Encrypt"
        '
        'CMenuItemNotCompress
        '
        Me.CMenuItemNotCompress.Index = 16
        Me.CMenuItemNotCompress.Text = "Do not Compress and Encrypt"
        '
        'frmFindMsg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(520, 389)
        Me.Controls.Add(Me.ProgressBarShowMail)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.cmdNewSearch)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.CheckBoxAttachment)
        Me.Controls.Add(Me.DateTimePickerAfter)
        Me.Controls.Add(Me.lbRecvAfter)
        Me.Controls.Add(Me.lbRecvBefore)
        Me.Controls.Add(Me.DateTimePickerBefore)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.lbMessage)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.lbSubject)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.lbTo)
        Me.Controls.Add(Me.txtFrom)
        Me.Controls.Add(Me.lbFrom)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtLookIn)
        Me.Controls.Add(Me.lbLookin)
        Me.Controls.Add(Me.lvMessages)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(528, 416)
        Me.Name = "frmFindMsg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Find Messages"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

    ''' <summary>
    ''' Builds a key from the current selection, shows frmChooseFolder modally with that key, then
    ''' hands the result to GetChooseFolder through the shared g_StrChooseFolder.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try
            Dim m_AccountIndex As String
            Dim RecFolder As frmChooseFolder
            If Trim(SelecteFolder) <> "" Then
                ' Key format is "folder@accountPosition"; GetChooseFolder splits on "@" to read it
                ' back.
                m_AccountIndex = SelecteFolder & "@" & CStr(SelectedAccntPos)
            Else
                ' With no folder set, the key is a bare account name with no "@", the same form
                ' that GetChooseFolder treats as account-only.
                If SelectedAccntPos > 0 Then
                    m_AccountIndex = act_AccntName(SelectedAccntPos)
                Else
                    ' With no account chosen yet, the dialog opens on account 1; account positions
                    ' start at 1.
                    m_AccountIndex = act_AccntName(1)
                End If
            End If
            ' Cleared before the dialog opens so that a cancelled dialog leaves it empty and
            ' GetChooseFolder changes nothing.
            g_StrChooseFolder = ""
            RecFolder = New frmChooseFolder
            RecFolder.SelectTVFolder = m_AccountIndex
            RecFolder.ShowDialog()
            ' GetChooseFolder runs only after the modal dialog has closed, so it reads whatever
            ' g_StrChooseFolder holds at that point.
            RecFolder.Dispose()
            GetChooseFolder()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-CmdBrowse")
        End Try
    End Sub

    ''' <summary>
    ''' Turns g_StrChooseFolder into SelectedAccntPos and SelecteFolder, then shows them in
    ''' txtLookIn. For example, "Inbox@2" gives SelecteFolder "Inbox", SelectedAccntPos 2 and the
    ''' text "&lt;account 2 name&gt;\Inbox".
    ''' </summary>
    Private Sub GetChooseFolder()
        Try
            If g_StrChooseFolder <> "" Then
                Dim m_AccountIndex() As String
                Dim m_AcntpositionIndex As Integer
                m_AccountIndex = Split(g_StrChooseFolder, "@")
                ' An upper bound above zero means the value held an "@". Otherwise it is a bare
                ' account name, matched after trimming; with no match, SelectedAccntPos keeps its
                ' old value.
                If m_AccountIndex.GetUpperBound(0) > 0 Then
                    ' CInt throws if the part after "@" is not numeric; the Catch below reports
                    ' it, and neither field is changed.
                    SelectedAccntPos = CInt(m_AccountIndex(1))
                    SelecteFolder = m_AccountIndex(0)
                Else
                    SelecteFolder = ""
                    ' If two accounts share a trimmed name, the later position wins because the
                    ' loop does not stop at the first match.
                    For m_AcntpositionIndex = 1 To act_AccntName.GetUpperBound(0)
                        If Trim(act_AccntName(m_AcntpositionIndex)) = Trim(g_StrChooseFolder) Then
                            SelectedAccntPos = m_AcntpositionIndex
                        End If
                    Next
                End If

                ' For an account-only choice SelecteFolder is empty, so the text ends in a
                ' backslash, such as "Name\".
                txtLookIn.Text = act_AccntName(SelectedAccntPos) & "\" & SelecteFolder

            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-GetChooseFolder")
        End Try
    End Sub

    Private Sub frmFindMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failing step is skipped and the remaining setup still runs.
        On Error Resume Next
        cmdStop.Enabled = False
        ' Each array is reset to a single empty element, dropping anything left from earlier use.
        ReDim gArr_AttachName(0)
        ReDim gArr_AttachPath(0)
        LoadCaption()
        lvMessages.ListViewItemSorter = lvwColumnSorter2
        ' Fills txtLookIn from a folder chosen before this form opened.
        GetChooseFolder()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
