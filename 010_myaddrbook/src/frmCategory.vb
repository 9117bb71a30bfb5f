Option Explicit On 

Public Class frmCategory

       Public Sub New()
           MyBase.New()

           'This call is required by the Windows Form Designer.
           InitializeComponent()

           'Add any initialization after the InitializeComponent() call
       End Sub

       ''' <summary>
       ''' Index 0 of both arrays is never filled; the entry for the nth valid line sits at index
       ''' n.
       ''' </summary>
       Dim arCatName() As String
	Dim arCatID() As String
       ''' <summary>
       ''' One sorter serves the whole form, so a column click and SortListView both change its
       ''' column and order.
       ''' </summary>
       Dim lvwColumnSorter As New ListViewColumnSorter

       Private Sub frmCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
           LoadCaption()
           Call loadCategory()

           ' Assign the ListView to this class.
           Me.ListView1.ListViewItemSorter = lvwColumnSorter
           ' Sorts by name ascending and numbers the rows, because loadCategory leaves the #
           ' column empty.
           SortListView()
       End Sub

	Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
		Dim objFrmUpdate As New frmUpdateCat

		objFrmUpdate.ShowDialog()
		objFrmUpdate.Dispose()
		' loadCategory only appends rows, so the list must be cleared first or every category
		' would show twice.
		Me.ListView1.Items.Clear()
		Call loadCategory()
           SortListView()
       End Sub

	Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
           ' Any error jumps to L0 and ends the handler without a message or a reload.
           On Error GoTo L0

           If Me.ListView1.SelectedItems.Count = 0 Then
               MsgBox(Replace(LoadAString(613), "%username", szUserName, , , CompareMethod.Text), MsgBoxStyle.OKOnly, LoadAString(300))
               Exit Sub
           End If

		Dim objFrmUpdate As New frmUpdateCat2

		' Subitem 1 holds the name and subitem 2 the ID, which sits in a zero-width column.
		objFrmUpdate.txtCat.Text = Me.ListView1.SelectedItems.Item(0).SubItems(1).Text
		objFrmUpdate.catID.Text = Me.ListView1.SelectedItems.Item(0).SubItems(2).Text

		objFrmUpdate.ShowDialog()
		objFrmUpdate.Dispose()
		Me.ListView1.Items.Clear()
		Call loadCategory()
           SortListView()

L0:
       End Sub

       Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
           Dim temp As Integer

           If Me.ListView1.SelectedItems.Count = 0 Then
               MsgBox(Replace(LoadAString(613), "%username", szUserName, , , CompareMethod.Text), MsgBoxStyle.OKOnly, LoadAString(300))
               Exit Sub
           End If

           Dim catID As String = Me.ListView1.SelectedItems.Item(0).SubItems(2).Text
           Dim catName As String = Me.ListView1.SelectedItems.Item(0).SubItems(1).Text

           ' The contact check comes before the confirmation, so the user is never asked about a
           ' category that cannot be deleted.
           If HasChild(catID) = True Then
               MsgBox(LoadAString(561), MsgBoxStyle.Critical, LoadAString(300))
           Else
               ' DefaultButton2 makes No the default answer.
               temp = MsgBox(LoadAString(513), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, LoadAString(304))

               If temp = MsgBoxResult.No Then Exit Sub

               ' The category is deleted by its trimmed name, not by its ID.
               mainFrmMain.DeleteCategory((Trim(catName)))

               Me.ListView1.Items.Clear()
               Call loadCategory()
               SortListView()

               ' The main window's tree is refreshed only after this list has been reloaded.
               Call mainFrmMain.refreshNode()
           End If
       End Sub

	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	Private Function loadCategory()
		Dim objLVI As ListViewItem
		Dim objNode As TreeNode
		Dim strTmp, strTmpArr(), strFile As String
		Dim iCount As Int32

		Dim objStreamReader As System.IO.StreamReader

		strFile = System.Windows.Forms.Application.StartupPath() + "\category" + extensionName

		' With no file the list stays empty and the arrays keep their earlier contents.
		If Not FileExists(strFile) Then
			Exit Function
		Else
			iCount = 0
			ReDim arCatName(iCount)
			ReDim arCatID(iCount)
			objStreamReader = New System.IO.StreamReader(strFile)

			Do While objStreamReader.Peek() <> -1
				strTmp = objStreamReader.ReadLine()

				strTmpArr = Split(strTmp, ",")

				' Lines with fewer than two comma fields are skipped: "Work" is skipped,
				' "Work,3" is kept.
				If strTmpArr.GetUpperBound(0) > 0 Then
					iCount = iCount + 1
					ReDim Preserve arCatName(iCount)
					ReDim Preserve arCatID(iCount)

					arCatName(iCount) = TrimQuotes(strTmpArr(0))
					arCatID(iCount) = TrimQuotes(strTmpArr(1))

					' The item's own text is the # column, filled later by SortListView.
					objLVI = New ListViewItem()
					objLVI.SubItems.Add(arCatName(iCount))
					objLVI.SubItems.Add(arCatID(iCount))

					Me.ListView1.Items.Add(objLVI)

				End If
			Loop

			objStreamReader.Close()
			objStreamReader = Nothing
		End If
	End Function

	Private Sub LoadCaption()
		' Designer text is replaced only when the resource string is not blank.
		If Trim(LoadAString(303)) <> "" Then
			Me.Text = LoadAString(303)
		End If

		If Trim(LoadAString(104)) <> "" Then
			Me.btnAdd.Text = LoadAString(104)
		End If

		If Trim(LoadAString(105)) <> "" Then
			Me.btnEdit.Text = LoadAString(105)
		End If

		If Trim(LoadAString(106)) <> "" Then
			Me.btnDelete.Text = LoadAString(106)
		End If

		If Trim(LoadAString(103)) <> "" Then
			Me.btnClose.Text = LoadAString(103)
		End If

		If Trim(LoadAString(128)) <> "" Then
			Me.ListView1.Columns.Item(1).Text = LoadAString(128)
		End If
	End Sub

	Private Function HasChild(ByVal szCatID As String) As Boolean
           ' Any read error returns False, so the category counts as having no contacts.
           On Error GoTo L0

		Dim strTmp, strTmpArr(), strFile As String
		Dim iCount As Int32
		Dim objStreamReader As System.IO.StreamReader
		Dim rc As Boolean

		rc = False
		iCount = 0
		objStreamReader = New System.IO.StreamReader(System.Windows.Forms.Application.StartupPath() + "\cat" + extensionName)
		Do While objStreamReader.Peek() <> -1
			strTmp = objStreamReader.ReadLine()
			strTmpArr = Split(strTmp, ",")

			' Contact lines need at least three fields, and field 1 holds the category ID.
			If strTmpArr.GetUpperBound(0) > 1 Then
				If szCatID = TrimQuotes(strTmpArr(1)) Then
					rc = True
					objStreamReader.Close()
					objStreamReader = Nothing

					Return rc
				End If
			End If
		Loop
           objStreamReader.Close()
           objStreamReader = Nothing
L0:
           Return rc
	End Function

	Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
		' Determine whether the clicked column is already the column that is
		' being sorted. If it is, (e.g. multi clicking on the same column)
		' then simply set the sort order to the reverse.
		' Otherwise, use that column name as the sorting column.
		' While this is a relatively trivial operation, ensure that the sort column is
		' consued, by using the column index, and not the text, since that can change.

           Try
               Dim iCnt As Integer
               Dim clickedColName As Integer

               ' A click on the hidden ID column sorts by the name column instead.
               Select Case (e.Column)
                   Case 2
                       clickedColName = 1
                   Case Else
                       clickedColName = e.Column
               End Select

               ' Determine whether the clicked column is already the column that is
               ' being sorted. If it is, (e.g. multi clicking on the same column)
               ' then simply set the sort order to the reverse.
               ' Otherwise, use that column name as the sorting column.
               If (clickedColName = lvwColumnSorter.SortColumn) Then
                   If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                       lvwColumnSorter.Order = SortOrder.Descending
                   Else
                       lvwColumnSorter.Order = SortOrder.Ascending
                   End If
               Else
                   ' While this is a relatively trivial operation, ensure that the sort column is
                   ' consued, by using the column index, and not the text, since that can change.
                   lvwColumnSorter.SortColumn = clickedColName
                   lvwColumnSorter.Order = SortOrder.Ascending
               End If

               ' Perform the sort.
               Me.ListView1.Sort()

               ' Rows are renumbered 1 to n in the new display order.
               Dim i As Int32 = 1
               For iCnt = 0 To Me.ListView1.Items.Count - 1
                   Me.ListView1.Items(iCnt).SubItems(0).Text = CStr(i)
                   i = i + 1
               Next
           Catch exc As Exception
               MsgBox(exc.Message)

           End Try
	End Sub

	Private Sub SortListView()
           ' Always resets to name ascending, whatever column was clicked before.
           lvwColumnSorter.SortColumn = 1
           lvwColumnSorter.Order = SortOrder.Ascending

           ' Perform the sort with these new sort options.
           Me.ListView1.Sort()

		Dim iCnt As Integer
		Dim i As Int32 = 1
		For iCnt = 0 To Me.ListView1.Items.Count - 1
			Me.ListView1.Items(iCnt).SubItems(0).Text = CStr(i)
			i = i + 1
		Next

	End Sub
End Class
