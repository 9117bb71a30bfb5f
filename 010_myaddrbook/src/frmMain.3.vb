' Runs the main address-book window: menu, context-menu, toolbar and key events all funnel into a
' small set of shared handlers for deleting, duplicating, editing, importing and exporting. On
' load it resets the shared category and country arrays, applies localized captions, builds the
' category tree and country list, sorts the contact list by column 0 ascending and restores the
' window size. Selecting a tree node resolves its Tag to a category id and loads that category's
' contacts for the country shown in cbCountry. Contact actions identify a contact by the text of
' sub-item 4 of its list row. On close, the chosen country is written to setting.ini and the
' window size is saved before the application exits.
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices


Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Country text captured at the moment a tree node is selected and passed with the category id
	''' to LoadInfoList.
	''' </summary>
	Private szCountry As String
	''' <summary>
	''' Comparer installed as ListView1's sorter in frmMain_Load; its SortColumn and Order persist
	''' between column clicks, which is how ColumnClick decides whether to toggle direction.
	''' </summary>
	Private lvwColumnSorter As ListViewColumnSorter
	Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
	Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
	Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
	Friend WithEvents mnuContact As System.Windows.Forms.MenuItem
	Friend WithEvents mnuContactNew As System.Windows.Forms.MenuItem
	Friend WithEvents mnuContactDelete As System.Windows.Forms.MenuItem
	Friend WithEvents mnuContactFind As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSelect As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSelectInvert As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCategory As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCategoryMan As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItmNewContact As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItmNewCat As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItemDupContact As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItemDupCategory As System.Windows.Forms.MenuItem
	Friend WithEvents mnuImportOE As System.Windows.Forms.MenuItem
	Friend WithEvents mnuExportOE As System.Windows.Forms.MenuItem
	Friend WithEvents mnuExportMSO As System.Windows.Forms.MenuItem
	Friend WithEvents mnuExportIncredi As System.Windows.Forms.MenuItem
	Friend WithEvents cMnuDelContact As System.Windows.Forms.MenuItem
	Friend WithEvents cMnuDelCategory As System.Windows.Forms.MenuItem
	Friend WithEvents mnuImportIncredi As System.Windows.Forms.MenuItem
	Friend WithEvents mnuImportMSO As System.Windows.Forms.MenuItem
	Friend WithEvents cMnuTreeRight As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuItemRCDelCategory As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItemRCDupCategory As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItemRCUpCategory As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItemLRcDelContact As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItemLRcDupContact As System.Windows.Forms.MenuItem
	Friend WithEvents mnuItemLRcEditContact As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSync As System.Windows.Forms.MenuItem
	Friend WithEvents mnuImport As System.Windows.Forms.MenuItem
	Friend WithEvents mnuExport As System.Windows.Forms.MenuItem


	''' <summary>
	''' Delegates to the main-menu handler with Nothing for sender and event args, so this works
	''' only while the target handler reads neither argument; the same holds for every forwarding
	''' handler below.
	''' </summary>
	Private Sub cMnuDelContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuDelContact.Click
		mnuContactDelete_Click(Nothing, Nothing)
	End Sub

	Private Sub cMnuDelCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuDelCategory.Click
		delCat()
	End Sub


	Private Sub cMnuExportOE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuExportOE.Click
		mnuExportOE_Click(Nothing, Nothing)
	End Sub

	Private Sub cMnuExportMSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuExportMSO.Click
		mnuExportMSO_Click(Nothing, Nothing)
	End Sub

	Private Sub cMnuExportIncredi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuExportIncredi.Click
		mnuExportIncredi_Click(Nothing, Nothing)
	End Sub

	Private Sub mnuItemImportOE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemImportOE.Click
		mnuImportOE_Click(Nothing, Nothing)
	End Sub
	Private Sub mnuItemImportMSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemImportMSO.Click
		mnuImportMSO_Click(Nothing, Nothing)
	End Sub

	Private Sub mnuItemImportYahoo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemImportYahoo.Click
		mnuImportYahoo_Click(Nothing, Nothing)
	End Sub


	Private Sub mnuItemImportGmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemImportGmail.Click
		mnuImportGmail_Click(Nothing, Nothing)
	End Sub

	Private Sub mnuItemImportIncredi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemImportIncredi.Click
		mnuImportIncredi_Click(Nothing, Nothing)
	End Sub
	''' <summary>
	''' Dispatches on the button's Tag string: "0" new contact, "1" find, "2" duplicate, "3" delete.
	''' "4" returns at once, and "5" or any other tag falls through and does nothing.
	''' </summary>
	Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
		Select Case e.Button.Tag
			Case "0"			'new contact
				mnuContactNew_Click(Nothing, Nothing)
			Case "1"			'find
				mnuContactFind_Click(Nothing, Nothing)
			Case "2"			'Duplicate
				loadFrmDuplicate()
			Case "3"			'erase
				mnuContactDelete_Click(Nothing, Nothing)
			Case "4"			'Sync
				Exit Sub
			Case "5"			'help
		End Select
	End Sub
	Private Sub mnuItemRCDelCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemRCDelCategory.Click
		delCat()
	End Sub
	Private Sub mnuItemRCDupCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemRCDupCategory.Click
		loadFrmDuplicateCat()
	End Sub

	''' <summary>
	''' Renames the selected category: the node Tag is trimmed, looked up to an id, and both go into
	''' a modal dialog that is disposed once it closes. It reads mainFrmMain.TreeView1, not
	''' Me.TreeView1; with no node selected, SelectedNode is Nothing and reading Tag throws.
	''' </summary>
	Private Sub mnuItemRCUpCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemRCUpCategory.Click
		Dim catName As String
		catName = Trim(mainFrmMain.TreeView1.SelectedNode.Tag)
		Dim frm As New frmUpdateCat2
		frm.txtCat.Text = catName
		Dim uc As Integer
		frm.catID.Text = findCatID(catName)
		frm.ShowDialog()
		frm.Dispose()

	End Sub

	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Each shared array is cut to a single slot at index 0, dropping earlier contents before
		' the tree and country calls below run.
		ReDim ArCategory_Name(0)
		ReDim ArCategory_ID(0)
		ReDim ArCountry(0)


		LoadCaption()
		refreshNode()
		frmDuplicate.loadCountryArray()
		frmDuplicate.loadcountry(cbCountry)

		'Set objects for column sort:

		ListView1.ListViewItemSorter = lvwColumnSorter
		' The sorter has to be assigned first, because SortListView calls ListView1.Sort, which
		' uses ListView1ItemSorter.
		SortListView()

		LoadWindowSize()


	End Sub


	Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

		'save settting
		'if form is closing

		Dim fileini As Object
		Dim mainS As String
		Dim cmd, cvalue As String

		mainS = "Setting"

		cmd = "Country"

		cvalue = Trim(cbCountry.Text)


		' The settings file sits beside the executable; the country is saved under section
		' "Setting", key "Country".
		fileini = Application.StartupPath & "\setting.ini"

		WriteINI(mainS, cmd, cvalue, fileini)

		SaveWindowSize()

		' Ends the whole application, along with any other open forms, whenever this main window
		' closes.
		Application.Exit()


	End Sub


	''' <summary>
	''' Changing country empties the list and rebuilds the tree; contacts reappear only after a tree
	''' node is selected again.
	''' </summary>
	Private Sub cbCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCountry.SelectedIndexChanged
		ListView1.Items.Clear() 'clear all record when change country
		refreshNode()
	End Sub

	Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick

		Dim uid As String

		Try
			Dim frmEditD As New frmedittask

			' With nothing selected, SelectedItems.Item(0) throws; the Catch below shows the
			' exception message instead of opening the editor.
			uid = ListView1.SelectedItems.Item(0).SubItems(4).Text
			' The cache is cleared and loadInfo3 runs with the contact id before the editor is
			' shown; the new frmedittask itself is never handed the id.
			clearCache()
			frmfindtask.loadInfo3(uid)

			frmEditD.Show()

		Catch ex As Exception

			MsgBox(ex.Message)

		End Try
	End Sub

	Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
		Dim uc As String
		ListView1.Items.Clear() 'clear all record of listview
		' szCategory is shared state read elsewhere; it is replaced on every selection, even when
		' the lookup returns blank.
		szCategory = findCatID(Trim(TreeView1.SelectedNode.Tag))

		' A blank id leaves the list empty, since it was already cleared above.
		If Trim(szCategory) = "" Then
			'end the process here.
		Else
			szCountry = Trim(cbCountry.Text)
			' DoEvents lets pending messages, such as repainting the cleared list, run before the
			' contacts load.
			Application.DoEvents()
			LoadInfoList((szCategory), (szCountry)) ' Load list here.

			' Selecting the first row lets later contact actions work straight away; an empty
			' result is skipped, because Item(0) would throw.
			If ListView1.Items.Count > 0 Then
				ListView1.Items.Item(0).Selected = True
			End If
		End If
	End Sub

	''' <summary>
	''' Only a right-click changes the menu. The menu is detached first, so a right-click on empty
	''' space shows none.
	''' </summary>
	Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
		If e.Button <> MouseButtons.Right Then Exit Sub

		'Remove the old shortcut menu
		TreeView1.ContextMenu = Nothing

		' GetNodeAt takes client coordinates, which is what MouseEventArgs X and Y give for this
		' control.
		Dim uNode As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)

		If uNode Is Nothing Then Exit Sub 'check if there is a node at X, Y
		'if yes, Add a shortcut menu to the TreeView

		TreeView1.ContextMenu = cMnuTreeRight

		'Select the node that the user clicked at 
		TreeView1.SelectedNode = uNode

	End Sub

	''' <summary>
	''' Guards the shared delete so the right-click menu never reaches it with an empty selection.
	''' </summary>
	Private Sub mnuItemLRcDelContact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemLRcDelContact.Click
		If ListView1.SelectedItems.Count = 0 Then
			MsgBox("Please select 1 contact in order to continue")
			Exit Sub
		End If

		mnuContactDelete_Click(Nothing, Nothing)

	End Sub

	''' <summary>
	''' Same single-selection guard as delete, applied before the duplicate form is loaded.
	''' </summary>
	Private Sub mnuItemLRcDupContact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemLRcDupContact.Click

		If ListView1.SelectedItems.Count = 0 Then
			MsgBox("Please select 1 contact in order to continue")
			Exit Sub
		End If

		loadFrmDuplicate()

	End Sub


	Private Sub mnuItemLRcEditContact_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles mnuItemLRcEditContact.Click

		Dim uid As String

		Try
			Dim frmEditC As New frmedittask
			' Needs exactly one selection; two or more rows get the same prompt as none.
			If ListView1.SelectedItems.Count = 1 Then


				uid = ListView1.SelectedItems.Item(0).SubItems(4).Text
				clearCache()
				frmfindtask.loadInfo3(uid)
				frmEditC.Show()


			Else
				MsgBox("Please select 1 contact in order to continue")
				Exit Sub
			End If


		Catch ex As Exception

			MsgBox(ex.Message)
		End Try

	End Sub


	Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
		Me.Close()
	End Sub

	Private Sub ListView1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
		' Delete on the list acts only when at least one row is selected.
		If ListView1.SelectedItems.Count < 1 Then Exit Sub

		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode

		Select Case KeyCode
			Case System.Windows.Forms.Keys.Delete ' Delete record
				mnuContactDelete_Click(Nothing, Nothing)

		End Select
	End Sub


	''' <summary>
	''' Delete and F2 act on the selected category through the same routines as the tree context
	''' menu; no check for a selected node happens here.
	''' </summary>
	Private Sub TreeView1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode

		Select Case KeyCode
			Case System.Windows.Forms.Keys.Delete ' Delete record
				delCat()

			Case System.Windows.Forms.Keys.F2 ' Rename record
				mnuItemRCUpCategory_Click(Nothing, Nothing)
		End Select
	End Sub

	''' <summary>
	''' Each caption is replaced only when its string resource is not blank, so the designer text
	''' stays as the fallback; every accepted string is loaded twice, once for the test and once for
	''' the assignment.
	''' </summary>
	Private Sub LoadCaption()

		'Load Form caption Main Form
		If Trim(LoadAString(308)) <> "" Then Me.Text = LoadAString(308)

		'Load Menu caption

		If Trim(LoadAString(158)) <> "" Then mnuFile.Text = LoadAString(158)

		' Some resource ids are shared: 124, 125 and 127 label both the import and export items,
		' and 117 labels both new-contact entries.
		If Trim(LoadAString(159)) <> "" Then mnuFileExit.Text = LoadAString(159)

		If Trim(LoadAString(116)) <> "" Then mnuContact.Text = LoadAString(116)

		If Trim(LoadAString(117)) <> "" Then mnuContactNew.Text = LoadAString(117)

		If Trim(LoadAString(118)) <> "" Then mnuContactDelete.Text = LoadAString(118)

		If Trim(LoadAString(119)) <> "" Then mnuContactFind.Text = LoadAString(119)

		If Trim(LoadAString(151)) <> "" Then mnuSelect.Text = LoadAString(151)

		If Trim(LoadAString(120)) <> "" Then mnuSelectAll.Text = LoadAString(120)

		If Trim(LoadAString(121)) <> "" Then mnuSelectInvert.Text = LoadAString(121)

		If Trim(LoadAString(152)) <> "" Then mnuSync.Text = LoadAString(152)

		If Trim(LoadAString(122)) <> "" Then mnuImport.Text = LoadAString(122)

		If Trim(LoadAString(124)) <> "" Then mnuImportOE.Text = LoadAString(124)

		If Trim(LoadAString(125)) <> "" Then mnuImportMSO.Text = LoadAString(125)

		If Trim(LoadAString(127)) <> "" Then mnuImportIncredi.Text = LoadAString(127)

		If Trim(LoadAString(123)) <> "" Then mnuExport.Text = LoadAString(123)

		If Trim(LoadAString(124)) <> "" Then mnuExportOE.Text = LoadAString(124)

		If Trim(LoadAString(125)) <> "" Then mnuExportMSO.Text = LoadAString(125)

		If Trim(LoadAString(127)) <> "" Then mnuExportIncredi.Text = LoadAString(127)

		If Trim(LoadAString(128)) <> "" Then mnuCategory.Text = LoadAString(128)

		If Trim(LoadAString(129)) <> "" Then mnuCategoryMan.Text = LoadAString(129)


		If Trim(LoadAString(305)) <> "" Then mnuItemLRcDelContact.Text = LoadAString(305)

		If Trim(LoadAString(328)) <> "" Then mnuItemLRcDupContact.Text = LoadAString(328)
		If Trim(LoadAString(306)) <> "" Then mnuItemLRcEditContact.Text = LoadAString(306)
		If Trim(LoadAString(304)) <> "" Then mnuItemRCDelCategory.Text = LoadAString(304)
		If Trim(LoadAString(329)) <> "" Then mnuItemRCDupCategory.Text = LoadAString(329)

		If Trim(LoadAString(310)) <> "" Then mnuItemRCUpCategory.Text = LoadAString(310)

		'Load Listview Field
		If Trim(LoadAString(500)) <> "" Then ListView1.Columns(0).Text = LoadAString(500)
		' Caption ids map to list columns 0 to 3 by position; any reordering of columns has to be
		' matched here.
		If Trim(LoadAString(532)) <> "" Then ListView1.Columns(1).Text = LoadAString(532)
		If Trim(LoadAString(562)) <> "" Then ListView1.Columns(2).Text = LoadAString(562)

		If Trim(LoadAString(563)) <> "" Then ListView1.Columns(3).Text = LoadAString(563)

		'Load tooltip text
		If Trim(LoadAString(150)) <> "" Then ToolBar1.Buttons(1).Text = LoadAString(150)

		' Only the odd toolbar button indices 1 to 11 get text; the even indices are left
		' unchanged.
		If Trim(LoadAString(131)) <> "" Then ToolBar1.Buttons(3).Text = LoadAString(131)

		If Trim(LoadAString(135)) <> "" Then ToolBar1.Buttons(5).Text = LoadAString(135)

		If Trim(LoadAString(106)) <> "" Then ToolBar1.Buttons(7).Text = LoadAString(106)

		If Trim(LoadAString(140)) <> "" Then ToolBar1.Buttons(9).Text = LoadAString(140)

		If Trim(LoadAString(145)) <> "" Then ToolBar1.Buttons(11).Text = LoadAString(145)

		'New contact
		If Trim(LoadAString(117)) <> "" Then mnuItmNewContact.Text = LoadAString(117)
		'New category
		If Trim(LoadAString(130)) <> "" Then mnuItmNewCat.Text = LoadAString(130)

		If Trim(LoadAString(136)) <> "" Then mnuItemDupContact.Text = LoadAString(136)
		If Trim(LoadAString(137)) <> "" Then mnuItemDupCategory.Text = LoadAString(137)
		'New Delete contact
		If Trim(LoadAString(138)) <> "" Then cMnuDelContact.Text = LoadAString(138)

		'Delete Category
		If Trim(LoadAString(139)) <> "" Then cMnuDelCategory.Text = LoadAString(139)

	End Sub
	''' <summary>
	''' Gathers the selected rows into three parallel arrays used by PrintDocument, with the country
	''' taken from the combo. Index 0 is left empty and entries start at 1: with rows 3 and 7
	''' selected, each array ends with length 3, row 3 at index 1 and row 7 at index 2.
	''' </summary>
	Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
		Dim uc, arLocation As Integer
		arLocation = 0
		ReDim arSelectedId(arLocation)
		ReDim arSelectedName(arLocation)
		ReDim arSelectedEmail(arLocation)
		propInfo.dwCountry = Trim(cbCountry.Text)

		For uc = 0 To ListView1.Items.Count - 1
			If ListView1.Items(uc).Selected Then

				arLocation = arLocation + 1

				ReDim Preserve arSelectedId(arLocation)
				ReDim Preserve arSelectedName(arLocation)
				ReDim Preserve arSelectedEmail(arLocation)
				' Sub-item 4 holds the contact id, sub-item 1 the email and the item text the
				' name, the same layout the edit handlers read.
				arSelectedId(arLocation) = ListView1.Items(uc).SubItems(4).Text
				arSelectedName(arLocation) = ListView1.Items(uc).Text
				arSelectedEmail(arLocation) = ListView1.Items(uc).SubItems(1).Text
			End If
		Next

		PrintDocument()

	End Sub

	Private Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
		Dim frm As New frmAbout
		frm.Show()
	End Sub
	Private Sub mnuHelpOnline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpOnline.Click
		' On Error Resume Next ignores every error in this routine, so a failed launch still
		' resets the cursor and gives no message.
		On Error Resume Next

		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

		Dim mypath As String = LoadAString(634)
		' A blank path in the resource table shows a licence-string message and stops, restoring
		' the cursor first, because Exit Sub skips the reset at the end.
		If Trim(mypath) = "" Then
			MsgBox(LoadLicString(515), MsgBoxStyle.OKOnly + MsgBoxStyle.Information, LoadLicString(301))
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If

		FileExecute(mypath, "") 'Run file
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub


	Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
		frmExportN.ExportYahoo()

	End Sub

	''' <summary>
	''' A repeat click on the current column flips its direction, while a new column starts
	''' ascending. Clicking column 2 twice gives ascending, then descending; clicking column 1 next
	''' gives ascending on 1.
	''' </summary>
	Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

		Dim iNewSortColumn As Integer

		Try

			' Both branches end with e.Column, so the Select Case does not change which column is
			' sorted.
			Select Case e.Column
				Case 0
					iNewSortColumn = 0
				Case Else
					iNewSortColumn = e.Column
			End Select

			'Determine whether the column is the same as the last column clicked.
			If iNewSortColumn = lvwColumnSorter.SortColumn Then
				'Reverse the current sort direction for this column.
				If lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending Then
					lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
				Else
					lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
				End If
			Else
				'Set the column number that is to be sorted; default to ascending.
				lvwColumnSorter.SortColumn = iNewSortColumn
				lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending

			End If

			'Perform the sort with these new sort options.
			ListView1.Sort()
		Catch ex As Exception

			MsgBox(ex.Message)

		End Try


	End Sub


	''' <summary>
	''' Resets the shared sorter to column 0 ascending, so a later click on column 0 turns it
	''' descending.
	''' </summary>
	Private Sub SortListView()

		lvwColumnSorter.SortColumn = 0
		lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
		ListView1.Sort()

	End Sub

End Class
