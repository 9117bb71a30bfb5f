Imports System.IO

''' <summary>
''' The category tree, the contact list and the index files behind them. category.ste holds
''' "name,catID", cat.ste "country,catID,contactID", cty.ste "country,contactID", name.ste
''' "contactID,name", email.ste "contactID,email"; data\&lt;id&gt;.b64 holds the contact's [Setting].
''' </summary>
Partial Public Class frmMain

    ''' <summary>
    ''' Reloads ArCategory_Name / ArCategory_ID (from index 1) and rebuilds the tree: the root
    ''' "Category" and one node a category, its Tag the name and its text the name followed by
    ''' " (n)" when n contacts of the chosen country are in it. The node at lastSelect, when set,
    ''' is selected again, which loads its list.
    ''' </summary>
    Public Sub refreshNode()
        Dim ar() As String
        Dim i, n As Integer
        ReDim ArCategory_Name(0)
        ReDim ArCategory_ID(0)
        For Each sLine As String In ReadLines("category")
            ar = Split(sLine, ",")
            If ar.GetUpperBound(0) > 0 Then
                n = n + 1
                ReDim Preserve ArCategory_Name(n)
                ReDim Preserve ArCategory_ID(n)
                ArCategory_Name(n) = TrimQuotes(ar(0))
                ArCategory_ID(n) = TrimQuotes(ar(1))
            End If
        Next
        Dim iCount(n) As Integer
        For Each sLine As String In ReadLines("cat")
            ar = Split(sLine, ",")
            If ar.GetUpperBound(0) > 1 AndAlso TrimQuotes(ar(0)) = Trim(cbCountry.Text) Then
                For i = 1 To n
                    If ArCategory_ID(i) = TrimQuotes(ar(1)) Then iCount(i) += 1 : Exit For
                Next
            End If
        Next

        TreeView1.BeginUpdate()
        TreeView1.Nodes.Clear()
        Dim root As TreeNode = TreeView1.Nodes.Add("Category")
        root.Tag = "Category"
        root.ImageIndex = 0
        root.SelectedImageIndex = 0
        For i = 1 To n
            root.Nodes.Add(ArCategory_Name(i) & If(iCount(i) > 0, " (" & iCount(i) & ")", "")).Tag = ArCategory_Name(i)
        Next
        root.Expand()
        TreeView1.EndUpdate()
        If lastSelect >= 0 And lastSelect < root.Nodes.Count Then TreeView1.SelectedNode = root.Nodes(lastSelect)
        lastSelect = -1
    End Sub

    ''' <summary>Lists the contacts of category szCatID in country szCountry.</summary>
    Public Sub LoadInfoList(ByVal szCatID As String, ByVal szCountry As String)
        Dim ar() As String
        Dim sFile As String
        ListView1.Items.Clear()
        For Each sLine As String In ReadLines("cat")
            ar = Split(sLine, ",")
            If ar.GetUpperBound(0) > 1 AndAlso TrimQuotes(ar(1)) = szCatID AndAlso TrimQuotes(ar(0)) = szCountry Then
                sFile = Application.StartupPath & "\data\" & TrimQuotes(ar(2)) & ".b64"
                If FileExists(sFile) Then
                    Dim lItem As New ListViewItem(ReadINI("Setting", "infoname", "", sFile))
                    lItem.SubItems.Add(ReadINI("Setting", "mail", "", sFile))
                    lItem.SubItems.Add(ReadINI("Setting", "company", "", sFile))
                    lItem.SubItems.Add(ReadINI("Setting", "designation", "", sFile))
                    lItem.SubItems.Add(TrimQuotes(ar(2)))
                    ListView1.Items.Add(lItem)
                End If
            End If
        Next
    End Sub

    ''' <summary>After an edit: shows country szCountry and selects the category szCatID again.</summary>
    Public Sub refreshListView1(ByVal szCatID As String, ByVal szCountry As String)
        Dim i As Integer
        If cbCountry.Items.IndexOf(szCountry) >= 0 Then cbCountry.SelectedIndex = cbCountry.Items.IndexOf(szCountry)
        For i = 1 To UBound(ArCategory_ID)
            If ArCategory_ID(i) = szCatID Then lastSelect = i - 1
        Next
        refreshNode()
    End Sub

    ''' <summary>
    ''' Copies contact szId as a new contact szNewId into category szCatID and country szCountry:
    ''' its data file with those three values changed, and a row in each index file.
    ''' </summary>
    Public Sub loadinfo2(ByVal szId As String, ByVal szNewId As String, ByVal szCatID As String, ByVal szCountry As String)
        Dim sFile As String = Application.StartupPath & "\data\" & szId & ".b64"
        If Trim(szId) = "" Or Not FileExists(sFile) Then Exit Sub
        Dim arLine() As String = File.ReadAllLines(sFile)
        For i As Integer = 0 To UBound(arLine)
            Select Case Split(arLine(i), "=")(0)
                Case "infoid" : arLine(i) = "infoid=" & szNewId
                Case "category" : arLine(i) = "category=" & szCatID
                Case "country" : arLine(i) = "country=" & szCountry
            End Select
        Next
        File.WriteAllLines(Application.StartupPath & "\data\" & szNewId & ".b64", arLine)
        AppendRow("cat", szCountry & "," & szCatID & "," & szNewId)
        AppendRow("cty", szCountry & "," & szNewId)
        AppendRow("name", szNewId & "," & ReadINI("Setting", "infoname", "", sFile))
        AppendRow("email", szNewId & "," & ReadINI("Setting", "mail", "", sFile))
    End Sub

    ''' <summary>
    ''' Replaces the same-named contact szOldId of the target category with a copy of szNewId; the
    ''' caller then removes szOldId's rows and data file.
    ''' </summary>
    Public Sub loadinfo22(ByVal szNewId As String, ByVal szOldId As String, ByVal szCatID As String, ByVal szCountry As String)
        loadinfo2(szNewId, GUID(), szCatID, szCountry)
    End Sub

    Public Sub DeleteCategory(ByVal szName As String)
        RemoveRows("category", 0, szName)
    End Sub

    Public Sub deleteCat(ByVal szId As String)
        RemoveRows("cat", 2, szId)
    End Sub

    Public Sub deleteCty(ByVal szId As String)
        RemoveRows("cty", 1, szId)
    End Sub

    Public Sub deleteName(ByVal szId As String)
        RemoveRows("name", 0, szId)
    End Sub

    Public Sub deleteEmail(ByVal szId As String)
        RemoveRows("email", 0, szId)
    End Sub

    ''' <summary>Deletes the checked contacts after a confirmation: their index rows and data files.</summary>
    Private Sub DeleteDataInfo()
        Dim szId As String
        If MsgBox("Are you sure want to delete the contact(s) ?", MsgBoxStyle.YesNo, "Confirm") <> MsgBoxResult.Yes Then Exit Sub
        Dim fMsg As New frmDeleteMsg
        fMsg.Show()
        Application.DoEvents()
        For Each lItem As ListViewItem In ListView1.CheckedItems
            szId = Trim(lItem.SubItems(4).Text)
            deleteCat(szId)
            deleteCty(szId)
            deleteName(szId)
            deleteEmail(szId)
            If FileExists(Application.StartupPath & "\data\" & szId & ".b64") Then File.Delete(Application.StartupPath & "\data\" & szId & ".b64")
        Next
        fMsg.Close()
        KeepSelection()
        refreshNode()
    End Sub

    ''' <summary>
    ''' Duplicates the checked or selected contacts into another category and country through the
    ''' find form's duplicate (frmDuplicate, then frmMsg on a name clash), given those rows.
    ''' </summary>
    Public Sub loadFrmDuplicate()
        Dim fFind As New frmfindtask
        For Each lItem As ListViewItem In ListView1.Items
            If lItem.Checked Or lItem.Selected Then
                Dim fItem As ListViewItem = fFind.ListView1.Items.Add("")
                fItem.SubItems.Add(lItem.Text)
                fItem.SubItems.Add(lItem.SubItems(1).Text)
                fItem.SubItems.Add(lItem.SubItems(4).Text)
                fItem.Selected = True
            End If
        Next
        fFind.loadDuplicate()
        fFind.Dispose()
        KeepSelection()
        refreshNode()
    End Sub

    Private Sub KeepSelection()
        If TreeView1.SelectedNode IsNot Nothing AndAlso TreeView1.SelectedNode.Parent IsNot Nothing Then lastSelect = TreeView1.SelectedNode.Index
    End Sub

    Private Function ReadLines(ByVal szName As String) As String()
        Dim sFile As String = Application.StartupPath & "\" & szName & extensionName
        If Not FileExists(sFile) Then Return New String() {}
        Return File.ReadAllLines(sFile)
    End Function

    Private Sub AppendRow(ByVal szName As String, ByVal szRow As String)
        Dim sw As New StreamWriter(Application.StartupPath & "\" & szName & extensionName, True)
        sw.WriteLine(szRow)
        sw.Close()
    End Sub

    ''' <summary>Rewrites an index file through temp\ without the rows whose field iField is szValue.</summary>
    Private Sub RemoveRows(ByVal szName As String, ByVal iField As Integer, ByVal szValue As String)
        Dim ar() As String
        Dim sTemp As String = Application.StartupPath & "\temp\" & szName & ".temp"
        If Not FileExists(Application.StartupPath & "\" & szName & extensionName) Then Exit Sub
        Directory.CreateDirectory(Application.StartupPath & "\temp")
        Dim sw As New StreamWriter(sTemp, False)
        For Each sLine As String In ReadLines(szName)
            ar = Split(sLine, ",")
            If Not (ar.GetUpperBound(0) >= iField AndAlso TrimQuotes(ar(iField)) = szValue) Then sw.WriteLine(sLine)
        Next
        sw.Close()
        File.Copy(sTemp, Application.StartupPath & "\" & szName & extensionName, True)
        File.Delete(sTemp)
    End Sub
End Class
