Option Strict Off
Option Explicit On

''' <summary>
''' Chooses where frmFindMsg searches: an account, or one folder of it. SelectTVFolder is the Tag
''' to start on; OK leaves the chosen node's Tag (an account name or "folder@pos") in
''' g_StrChooseFolder, and Cancel leaves it as the caller set it.
''' </summary>
Public Class frmChooseFolder
    Public SelectTVFolder As String = ""

    Private Sub frmChooseFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadCaption()
        cmdOK.Enabled = False
        ' The tree is a copy of the main window's account and folder tree.
        TreeView1.ImageList = frmMain1.TreeView1.ImageList
        CopyNodes(frmMain1.TreeView1.Nodes, TreeView1.Nodes)
        TreeView1.ExpandAll()
        If TreeView1.SelectedNode Is Nothing And TreeView1.Nodes.Count > 0 Then TreeView1.SelectedNode = TreeView1.Nodes(0)
    End Sub

    ''' <summary>
    ''' Copies every node with its Tag and images; a folder shows only its name, without the unread
    ''' count the main tree adds. The node whose Tag is SelectTVFolder is selected.
    ''' </summary>
    Private Sub CopyNodes(ByVal Source As TreeNodeCollection, ByVal Dest As TreeNodeCollection)
        Dim objTV As TreeNode
        For Each objSource As TreeNode In Source
            objTV = New TreeNode
            objTV.Tag = objSource.Tag
            objTV.Text = objSource.Text
            If InStr(CStr(objSource.Tag), "@") > 0 Then objTV.Text = Split(CStr(objSource.Tag), "@")(0)
            objTV.ImageIndex = objSource.ImageIndex
            objTV.SelectedImageIndex = objSource.SelectedImageIndex
            Dest.Add(objTV)
            If CStr(objSource.Tag) = SelectTVFolder Then TreeView1.SelectedNode = objTV
            CopyNodes(objSource.Nodes, objTV.Nodes)
        Next
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        cmdOK.Enabled = Not TreeView1.SelectedNode Is Nothing
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        g_StrChooseFolder = CStr(TreeView1.SelectedNode.Tag)
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(143)) <> "" Then cmdOK.Text = LoadAString(143) '"OK"
        If Trim(LoadAString(144)) <> "" Then cmdCancel.Text = LoadAString(144) '"Cancel"
    End Sub
End Class
