''' <summary>
''' Edits one account's filter rules as rows of nine run-time controls in Panel1, each control named
''' by a nine-character prefix plus its row number. A timer started on load builds the rows from the
''' shared MFilter arrays. The plus and minus buttons add or remove rows, and a link label opens a
''' folder picker in Panel2 whose choice is written back by position in Panel1.Controls. OK saves
''' every row to the account's MsgFilterDetail file and has frmMain1 reload the filters. All of this
''' assumes Panel1.Controls holds only these rows, nine controls each, in row order.
''' </summary>
Public Class frmMsgFilter
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Number of rows now in the grid, which is also the suffix of the newest row; AddRec raises it
    ''' and RemoveRec lowers it.
    ''' </summary>
    Dim ControlPos As Integer = 0
    ''' <summary>
    ''' Top coordinate for the next row; AddRec recomputes it from the controls already in Panel1
    ''' before each new row.
    ''' </summary>
    Dim topPos As Integer = 5
    ''' <summary>
    ''' Panel1.Controls index of the last clicked "Move to Folder" link label, taken from its Tag;
    ''' cmdOK2_Click writes the chosen folder into the control just after it.
    ''' </summary>
    Dim LinkLabelPos As Integer = 0
    ''' <summary>
    ''' Account being edited, set by the caller before the form loads; it selects entries in
    ''' MFilterAccntPos, picks the account name in the save path, and picks node SelectAccntPos - 1
    ''' of frmMain1's tree.
    ''' </summary>
    Public SelectAccntPos As Integer
    Private Sub frmMsgFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Let's load the caption of the controls 
        LoadCaption()
        ' Rows are built in the timer tick, after Load has returned, not here.
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds one row per filter stored for SelectAccntPos, or a single default row (enabled, first
    ''' choice in both combos, folder Inbox, no content) when the account has none, so the grid
    ''' never starts empty.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim i As Integer
        Dim blnRecordExist As Boolean
        ' Turned off first so the tick runs once per load.
        Timer1.Enabled = False
        On Error Resume Next
        ' The loading panel is shown and DoEvents lets it paint before the rows are created.
        Panel3.Visible = True
        Application.DoEvents()

        blnRecordExist = False
        ' Index 0 of the shared arrays is skipped; entries are read from 1.
        For i = 1 To MFilterAccntPos.GetUpperBound(0)
            If MFilterAccntPos(i) = SelectAccntPos Then
                blnRecordExist = True
                AddRec(MFilterEna(i), MFilterFrom(i), MFilterEqual(i), MFilterFolder(i), MFilterContent(i))
            End If
        Next i
        If blnRecordExist = False Then
            AddRec(True, 0, 0, "Inbox", "")
        End If
        Panel3.Visible = False
    End Sub
    ''' <summary>
    ''' Appends row ControlPos + 1 below the existing controls, adding its nine controls in a fixed
    ''' order: number label, enable box, two combos, content box, link label, folder box, plus,
    ''' minus. Other methods find a row's controls by that order and by the digits after the ninth
    ''' character of each name. From_In and Equal_In are indexes into MFilterFromArr and
    ''' MFilterEqualArr.
    ''' </summary>
    Private Sub AddRec(ByVal Enable_In As Boolean, ByVal From_In As Short, ByVal Equal_In As Short, ByVal Folder_In As String, ByVal Content_In As String)
        Dim i As Integer
        On Error Resume Next
        ' Caps the grid at 99999 rows; at the cap the message shows the current count and no row
        ' is added.
        If ControlPos > 99998 Then
            If Trim(LoadAString(756)) <> "" Then
                MsgBox(LoadAString(756) & " " & CStr(ControlPos), MsgBoxStyle.Exclamation)
            Else
                MsgBox("Message filters cannot be more than " & CStr(ControlPos), MsgBoxStyle.Exclamation)
            End If
            Exit Sub
        Else
            ControlPos = ControlPos + 1
        End If
        ' The loop leaves topPos at the bottom of the last control added plus 5, which is under
        ' the previous row's minus button. With buttons 18 high, row 1 sits at 5 and row 2 at 5 +
        ' 18 + 5 = 28; an empty panel keeps 5.
        topPos = 5
        For Each Ctrl As Control In Me.Panel1.Controls
            topPos = Ctrl.Top + Ctrl.Height + 5
        Next
        Application.DoEvents()

        Dim lblNew As New Label
        lblNew.Name = "lblNumber" & CStr(ControlPos)
        lblNew.Left = 2
        lblNew.Text = CStr(ControlPos) & "."
        lblNew.Top = topPos
        lblNew.Height = 19
        lblNew.TextAlign = ContentAlignment.MiddleCenter
        lblNew.Width = 41
        Me.Panel1.Controls.Add(lblNew)

        Dim chkboxNew As New CheckBox
        chkboxNew.Name = "chkboxEna" & CStr(ControlPos)
        chkboxNew.Left = lblNew.Left + lblNew.Width + 2
        chkboxNew.Top = topPos
        chkboxNew.Height = 22
        chkboxNew.Width = 16
        chkboxNew.Checked = Enable_In
        Me.Panel1.Controls.Add(chkboxNew)

        Dim cboxNew As New ComboBox
        cboxNew.Name = "cbFromAdr" & CStr(ControlPos)
        cboxNew.Left = chkboxNew.Left + chkboxNew.Width + 5
        cboxNew.Top = topPos
        cboxNew.Height = 34
        cboxNew.Width = 80
        ' Items follow MFilterFromArr in array order, so the selected index is the same array
        ' index that cmdOK_Click saves back.
        For i = 0 To MFilterFromArr.GetUpperBound(0)
            cboxNew.Items.Add(CStr(MFilterFromArr(i)))
        Next i
        cboxNew.SelectedIndex = From_In
        cboxNew.DropDownStyle = ComboBoxStyle.DropDownList
        Me.Panel1.Controls.Add(cboxNew)

        Dim cboxNew2 As New ComboBox
        cboxNew2.Name = "cboxEqual" & CStr(ControlPos)
        cboxNew2.Left = cboxNew.Left + cboxNew.Width + 10
        cboxNew2.Top = topPos
        cboxNew2.Height = 34
        cboxNew2.Width = 80
        For i = 0 To MFilterEqualArr.GetUpperBound(0)
            cboxNew2.Items.Add(CStr(MFilterEqualArr(i)))
        Next i
        cboxNew2.SelectedIndex = Equal_In
        cboxNew2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.Panel1.Controls.Add(cboxNew2)

        Dim txtNew As New TextBox
        txtNew.Name = "txtFromAd" & CStr(ControlPos)
        txtNew.Left = cboxNew2.Left + cboxNew2.Width + 10
        txtNew.Top = topPos
        txtNew.Height = 34
        txtNew.Width = 150
        txtNew.Text = Content_In
        Me.Panel1.Controls.Add(txtNew)

        Dim lnkLabelNew As New LinkLabel
        Dim MovePos As Integer
        ' Position this link label will have in Panel1.Controls: each row holds nine controls and
        ' the link label is the sixth. Row 1 gives 1 * 9 - 4 = 5 and row 3 gives 23. The value is
        ' kept in Tag for LinkLabelMove_LinkClicked, and MovePos - 1 is the row's content box.
        MovePos = (ControlPos * 9) - 4
        lnkLabelNew.Name = "lnkLblMov" & CStr(ControlPos)
        lnkLabelNew.Text = "Move to Folder : "
        lnkLabelNew.AutoSize = True
        lnkLabelNew.Top = topPos
        lnkLabelNew.Height = 50
        lnkLabelNew.Tag = CStr(MovePos)
        lnkLabelNew.TextAlign = ContentAlignment.MiddleCenter
        lnkLabelNew.LinkBehavior = LinkBehavior.HoverUnderline
        lnkLabelNew.Left = txtNew.Left + txtNew.Width + 10
        AddHandler lnkLabelNew.LinkClicked, AddressOf Me.LinkLabelMove_LinkClicked
        Me.Panel1.Controls.Add(lnkLabelNew)

        Dim txtNew2 As New TextBox
        txtNew2.Name = "txtMovFol" & CStr(ControlPos)
        txtNew2.Left = lnkLabelNew.Left + lnkLabelNew.Width + 3
        txtNew2.Top = topPos
        txtNew2.Height = 34
        txtNew2.Width = 150
        txtNew2.Text = Folder_In
        ' Disabled so the folder can only be set through the folder picker, which writes it by
        ' position.
        txtNew2.Enabled = False
        Me.Panel1.Controls.Add(txtNew2)

        ' One bold font shared by the plus and minus buttons.
        Dim Fnt As New Font("Tahoma", 12, FontStyle.Bold)

        Dim cmdNew As New Button
        cmdNew.Name = "cmdAddFil" & CStr(ControlPos)
        cmdNew.Left = txtNew2.Left + txtNew2.Width + 10
        cmdNew.Top = topPos
        cmdNew.Width = 32
        cmdNew.Height = 18
        cmdNew.Text = "+"
        cmdNew.Font = Fnt
        cmdNew.BackColor = Me.BackColor
        ' Every plus button appends a new default row at the end, whichever row it sits on.
        AddHandler cmdNew.Click, AddressOf Me.cmdAddClick
        Me.Panel1.Controls.Add(cmdNew)

        Dim cmdNew2 As New Button
        cmdNew2.Name = "cmdRemove" & CStr(ControlPos)
        cmdNew2.Left = cmdNew.Left + cmdNew.Width + 3
        cmdNew2.Top = topPos
        cmdNew2.Width = 32
        cmdNew2.Height = 18
        cmdNew2.Text = "-"
        cmdNew2.Font = Fnt
        cmdNew2.BackColor = Me.BackColor
        AddHandler cmdNew2.Click, AddressOf Me.cmdRemoveClick
        Me.Panel1.Controls.Add(cmdNew2)
        ' Brings the new row into view and focuses its content box at index MovePos - 1.
        Me.Panel1.ScrollControlIntoView(txtNew)
        Panel1.Controls(MovePos - 1).Focus()
    End Sub

    Private Sub cmdAddClick(ByVal sender As Object, ByVal e As System.EventArgs)
        AddRec(True, 0, 0, "Inbox", "")
    End Sub

    Private Sub cmdRemoveClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveRec(sender)
    End Sub

    ''' <summary>
    ''' Remembers which row's link label was clicked through the Panel1 index in its Tag, then opens
    ''' the folder picker; cmdOK2_Click later writes into the control after that index.
    ''' </summary>
    Private Sub LinkLabelMove_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        On Error Resume Next
        Dim LL As LinkLabel
        LL = CType(sender, LinkLabel)
        LinkLabelPos = CInt(LL.Tag)
        LaunchSelectFolder()
    End Sub
    ''' <summary>
    ''' Deletes a row by shifting values up rather than by removing that row's controls. Each row
    ''' below the pressed one copies its values into the row above, then the nine controls of the
    ''' last row are removed and disposed and ControlPos drops by one. Because only the last row
    ''' disappears, numbering stays 1 to ControlPos and the link label Tags stay valid Panel1
    ''' indexes.
    ''' </summary>
    Private Sub RemoveRec(ByVal sender As Object)
        On Error Resume Next
        Dim cmdPress As Button
        Dim MovePos As Integer = 0
        Dim Ctrl As Control
        Dim ctrlChkbox1 As Control, ctrlChkbox2 As Control() = New Control(MovePos) {}
        Dim ctrlcbFromAdr1 As Control, ctrlcbFromAdr2 As Control() = New Control(MovePos) {}
        Dim ctrlcboxEqual1 As Control, ctrlcboxEqual2 As Control() = New Control(MovePos) {}
        Dim ctrltxtFromAd1 As Control, ctrltxtFromAd2 As Control() = New Control(MovePos) {}
        Dim ctrllnkLblMov1 As Control, ctrllnkLblMov2 As Control() = New Control(MovePos) {}
        Dim ctrltxtMovFol1 As Control, ctrltxtMovFol2 As Control() = New Control(MovePos) {}
        Dim ctrlcmdAddFil1 As Control, ctrlcmdAddFil2 As Control() = New Control(MovePos) {}
        Dim ctrlcmdRemove1 As Control, ctrlcmdRemove2 As Control() = New Control(MovePos) {}
        Dim ctrllblNumber1 As Control
        ' For each collected row, ctrlIndxArr holds the row number its values must be copied into;
        ' slot 0 is unused and filled slots start at 1.
        Dim ctrlIndxArr() As String = New String(MovePos) {}
        ' At least one row is always kept.
        If ControlPos < 2 Then
            Exit Sub
        End If
        cmdPress = CType(sender, Button)
        Dim x As String
        Dim counter As Integer
        Dim RemovePos As Integer
        ' The row number is everything after the nine-character prefix, so "cmdRemove3" gives "3".
        x = Trim(Mid(cmdPress.Name, 10))
        If x = "" Then Exit Sub
        If Not IsDigit(x) Then Exit Sub
        RemovePos = CInt(x)
        counter = 0
        ' First pass: walks Panel1 in row order and collects the controls of each row after the
        ' removed one. RemovePos tracks the row just above the row being collected. Once a row's
        ' eight non-label controls are stored, RemovePos moves to that row so the next row is
        ' collected too. With rows 1 to 3 and row 1 removed, slot 1 gets row 2's controls with
        ' target "1" and slot 2 gets row 3's with target "2".
        For Each Ctrl In Me.Panel1.Controls
            'Remember a control can be a label, link label, button, checkbox or combo box
            'Probably not a good idea to  use name but let's try
            x = Trim(Mid(Ctrl.Name, 10))
            ' Controls whose names lack a numeric suffix are skipped.
            If x = "" Then GoTo SkipRec
            If Not IsDigit(x) Then GoTo SkipRec
            If CInt(x) > RemovePos Then
                Dim NewPos As Integer
                NewPos = CInt(x) - 1
                If NewPos = RemovePos Then
                    ' MovePos advances once per row, on the row's first matching control, which is
                    ' its number label because labels are added first.
                    If counter = 0 Then
                        MovePos = MovePos + 1
                    End If
                    Select Case Strings.Left(Ctrl.Name, 9)
                        Case "chkboxEna"
                            ReDim Preserve ctrlChkbox2(MovePos)
                            ctrlChkbox2(MovePos) = Ctrl
                            counter = counter + 1
                        Case "cbFromAdr"
                            ReDim Preserve ctrlcbFromAdr2(MovePos)
                            ctrlcbFromAdr2(MovePos) = Ctrl
                            counter = counter + 1
                        Case "cboxEqual"
                            ReDim Preserve ctrlcboxEqual2(MovePos)
                            ctrlcboxEqual2(MovePos) = Ctrl
                            counter = counter + 1
                        Case "txtFromAd"
                            ReDim Preserve ctrltxtFromAd2(MovePos)
                            ctrltxtFromAd2(MovePos) = Ctrl
                            counter = counter + 1
                        Case "lnkLblMov"
                            ReDim Preserve ctrllnkLblMov2(MovePos)
                            ctrllnkLblMov2(MovePos) = Ctrl
                            counter = counter + 1
                        Case "txtMovFol"
                            ReDim Preserve ctrltxtMovFol2(MovePos)
                            ctrltxtMovFol2(MovePos) = Ctrl
                            counter = counter + 1
                        Case "cmdAddFil"
                            ReDim Preserve ctrlcmdAddFil2(MovePos)
                            ctrlcmdAddFil2(MovePos) = Ctrl
                            counter = counter + 1
                        Case "cmdRemove"
                            ReDim Preserve ctrlcmdRemove2(MovePos)
                            ctrlcmdRemove2(MovePos) = Ctrl
                            counter = counter + 1
                            ' The target row number is recorded at the minus button, the last
                            ' control of each row.
                            ReDim Preserve ctrlIndxArr(MovePos)
                            ctrlIndxArr(MovePos) = CStr(NewPos)
                            'Case lblNumber - don't need to assign value as labels got to be 
                            'renumbered as everything moves up
                    End Select
                    ' Eight counted controls mark a complete row; the number label is not counted.
                    If counter > 7 Then
                        RemovePos = CInt(x)
                        counter = 0
                    End If
                End If
            Else
                'Not interested
            End If
SkipRec:
            'ignore this record
        Next Ctrl
        ctrlChkbox1 = Nothing
        ctrlcbFromAdr1 = Nothing
        ctrlcboxEqual1 = Nothing
        ctrltxtFromAd1 = Nothing
        ctrllnkLblMov1 = Nothing
        ctrltxtMovFol1 = Nothing
        ctrlcmdAddFil1 = Nothing
        ctrlcmdRemove1 = Nothing
        ctrllblNumber1 = Nothing
        ' Second pass: each control in a recorded target row takes the value of the same control
        ' type from the row below. Controls of rows numbered past the last target are marked for
        ' deletion. In the three-row example row 1 takes row 2's values, row 2 takes row 3's, and
        ' row 3 is deleted.
        For Each Ctrl In Me.Panel1.Controls
            'Remember a control can be a label, link label, button, checkbox or combo box
            'Probably not a good idea to  use name but let's try
            x = Trim(Mid(Ctrl.Name, 10))
            For counter = 1 To MovePos
                If ctrlIndxArr(counter) = x Then
                    'We got to tie things up
                    Select Case Strings.Left(Ctrl.Name, 9)
                        Case "chkboxEna"
                            CType(Ctrl, CheckBox).Checked = (CType(ctrlChkbox2(counter), CheckBox).Checked)
                        Case "cbFromAdr"
                            ' Text is copied rather than the index; with DropDownList combos,
                            ' setting Text selects the item with that text.
                            Ctrl.Text = (ctrlcbFromAdr2(counter).Text)
                        Case "cboxEqual"
                            Ctrl.Text = (ctrlcboxEqual2(counter).Text)
                        Case "txtFromAd"
                            Ctrl.Text = (ctrltxtFromAd2(counter).Text)
                        Case "lnkLblMov"
                            'No link do nothing
                        Case "txtMovFol"
                            Ctrl.Text = (ctrltxtMovFol2(counter).Text)
                        Case "cmdAddFil"
                            'Nothing assigned to anything, ign
                        Case "cmdRemove"
                            'Nothing assigned to anything, ing
                        Case "lblNumber"
                            'Nothing assigned to anything, ing
                    End Select
                End If
            Next counter
            ' Anything numbered above the last target is the surplus last row.
            If IsDigit(x) AndAlso (CInt(x) > CInt(ctrlIndxArr(MovePos))) Then
                Select Case Strings.Left(Ctrl.Name, 9)
                    Case "chkboxEna"
                        ctrlChkbox1 = Ctrl
                    Case "cbFromAdr"
                        ctrlcbFromAdr1 = Ctrl
                    Case "cboxEqual"
                        ctrlcboxEqual1 = Ctrl
                    Case "txtFromAd"
                        ctrltxtFromAd1 = Ctrl
                    Case "lnkLblMov"
                        ctrllnkLblMov1 = Ctrl
                    Case "txtMovFol"
                        ctrltxtMovFol1 = Ctrl
                    Case "cmdAddFil"
                        ctrlcmdAddFil1 = Ctrl
                    Case "cmdRemove"
                        ctrlcmdRemove1 = Ctrl
                    Case "lblNumber"
                        ctrllblNumber1 = Ctrl
                        'Probably should delete it
                End Select
            End If
        Next Ctrl
        'Delete last record
        If Not ctrlChkbox1 Is Nothing Then
            ' Each surplus control leaves Panel1 and is disposed; the link label and both buttons
            ' also have their handlers detached first.
            Me.Panel1.Controls.Remove(ctrlChkbox1)
            ctrlChkbox1.Dispose()
        End If
        If Not ctrlcbFromAdr1 Is Nothing Then
            Me.Panel1.Controls.Remove(ctrlcbFromAdr1)
            ctrlcbFromAdr1.Dispose()
        End If
        If Not ctrlcboxEqual1 Is Nothing Then
            Me.Panel1.Controls.Remove(ctrlcboxEqual1)
            ctrlcboxEqual1.Dispose()
        End If
        If Not ctrltxtFromAd1 Is Nothing Then
            Me.Panel1.Controls.Remove(ctrltxtFromAd1)
            ctrltxtFromAd1.Dispose()
        End If
        If Not ctrllnkLblMov1 Is Nothing Then
            Me.Panel1.Controls.Remove(ctrllnkLblMov1)
            RemoveHandler CType(ctrllnkLblMov1, LinkLabel).LinkClicked, AddressOf Me.LinkLabelMove_LinkClicked
            ctrllnkLblMov1.Dispose()
        End If
        If Not ctrltxtMovFol1 Is Nothing Then
            Me.Panel1.Controls.Remove(ctrltxtMovFol1)
            ctrltxtMovFol1.Dispose()
        End If
        If Not ctrlcmdAddFil1 Is Nothing Then
            Me.Panel1.Controls.Remove(ctrlcmdAddFil1)
            RemoveHandler ctrlcmdAddFil1.Click, AddressOf Me.cmdAddClick
            ctrlcmdAddFil1.Dispose()
        End If
        If Not ctrlcmdRemove1 Is Nothing Then
            Me.Panel1.Controls.Remove(ctrlcmdRemove1)
            RemoveHandler ctrlcmdRemove1.Click, AddressOf Me.cmdRemoveClick
            ctrlcmdRemove1.Dispose()
        End If
        If Not ctrllblNumber1 Is Nothing Then
            Me.Panel1.Controls.Remove(ctrllblNumber1)
            ctrllblNumber1.Dispose()
        End If
        ' Keeps ControlPos equal to the highest remaining row number, which AddRec uses for the
        ' next name and index.
        ControlPos = ControlPos - 1
    End Sub

    ''' <summary>
    ''' Keeps the account name box 10 pixels to the right of the label, whatever the label's current
    ''' width.
    ''' </summary>
    Private Sub frmMsgFilter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        txtAccountName.Left = lbFilterFor.Left + lbFilterFor.Width + 10
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes the picker and writes the selected folder's text into the control right after the
    ''' clicked link label, which in each row is its folder box. No link label sits below index 5,
    ''' so nothing is written before a link has been clicked.
    ''' </summary>
    Private Sub cmdOK2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK2.Click
        On Error Resume Next
        Dim ctrlTxt As Control
        Panel2.Visible = False
        If LinkLabelPos > 4 Then
            ctrlTxt = Me.Panel1.Controls(LinkLabelPos + 1)
            ctrlTxt.Text = TreeView1.SelectedNode.Text
        End If
    End Sub


    ''' <summary>
    ''' Shows the picker with a copy of this account's node from frmMain1's tree. Children are
    ''' copied only when that node has children and is expanded there; otherwise the picker shows
    ''' the account node alone. Each child's text is the part of its Tag before the first "@", and
    ''' the full Tag is kept on the copy.
    ''' </summary>
    Private Sub LaunchSelectFolder()
        On Error Resume Next
        Dim tnode As TreeNode
        Dim newnode As TreeNode

        ' OK stays disabled until TreeView1_AfterSelect accepts a node.
        cmdOK2.Enabled = False
        Panel2.Visible = True
        'Populate the treeview with folders.
        TreeView1.Nodes.Clear()
        ' Main-tree nodes are zero-based, while account positions start at 1.
        tnode = frmMain1.TreeView1.Nodes(SelectAccntPos - 1)
        newnode = New TreeNode
        newnode.Text = tnode.Text
        newnode.ImageIndex = tnode.ImageIndex
        newnode.SelectedImageIndex = tnode.SelectedImageIndex
        newnode.Tag = tnode.Tag
        If tnode.FirstNode Is Nothing = False AndAlso tnode.IsExpanded = True Then
            Dim s() As String
            Dim mtnode As TreeNode
            For Each mtnode In tnode.Nodes
                s = Split(CStr(mtnode.Tag), "@")
                Application.DoEvents()
                newnode.Nodes.Add(CreateTVNode(CStr(mtnode.Tag), s(0), CInt(mtnode.ImageIndex), CInt(mtnode.SelectedImageIndex)))
            Next
        End If
        newnode.ExpandAll()
        TreeView1.Nodes.Add(newnode)
    End Sub

    ''' <summary>
    ''' Returns a new node with the given text, images and Tag, so the main tree's nodes are not
    ''' moved into this tree.
    ''' </summary>
    Private Function CreateTVNode(ByVal TVTagName As String, ByVal TVText As String, ByVal TVImage As Integer, ByVal TVSelImage As Integer) As TreeNode
        Dim newchild As New TreeNode
        newchild.Text = TVText
        newchild.ImageIndex = TVImage
        newchild.SelectedImageIndex = TVSelImage
        newchild.Tag = TVTagName
        Return newchild
    End Function

    ''' <summary>
    ''' Enables OK only for a node whose Tag has a part after "@". That part is stored in the shared
    ''' ActiveAccntPos, and the part before it must differ from FolderName(1) and FolderName(4).
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        On Error Resume Next
        Dim s() As String
        s = Split(CStr(TreeView1.SelectedNode.Tag), "@")
        If s.GetUpperBound(0) > 0 Then
            ActiveAccntPos = CInt(s(1))
            If (s(0) = FolderName(1)) Or (s(0) = FolderName(4)) Then
                cmdOK2.Enabled = False
            Else
                cmdOK2.Enabled = True
            End If
        Else
            cmdOK2.Enabled = False
        End If
    End Sub

    Private Sub cmdCancel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel2.Click
        Panel2.Visible = False
    End Sub

    ''' <summary>
    ''' Saves every row in order to the account's MsgFilterDetail file, overwriting it, then has
    ''' frmMain1 reload the filters and closes. MovePos is the row number expected next, so rows are
    ''' written 1, 2, 3 in Panel1 order. A row's line is written once its eighth counted control,
    ''' the minus button, has been read, and the per-row values are then reset.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        Dim MovePos As Integer = 1
        Dim cboxEna As Short = 0
        Dim cbFromAdr As Short = 0
        Dim cboxEqual As Short = 0
        Dim txtMovFol As String = ""
        Dim txtFromAd As String = ""
        Dim counter As Integer = 0
        Dim x As String
        Dim outfile As System.IO.StreamWriter = Nothing
        ' False opens the file for overwrite, not append. Under On Error Resume Next a failed open
        ' leaves outfile Nothing, which is reported with the error text and ends the save.
        outfile = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\MsgFilterDetail" & g_DataFileExtension, False)
        If outfile Is Nothing Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        For Each Ctrl As Control In Me.Panel1.Controls
            'Remember a control can be a label, link label, button, checkbox or combo box
            'Probably not a good idea to use name but let's try
            x = Trim(Mid(Ctrl.Name, 10))
            If x = "" Then GoTo SkipRec
            If Not IsDigit(x) Then GoTo SkipRec
            If CInt(x) = MovePos Then
                Select Case Strings.Left(Ctrl.Name, 9)
                    Case "chkboxEna"
                        Dim chkbox As CheckBox
                        chkbox = CType(Ctrl, CheckBox)
                        If chkbox.Checked Then
                            cboxEna = 1
                        Else
                            cboxEna = 0
                        End If
                        counter = counter + 1
                    Case "cbFromAdr"
                        Dim i4 As Short
                        Dim indx As Short = 0
                        ' Saves the array index whose text matches the combo; text not found saves
                        ' index 0.
                        For i4 = 0 To MFilterFromArr.GetUpperBound(0)
                            If CStr(MFilterFromArr(i4)) = Ctrl.Text Then
                                indx = i4
                                Exit For
                            End If
                        Next i4
                        cbFromAdr = indx
                        counter = counter + 1
                    Case "cboxEqual"
                        Dim i3 As Short
                        Dim indx2 As Short = 0
                        For i3 = 0 To MFilterEqualArr.GetUpperBound(0)
                            If CStr(MFilterEqualArr(i3)) = Ctrl.Text Then
                                indx2 = i3
                                Exit For
                            End If
                        Next i3
                        cboxEqual = indx2
                        counter = counter + 1
                    Case "txtFromAd"
                        txtFromAd = Trim(Ctrl.Text)
                        counter = counter + 1
                    Case "lnkLblMov"
                        counter = counter + 1
                    Case "txtMovFol"
                        txtMovFol = Trim(Ctrl.Text)
                        counter = counter + 1
                    Case "cmdAddFil"
                        counter = counter + 1
                    Case "cmdRemove"
                        counter = counter + 1
                    Case "lblNumber"
                        'Nothing assigned to anything, ing
                End Select
                If counter > 7 Then
                    ' One line per row, fields joined by "<~|!>" in the order enabled, from index,
                    ' equal index, folder, content, which is the order AddRec takes them. An
                    ' enabled row with from index 2, equal index 0, folder Inbox and content abc
                    ' is written as 1<~|!>2<~|!>0<~|!>Inbox<~|!>abc.
                    outfile.WriteLine(cboxEna & "<~|!>" & cbFromAdr & "<~|!>" & cboxEqual & "<~|!>" & txtMovFol & "<~|!>" & txtFromAd)
                    MovePos = MovePos + 1
                    counter = 0
                    cboxEna = 0
                    cbFromAdr = 0
                    cboxEqual = 0
                    txtMovFol = ""
                    txtFromAd = ""
                End If
            Else
                'Not interested
            End If
SkipRec:
            'ignore this record
        Next Ctrl
        outfile.Close()
        ' The file is closed before frmMain1 rereads the filters.
        frmMain1.LoadMsgFilter()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces captions with strings from LoadAString by id, keeping the designer text when a
    ''' string is blank. It then uses font size 9 for the two listed language ids and size 8 for any
    ''' other.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(752)) <> "" Then
            Me.Text = LoadAString(752)
        End If
        If Trim(LoadAString(753)) <> "" Then
            lbFilterFor.Text = LoadAString(753) & " : "
        End If
        If Trim(LoadAString(754)) <> "" Then
            lbMsgFilterForAll.Text = LoadAString(754) & " : "
        End If
        If Trim(LoadAString(755)) <> "" Then
            lbLoading.Text = LoadAString(755)
        End If
        If Trim(LoadAString(208)) <> "" Then
            lbMovetoFolder.Text = LoadAString(208)
        End If

        If Trim(LoadAString(143)) <> "" Then
            cmdOK.Text = LoadAString(143)
        End If

        If Trim(LoadAString(143)) <> "" Then
            cmdOK2.Text = LoadAString(143)
        End If
        If Trim(LoadAString(144)) <> "" Then
            cmdCancel.Text = LoadAString(144)
        End If
        If Trim(LoadAString(144)) <> "" Then
            cmdCancel2.Text = LoadAString(144)
        End If

        Select Case szLangid
            Case "0804", "0404"
                lbFilterFor.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbMsgFilterForAll.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbLoading.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbMovetoFolder.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdCancel2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)

            Case Else
                lbFilterFor.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbMsgFilterForAll.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbLoading.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbMovetoFolder.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOK2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdCancel2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select
    End Sub
End Class
