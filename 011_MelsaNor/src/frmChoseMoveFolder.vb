''' <summary>
''' A dialog for choosing the folder to move items into. On load it sets localized captions and
''' fonts, disables OK, and then copies the account nodes of frmMain1.TreeView1 into its own tree.
''' Selecting a node re-checks whether OK may be enabled. OK stores the selected node's Tag in the
''' shared g_MoveFolderSelect and closes the form; Cancel closes without setting it.
''' </summary>
Public Class frmChoseMoveFolder
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmChoseMoveFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
        ' OK starts disabled. LoadFolder later selects the first node, which raises AfterSelect,
        ' and AfterSelect then decides the button state.
        cmdOK.Enabled = False
        ' Load all folders into TreeView.
        LoadFolder()

    End Sub

    Private Sub LoadFolder()
        Dim i As Short
        Dim objSourceNode, objFolderParent, objFolderSub As System.Windows.Forms.TreeNode
        Dim sFolderDisplay() As String

        Try
            ' The loop copies nodes 0 through one less than the upper bound of act_AccntName; an
            ' upper bound of 3 copies nodes 0, 1 and 2. The main tree must hold at least that many
            ' nodes. Any exception ends the loop silently and keeps the nodes added so far.
            For i = 0 To act_AccntName.GetUpperBound(0) - 1
                objSourceNode = frmMain1.TreeView1.Nodes.Item(i)
                objFolderParent = New System.Windows.Forms.TreeNode
                objFolderParent.Text = objSourceNode.Text
                objFolderParent.ImageIndex = objSourceNode.ImageIndex
                objFolderParent.SelectedImageIndex = objSourceNode.SelectedImageIndex
                objFolderParent.Tag = objSourceNode.Tag
                If Not objSourceNode.FirstNode Is Nothing Then
                    ' Subfolders are copied only from source nodes that are expanded, so a
                    ' collapsed account appears here with no children.
                    If objSourceNode.IsExpanded Then
                        For Each objFolderSub In objSourceNode.Nodes
                            ' The display text is the part of the tag before the first "@", so a
                            ' tag "A@B" shows "A". The full tag is kept on the copied node.
                            sFolderDisplay = Split(objFolderSub.Tag, "@")
                            Application.DoEvents()
                            objFolderParent.Nodes.Add(CreateTVNode(objFolderSub.Tag, sFolderDisplay(0), objFolderSub.ImageIndex, objFolderSub.SelectedImageIndex))
                        Next
                    End If
                End If
                objFolderParent.ExpandAll()
                TreeView1.Nodes.Add(objFolderParent)
            Next
            ' Selecting the first node fires AfterSelect. An empty tree throws here, and the
            ' exception is swallowed.
            TreeView1.SelectedNode = TreeView1.Nodes.Item(0)
        Catch ex As Exception
        End Try
    End Sub

    Private Function CreateTVNode(ByVal TVTagName As String, ByVal TVText As String, ByVal TVImage As Integer, ByVal TVSelImage As Integer) As System.Windows.Forms.TreeNode
        On Error Resume Next

        Dim objTV As New TreeNode
        objTV.Text = TVText
        objTV.ImageIndex = TVImage
        objTV.SelectedImageIndex = TVSelImage
        objTV.Tag = TVTagName
        Return objTV
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Return the selected folder before closing the Form.
        g_MoveFolderSelect = TreeView1.SelectedNode.Tag
        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Close the Form.
        Me.Close()
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        On Error Resume Next
        Dim sFolderName() As String

        sFolderName = Split(TreeView1.SelectedNode.Tag, "@")
        ' A tag with no "@" splits into one part with upper bound 0, so OK stays disabled.
        If sFolderName.GetUpperBound(0) > 0 Then
            ' Not allow to move to "FolderName(1)=Draft" and "FolderName(4)=Junk" folder
            If sFolderName(0) = FolderName(1) Or sFolderName(0) = FolderName(4) Then
                cmdOK.Enabled = False
            Else
                cmdOK.Enabled = True
            End If
        Else
            cmdOK.Enabled = False
        End If

    End Sub
    Private Sub LoadCaption()
        On Error Resume Next
        ' Each caption is replaced only when its resource string is non-blank; otherwise the
        ' designer text stays. Errors from the lookups are skipped.
        If Trim(LoadAString(207)) <> "" Then
            Me.Text = LoadAString(207)
        End If
        If Trim(LoadAString(208)) <> "" Then
            lbSelectFolder.Text = LoadAString(208) & " : "
        End If
        If Trim(LoadAString(143)) <> "" Then
            cmdOK.Text = LoadAString(143)
        End If
        If Trim(LoadAString(144)) <> "" Then
            cmdCancel.Text = LoadAString(144)
        End If
        ' Language ids "0804" and "0404" get the size-9 font, and every other language gets size
        ' 8.
        Select Case szLangid
            Case "0804", "0404" 'Chinese
                lbSelectFolder.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
            Case Else
                lbSelectFolder.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
        End Select
    End Sub

End Class
