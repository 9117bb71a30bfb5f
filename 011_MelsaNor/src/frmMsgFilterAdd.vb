' Collects one message-filter rule for a chosen account and appends it to that account's filter
' file. The matching global arrays are grown by one entry for the new rule. On load the form
' builds a single rule row of six controls inside Panel1, filled from the sender or subject it was
' opened with. The "Move to Folder" link opens Panel2, which holds a copy of the account's folders
' taken from the main window's tree. Picking a folder there and confirming writes its name into
' the row. The other handlers rely on the fixed child order inside Panel1, so rows must be built
' only by AddRec.
Imports System.IO
Public Class frmMsgFilterAdd
    ''' <summary>
    ''' Grows by one per AddRec call and is appended to every generated control name, so names from
    ''' a second row would not clash with the first.
    ''' </summary>
    Dim ControlPos As Int32 = 0
    Dim topPos As Int32 = 5
    Dim LinkLabelPos As Int32 = 0
    ''' <summary>
    ''' One-based account index. The caller sets it before the form is shown, and it is updated from
    ''' the account combo when the folder picker opens or OK is pressed.
    ''' </summary>
    Public SelectAccntPos As Int32
    Public MFilterAdd_From As String
    Public MFilterAdd_Subject As String

    Private Sub frmMsgFilterAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadCaption()
        For ActCount As Int32 = 1 To act_AccntName.GetUpperBound(0)
            ComboBoxAccntName.Items.Add(act_AccntName(ActCount))
        Next
        ' The combo is zero-based while account indices start at 1, so position 3 selects item 2.
        ComboBoxAccntName.SelectedIndex = SelectAccntPos - 1

        MFilterAdd_From = Trim(MFilterAdd_From)
        If Microsoft.VisualBasic.Left(MFilterAdd_From, 1) = "<" Then
            MFilterAdd_From = Microsoft.VisualBasic.Right(MFilterAdd_From, Len(MFilterAdd_From) - 1)
            If Microsoft.VisualBasic.Right(MFilterAdd_From, 1) = ">" Then
                MFilterAdd_From = Microsoft.VisualBasic.Left(MFilterAdd_From, Len(MFilterAdd_From) - 1)
            End If
        End If
        txtFromValue.Text = MFilterAdd_From
        txtSubjectValue.Text = MFilterAdd_Subject
        RadioButtonFrom.Checked = True
        ' Builds the only rule row, enabled, with both combos at index 0 and the folder preset to
        ' "Inbox". AddValue then overwrites the field choice and the content text.
        AddRec(True, 0, 0, "Inbox", "")
        AddValue()
    End Sub
    ''' <summary>
    ''' Copies the sender or subject value into the rule row, based on the radio buttons. It depends
    ''' on Panel1 child 1 being the field combo and child 3 the content box, which holds only while
    ''' Panel1 contains the single row built at load.
    ''' </summary>
    Private Sub AddValue()
        On Error Resume Next
        If RadioButtonFrom.Checked = True Then
            Dim comboBox_Item As ComboBox = CType(Panel1.Controls(1), ComboBox)
            comboBox_Item.SelectedIndex = 0
            Panel1.Controls(3).Text = txtFromValue.Text
        Else
            Dim comboBox_Item As ComboBox = CType(Panel1.Controls(1), ComboBox)
            comboBox_Item.SelectedIndex = 1
            Panel1.Controls(3).Text = txtSubjectValue.Text
        End If
    End Sub

    ''' <summary>
    ''' Adds six controls in this fixed order: checkbox, field combo, condition combo, content box,
    ''' move link and folder box. Other handlers address them as Panel1.Controls(0) to (5), so
    ''' changing the order or inserting a control breaks AddValue, OK and the folder picker.
    ''' </summary>
    Private Sub AddRec(ByVal Enable_In As Boolean, ByVal From_In As Int16, ByVal Equal_In As Int16, ByVal Folder_In As String, ByVal Content_In As String)
        On Error Resume Next
        ControlPos = ControlPos + 1
        topPos = 8
        Dim ctrlObj As Control

        ' The loop keeps only the value from the last child, so the new row goes 5 pixels below
        ' the most recently added control. With an empty panel the row starts at 8.
        For Each ctrlObj In Panel1.Controls
            topPos = ctrlObj.Top + ctrlObj.Height + 5
        Next
        Application.DoEvents()
        Dim chkbox As New CheckBox
        chkbox.Name = "chkboxEna" & ControlPos
        chkbox.Left = 2
        chkbox.Top = topPos
        chkbox.Height = 22
        chkbox.Width = 16
        chkbox.Checked = Enable_In
        Panel1.Controls.Add(chkbox)

        Dim cboFrom As New ComboBox
        cboFrom.Name = "cbFromAdr" & ControlPos
        cboFrom.Left = chkbox.Left + chkbox.Width + 5
        cboFrom.Top = topPos
        cboFrom.Height = 34
        cboFrom.Width = 80
        For ItemCount As Int32 = 0 To MFilterFromArr.GetUpperBound(0)
            cboFrom.Items.Add(MFilterFromArr(ItemCount))
        Next
        ' From_In must be a valid index into MFilterFromArr. Otherwise the assignment fails, and
        ' the error is skipped by the On Error handler.
        cboFrom.SelectedIndex = From_In
        cboFrom.DropDownStyle = ComboBoxStyle.DropDownList
        Panel1.Controls.Add(cboFrom)

        Dim cboEqual As New ComboBox
        cboEqual.Name = "cboxEqual" & ControlPos
        cboEqual.Left = cboFrom.Left + cboFrom.Width + 10
        cboEqual.Top = topPos
        cboEqual.Height = 34
        cboEqual.Width = 80
        For ItemCount As Int32 = 0 To MFilterEqualArr.GetUpperBound(0)
            cboEqual.Items.Add(MFilterEqualArr(ItemCount))
        Next
        cboEqual.SelectedIndex = Equal_In
        cboEqual.DropDownStyle = ComboBoxStyle.DropDownList
        Panel1.Controls.Add(cboEqual)

        Dim txtFromAd As New TextBox
        txtFromAd.Name = "txtFromAd" & ControlPos
        txtFromAd.Left = cboEqual.Left + cboEqual.Width + 10
        txtFromAd.Top = topPos
        txtFromAd.Height = 34
        txtFromAd.Width = 150
        txtFromAd.Text = Content_In
        Panel1.Controls.Add(txtFromAd)

        ' The link's Tag holds 4, its own index in Panel1. The folder box added right after it
        ' sits at 4 + 1 = 5, which is what cmdOK2_Click writes to.
        Dim Controls_Count As Int32 = 4
        Dim lnkMove As New LinkLabel
        lnkMove.Name = "lnkLblMov" & ControlPos
        lnkMove.Text = "Move to Folder : "
        lnkMove.AutoSize = True
        lnkMove.Top = topPos
        lnkMove.Height = 50
        lnkMove.Tag = CStr(Controls_Count)
        lnkMove.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        lnkMove.LinkBehavior = LinkBehavior.HoverUnderline
        lnkMove.Left = txtFromAd.Left + txtFromAd.Width + 10
        AddHandler lnkMove.LinkClicked, New LinkLabelLinkClickedEventHandler(AddressOf LinkLabelMove_LinkClicked)
        Panel1.Controls.Add(lnkMove)

        Dim txtFolderMov As New TextBox
        txtFolderMov.Name = "txtMovFol" & ControlPos
        ' The folder box is placed from the link's width, which AutoSize has already applied from
        ' the link text.
        txtFolderMov.Left = lnkMove.Left + lnkMove.Width + 3
        txtFolderMov.Top = topPos
        txtFolderMov.Height = 34
        txtFolderMov.Width = 150
        txtFolderMov.Text = Folder_In
        ' The folder box is disabled so its value can only come from the folder picker, not from
        ' typing.
        txtFolderMov.Enabled = False
        Panel1.Controls.Add(txtFolderMov)

        ' Controls_Count - 1 = 3, so focus lands on the content text box.
        Panel1.Controls(Controls_Count - 1).Focus()

    End Sub
    Private Sub LinkLabelMove_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        On Error Resume Next
        Dim lblMove As LinkLabel = CType(sender, LinkLabel)
        ' Records which row's link was clicked, so cmdOK2_Click knows which folder box to fill.
        LinkLabelPos = CInt(lblMove.Tag)
        LaunchSelectFolder()
    End Sub
    ''' <summary>
    ''' Shows the folder picker. OK stays disabled until a node that qualifies is selected in
    ''' TreeView1_AfterSelect.
    ''' </summary>
    Private Sub LaunchSelectFolder()
        On Error Resume Next
        cmdOK2.Enabled = False

        ' Right-aligns Panel2 with Panel1's right edge, plus 5 pixels.
        Panel2.Left = Panel1.Left + Panel1.Width - Panel2.Width + 5
        Panel2.Visible = True
        TreeView1.Nodes.Clear()
        If ComboBoxAccntName.SelectedIndex >= 0 Then SelectAccntPos = ComboBoxAccntName.SelectedIndex + 1
        ' Takes the account's root node from the main window's tree by position, so the main
        ' tree's root order must match the account list order.
        Dim fromRootNode As TreeNode = frmMain1.TreeView1.Nodes(SelectAccntPos - 1)
        Dim copyRootNode As New TreeNode
        copyRootNode.Text = fromRootNode.Text
        copyRootNode.ImageIndex = fromRootNode.ImageIndex
        copyRootNode.SelectedImageIndex = fromRootNode.SelectedImageIndex
        copyRootNode.Tag = fromRootNode.Tag
        If Not fromRootNode.FirstNode Is Nothing Then
            ' Children are copied only when that root is expanded in the main tree, and only one
            ' level deep. A collapsed account therefore shows just its root here.
            If fromRootNode.IsExpanded = True Then
                Dim O_Tag() As String
                For Each CurrentNode As TreeNode In fromRootNode.Nodes
                    ' A node's Tag has the form name@accountIndex. The copy shows the part before
                    ' "@" as its text and keeps the full tag, so AfterSelect can split it again.
                    O_Tag = Split(CStr(CurrentNode.Tag), "@")
                    Application.DoEvents()
                    copyRootNode.Nodes.Add(CreateTVNode(CStr(CurrentNode.Tag), O_Tag(0), CurrentNode.ImageIndex, CurrentNode.SelectedImageIndex))
                Next
            End If
        End If
        copyRootNode.ExpandAll()
        TreeView1.Nodes.Add(copyRootNode)


    End Sub
    ''' <summary>
    ''' Builds a detached tree node with the given text, images and tag.
    ''' </summary>
    Private Function CreateTVNode(ByVal TVTagName As String, ByVal TVText As String, ByVal TVImage As Int32, ByVal TVSelImage As Int32) As TreeNode
        On Error Resume Next
        Dim rootNode As New TreeNode()
        rootNode.Text = TVText
        rootNode.ImageIndex = TVImage
        rootNode.SelectedImageIndex = TVSelImage
        rootNode.Tag = TVTagName
        Return rootNode
    End Function
    ''' <summary>
    ''' Resolves the account by name and appends one line to that account's filter file. It then
    ''' appends the same rule to the global filter arrays and closes the form. Errors are shown in a
    ''' message box, and the form still closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim fsDataFile As StreamWriter
            Dim ChkEna As CheckBox
            Dim chkFromPos As Int16
            Dim chkEnaPos As Int16
            Dim chkRecLen As Int32
            Dim chkEqualPos As Int16
            Dim chkFrom As String
            Dim chkContent As String
            ' The account is looked up by the combo's text rather than its index. If the text
            ' matches no name, the position stays 0.
            SelectAccntPos = 0
            For ActCount As Int32 = 1 To act_AccntName.GetUpperBound(0)
                If act_AccntName(ActCount) = ComboBoxAccntName.Text Then SelectAccntPos = ActCount
            Next
            ' On an unknown account the combo is refilled, the first entry is selected and the
            ' method returns before the Close call, so the user can pick again.
            If SelectAccntPos < 1 Then
                If Trim(LoadAString(763)) <> "" Then
                    MsgBox(LoadAString(763), MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Account name does not exists! Please choose another account name.", MsgBoxStyle.Exclamation)
                End If

                ComboBoxAccntName.Items.Clear()
                For ActCount As Int32 = 1 To act_AccntName.GetUpperBound(0)
                    ComboBoxAccntName.Items.Add(act_AccntName(ActCount))
                Next
                ComboBoxAccntName.SelectedIndex = 0
                Exit Sub
            End If
            ' Opens the file in append mode, so each confirmation adds one line. The path is
            ' StartupPath\UserFolder\accountName\MsgFilterDetail plus the data file extension.
            fsDataFile = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\MsgFilterDetail" & g_DataFileExtension, True)
            chkEnaPos = 0 : chkFromPos = 0 : chkEqualPos = 0 : chkFrom = "" : chkContent = ""
            ChkEna = CType(Panel1.Controls(0), Global.System.Windows.Forms.CheckBox)
            If ChkEna.Checked = True Then chkEnaPos = 1 Else chkEnaPos = 0
            chkFromPos = 0
            For RecCount As Int32 = 0 To MFilterFromArr.GetUpperBound(0)
                ' Converts the chosen combo text back to its array index. If no entry matches, the
                ' index stays 0.
                If MFilterFromArr(RecCount) = Panel1.Controls(1).Text Then chkFromPos = CType(RecCount, Int16) : Exit For
            Next
            chkEqualPos = 0
            For RecCount As Int32 = 0 To MFilterEqualArr.GetUpperBound(0)
                If MFilterEqualArr(RecCount) = Panel1.Controls(2).Text Then chkEqualPos = CType(RecCount, Int16) : Exit For
            Next
            chkContent = Trim(Panel1.Controls(3).Text)
            ' Child 5 is the folder box, so chkFrom holds the target folder, not a sender.
            chkFrom = Trim(Panel1.Controls(5).Text)
            fsDataFile.WriteLine(chkEnaPos & "<~|!>" & chkFromPos & "<~|!>" & chkEqualPos & "<~|!>" & chkFrom & "<~|!>" & chkContent)
            fsDataFile.Close()
            'Add record to array
            chkRecLen = MFilterAccntPos.GetUpperBound(0) + 1
            ' The flag is raised while the parallel arrays are being resized and filled, and
            ' lowered only after every array has its new entry.
            MFilterIsLoading = True
            ReDim Preserve MFilterAccntPos(chkRecLen)
            ReDim Preserve MFilterEna(chkRecLen)
            ReDim Preserve MFilterFrom(chkRecLen)
            ReDim Preserve MFilterEqual(chkRecLen)
            ReDim Preserve MFilterFolder(chkRecLen)
            ReDim Preserve MFilterContent(chkRecLen)
            MFilterAccntPos(chkRecLen) = SelectAccntPos
            If chkEnaPos = 1 Then MFilterEna(chkRecLen) = True Else MFilterEna(chkRecLen) = False
            MFilterFrom(chkRecLen) = chkFromPos
            MFilterEqual(chkRecLen) = chkEqualPos
            MFilterFolder(chkRecLen) = chkFrom
            MFilterContent(chkRecLen) = chkContent
            MFilterIsLoading = False
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmMsgFilterAdd-OK")
        End Try
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmMsgFilterAdd_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the account combo 10 pixels to the right of its label, which can change width with
        ' the loaded caption text.
        ComboBoxAccntName.Left = lbFilterFor.Left + lbFilterFor.Width + 10
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        On Error Resume Next
        Dim O_Tag() As String
        ' Nodes without "@" in their tag, such as a copied root with a plain tag, give a single
        ' element and leave OK disabled.
        O_Tag = Split(CStr(TreeView1.SelectedNode.Tag), "@")
        If O_Tag.GetUpperBound(0) > 0 Then
            ' Sets the shared ActiveAccntPos from the part after "@".
            ActiveAccntPos = CInt(O_Tag(1))
            ' Folders whose name equals FolderName(1) or FolderName(4) cannot be chosen as a move
            ' target.
            If O_Tag(0) = FolderName(1) Or O_Tag(0) = FolderName(4) Then
                cmdOK2.Enabled = False
            Else
                cmdOK2.Enabled = True
            End If
        Else
            cmdOK2.Enabled = False
        End If
    End Sub

    Private Sub cmdOK2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK2.Click
        On Error Resume Next
        Panel2.Visible = False
        ' Writes the selected node's text into the folder box just after the clicked link. The
        ' check above 3 skips this if no link has set a position yet.
        If LinkLabelPos > 3 Then Panel1.Controls(LinkLabelPos + 1).Text = TreeView1.SelectedNode.Text
    End Sub

    Private Sub cmdCancel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel2.Click
        Panel2.Visible = False
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        AddValue()
    End Sub

    ''' <summary>
    ''' Replaces each default caption with its language resource string, but only when that string
    ''' is not blank. Font size is chosen by language id.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(757)) <> "" Then Me.Text = LoadAString(757)
        If Trim(LoadAString(758)) <> "" Then lbFilterFor.Text = LoadAString(758) & " : "
        If Trim(LoadAString(759)) <> "" Then GroupBox1.Text = LoadAString(759)
        If Trim(LoadAString(162)) <> "" Then RadioButtonFrom.Text = LoadAString(162) 'From
        If Trim(LoadAString(164)) <> "" Then RadioButtonSubject.Text = LoadAString(164) 'Subject
        If Trim(LoadAString(760)) <> "" Then LinkLabel1.Text = LoadAString(760)

        If Trim(LoadAString(761)) <> "" Then lbMsgFilterForAll.Text = LoadAString(761) & " : "
        If Trim(LoadAString(762)) <> "" Then lbMoveFolder.Text = LoadAString(762) & " : "

        If Trim(LoadAString(143)) <> "" Then cmdOK.Text = LoadAString(143) 'OK
        If Trim(LoadAString(143)) <> "" Then cmdOK2.Text = LoadAString(143) 'OK
        If Trim(LoadAString(144)) <> "" Then cmdCancel.Text = LoadAString(144) 'Cancel
        If Trim(LoadAString(144)) <> "" Then cmdCancel2.Text = LoadAString(144) 'Cancel

        Select Case szLangid
            ' These two language ids get the size 9 font, and every other id gets size 8.
            Case "0804", "0404"
                '**************** CHINESE TEXT FONT ******************
                lbFilterFor.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                LinkLabel1.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                lbMsgFilterForAll.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                lbMoveFolder.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                cmdOK2.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                cmdCancel2.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                '*****************************************************
            Case Else
                '******* NOT NOT NOT ********* CHINESE TEXT FONT ******************
                lbFilterFor.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                LinkLabel1.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                lbMsgFilterForAll.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                lbMoveFolder.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                cmdOK2.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                cmdCancel2.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                '*****************************************************
        End Select

    End Sub
End Class
