' Searches the address book by name, email or company, lists the matches in ListView1, and lets
' the user edit, delete, print or duplicate the selected rows. Each search reads the category file
' into local ID and name arrays, then walks the name index file line by line. For each entry it
' loads that contact's data file into the shared propInfo through loadInfo1, and adds a row when
' the chosen field contains the search text, ignoring case. Column 3 of every row holds the
' contact ID, which the edit, delete, print and duplicate handlers read back. Duplicating runs
' through loadDuplicate, which fills the shared Find_ values, then fDuplicate and NameFoundExists,
' which share the form-level arrays below.
Imports System.IO
Public Class frmfindtask

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' IDs and names of the selected rows, gathered by fDuplicate; filled from index 1 with element
    ''' 0 unused, and reset to one element when fDuplicate ends.
    ''' </summary>
    Dim ArLvID() As String
    Dim ArLvName() As String
    ''' <summary>
    ''' Name index file entries (ID, then everything after the first comma as the name), filled by
    ''' fDuplicate and searched by NameFoundExists.
    ''' </summary>
    Dim ArName_ID() As String
    Dim ArName_Name() As String
    ''' <summary>
    ''' Parallel arrays from the cat file, one entry per line with at least three fields: country,
    ''' category ID and contact ID.
    ''' </summary>
    Dim ArCat_Cty() As String
    Dim ArCat_Cat() As String
    Dim ArCat_ID() As String
    ''' <summary>
    ''' Result lists built by NameFoundExists, each a vbCrLf-terminated list; the first three stay
    ''' aligned entry by entry.
    ''' </summary>
    Dim strNewNameRow, strNewIDRow, strOldIDRow, strSameIDRow As String
    ''' <summary>
    ''' Name of the conflicting contact currently being asked about in fDuplicate; it is set just
    ''' before frmMsg is created with it.
    ''' </summary>
    Public strConName1 As String
    ''' <summary>
    ''' The three radio handlers enable only the matching text box, clear it and focus it, so
    ''' switching the mode always starts from an empty search text.
    ''' </summary>
    Private Sub rbName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbName.CheckedChanged
        txtName.Enabled = True
        txtName.Clear()
        txtEmail.Enabled = False
        txtCompany.Enabled = False
        txtName.Focus()
    End Sub

    Private Sub rbEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEmail.CheckedChanged
        txtName.Enabled = False
        txtEmail.Enabled = True
        txtEmail.Clear()
        txtCompany.Enabled = False
        txtEmail.Focus()
    End Sub

    Private Sub rbCompany_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCompany.CheckedChanged
        txtName.Enabled = False
        txtEmail.Enabled = False
        txtCompany.Enabled = True
        txtCompany.Clear()
        txtCompany.Focus()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The tree's selected index goes into lastSelect before refreshNode rebuilds the main
        ' form's tree; with no selection, lastSelect keeps its earlier value.
        If mainFrmMain.TreeView1.SelectedNode IsNot Nothing Then lastSelect = mainFrmMain.TreeView1.SelectedNode.Index
        mainFrmMain.refreshNode()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Lists every contact whose stored name contains strName, ignoring case via LCase and InStr;
    ''' rows are appended, so the caller clears ListView1 first. A text that trims to empty is found
    ''' by InStr at position 1, so every contact would be listed.
    ''' </summary>
    Private Function searchName(ByVal strName As String)
        Dim MainpPath, NamePath, CategoryPath, CountryPath, categoryString, nameString As String
        Dim countryString As String
        ' All three paths sit beside the executable and share the same extensionName suffix.
        MainpPath = Application.StartupPath & "\name" & extensionName
        CategoryPath = Application.StartupPath & "\category" & extensionName
        CountryPath = Application.StartupPath & "\cty" & extensionName
        Dim i, j As Integer
        Dim sLine As String

        Dim sr As StreamReader
        Dim arCategory_Name(), arCategory_ID() As String
        Dim arCategory_Name2(), arCategory_ID2() As String

        Dim ArMain_ID(), ArMain_Name() As String

        Dim ArSplit1() As String
        Dim rowCount, rIndex As Integer

        Dim arStr() As String

        Dim sCount As Integer
        sCount = 0
        ' Element 0 is a blank placeholder; real categories start at index 1, which is why the
        ' lookup loop below starts at 1.
        ReDim Preserve arCategory_Name(sCount)
        ReDim Preserve arCategory_ID(sCount)
        Dim sr1 As StreamReader = New StreamReader(CategoryPath)
        Dim rowCt As Integer

        While sr1.Peek <> -1
            sLine = sr1.ReadLine()
            arStr = Split(sLine, ",")

            ' Lines with fewer than two comma-separated fields are skipped; field 0 is the
            ' category name and field 1 its ID.
            If arStr.GetUpperBound(0) > 0 Then
                sCount += 1

                ReDim Preserve arCategory_Name(sCount)
                ReDim Preserve arCategory_ID(sCount)

                arCategory_Name(sCount) = TrimQuotes(arStr(0))
                arCategory_ID(sCount) = TrimQuotes(arStr(1))
            End If
        End While
        sr1.Close()
        sr1 = Nothing

        rowCount = 0
        rowCt = 0
        ReDim Preserve ArMain_ID(rowCount)
        ReDim Preserve ArMain_Name(rowCount)

        sr = New StreamReader(MainpPath)
        Dim sArray() As String

        Dim strRow As String
        Dim rArray() As String
        While sr.Peek <> -1
            strRow = sr.ReadLine()
            sArray = Split(strRow, ",")

            ' In the name file, field 0 is the contact ID and field 1 the name; only the ID is
            ' used to find the data file.
            If sArray.GetUpperBound(0) > 0 Then
                rowCount += 1
                ReDim Preserve ArMain_ID(rowCount)
                ReDim Preserve ArMain_Name(rowCount)
                ArMain_ID(rowCount) = TrimQuotes(sArray(0))
                ArMain_Name(rowCount) = TrimQuotes(sArray(1))
                ' Lets the window repaint and handle input while a long file is scanned.
                Application.DoEvents()

                ' Fills propInfo for this contact so the name test below can read it; propInfo is
                ' shared, so after the scan it holds the last contact read.
                loadInfo1(ArMain_ID(rowCount))
                If InStr(1, LCase(propInfo.szName), LCase(strName)) > 0 Then
                    ' loadInfo1 always returns True, so this test always passes and the data file
                    ' is read again.
                    If loadInfo1(ArMain_ID(rowCount)) = True Then
                        rowCt += 1

                        ' Row layout: column 0 is a running number starting at 1, then name,
                        ' email, ID, country and category name.
                        Dim lItem As New ListViewItem(CStr(rowCt))
                        lItem.SubItems.Add(propInfo.szName)
                        lItem.SubItems.Add(propInfo.szMail)
                        lItem.SubItems.Add(propInfo.szId)
                        lItem.SubItems.Add(propInfo.dwCountry)

                        Dim j1 As Integer
                        ' Linear lookup of the category name; e.g. if propInfo.szCategory is "7"
                        ' and arCategory_ID(2) is "7", arCategory_Name(2) becomes column 5. With
                        ' no match the row has only five columns.
                        For j1 = 1 To arCategory_ID.GetUpperBound(0)
                            If arCategory_ID(j1) = propInfo.szCategory Then
                                lItem.SubItems.Add(arCategory_Name(j1))
                                Exit For
                            End If
                        Next
                        ListView1.Items.Add(lItem)
                    End If

                End If
            End If
        End While

        sr.Close()
        sr = Nothing
    End Function
    ''' <summary>
    ''' Same two-pass scan as searchName, but the substring test is on the stored email, and the
    ''' loop does not call DoEvents between contacts.
    ''' </summary>
    Private Function searchEmail(ByVal szEmail As String)
        Dim MainpPath, NamePath, CategoryPath, CountryPath, categoryString, nameString As String
        Dim countryString As String
        MainpPath = Application.StartupPath & "\name" & extensionName
        CategoryPath = Application.StartupPath & "\category" & extensionName
        CountryPath = Application.StartupPath & "\cty" & extensionName
        Dim i As Integer
        Dim sLine As String

        Dim sr As StreamReader
        Dim arCategory_Name(), arCategory_ID() As String
        Dim arCategory_Name2(), arCategory_ID2() As String

        Dim ArMain_ID(), ArMain_Name() As String

        Dim ArSplit1() As String
        Dim rowCount, rIndex As Integer

        Dim arStr() As String

        Dim sCount As Integer
        sCount = 0
        ReDim Preserve arCategory_Name(sCount)
        ReDim Preserve arCategory_ID(sCount)
        Dim sr1 As StreamReader = New StreamReader(CategoryPath)
        Dim rowCt As Integer

        While sr1.Peek <> -1
            sLine = sr1.ReadLine()
            arStr = Split(sLine, ",")

            If arStr.GetUpperBound(0) > 0 Then
                sCount += 1

                ReDim Preserve arCategory_Name(sCount)
                ReDim Preserve arCategory_ID(sCount)

                arCategory_Name(sCount) = TrimQuotes(arStr(0))
                arCategory_ID(sCount) = TrimQuotes(arStr(1))
            End If
        End While
        sr1.Close()
        sr1 = Nothing

        rowCount = 0
        rowCt = 0
        ReDim Preserve ArMain_ID(rowCount)
        ReDim Preserve ArMain_Name(rowCount)

        sr = New StreamReader(MainpPath)
        Dim sArray() As String

        Dim strRow As String
        Dim rArray() As String
        While sr.Peek <> -1
            strRow = sr.ReadLine()
            sArray = Split(strRow, ",")

            If sArray.GetUpperBound(0) > 0 Then
                rowCount += 1
                ReDim Preserve ArMain_ID(rowCount)
                ReDim Preserve ArMain_Name(rowCount)
                ArMain_ID(rowCount) = TrimQuotes(sArray(0))
                ArMain_Name(rowCount) = TrimQuotes(sArray(1))

                ' Loaded first because the email test reads propInfo.szMail.
                loadInfo1(ArMain_ID(rowCount))
                If InStr(1, LCase(propInfo.szMail), LCase(szEmail)) > 0 Then
                    If loadInfo1(ArMain_ID(rowCount)) = True Then
                        rowCt += 1

                        Dim lItem As New ListViewItem(CStr(rowCt))
                        lItem.SubItems.Add(propInfo.szName)
                        lItem.SubItems.Add(propInfo.szMail)
                        lItem.SubItems.Add(propInfo.szId)
                        lItem.SubItems.Add(propInfo.dwCountry)

                        Dim j1 As Integer
                        For j1 = 1 To arCategory_ID.GetUpperBound(0)
                            If arCategory_ID(j1) = propInfo.szCategory Then
                                lItem.SubItems.Add(arCategory_Name(j1))
                                Exit For
                            End If
                        Next
                        ListView1.Items.Add(lItem)
                    End If

                End If
            End If
        End While

        sr.Close()
        sr = Nothing

    End Function
    ''' <summary>
    ''' Same scan as searchName, testing the stored company; the company value itself is not shown
    ''' in any column.
    ''' </summary>
    Private Function searchCompany(ByVal szCompany As String)
        Dim MainpPath, NamePath, CategoryPath, CountryPath, categoryString, nameString As String
        Dim countryString As String
        MainpPath = Application.StartupPath & "\name" & extensionName
        CategoryPath = Application.StartupPath & "\category" & extensionName
        CountryPath = Application.StartupPath & "\cty" & extensionName
        Dim i As Integer
        Dim sLine As String

        Dim sr As StreamReader
        Dim arCategory_Name(), arCategory_ID() As String
        Dim arCategory_Name2(), arCategory_ID2() As String

        Dim ArMain_ID(), ArMain_Name() As String

        Dim ArSplit1() As String
        Dim rowCount, rIndex As Integer

        Dim arStr() As String

        Dim sCount As Integer
        sCount = 0
        ReDim Preserve arCategory_Name(sCount)
        ReDim Preserve arCategory_ID(sCount)
        Dim sr1 As StreamReader = New StreamReader(CategoryPath)
        Dim rowCt As Integer

        While sr1.Peek <> -1
            sLine = sr1.ReadLine()
            arStr = Split(sLine, ",")

            If arStr.GetUpperBound(0) > 0 Then
                sCount += 1

                ReDim Preserve arCategory_Name(sCount)
                ReDim Preserve arCategory_ID(sCount)

                arCategory_Name(sCount) = TrimQuotes(arStr(0))
                arCategory_ID(sCount) = TrimQuotes(arStr(1))
            End If
        End While
        sr1.Close()
        sr1 = Nothing

        rowCount = 0
        rowCt = 0
        ReDim Preserve ArMain_ID(rowCount)
        ReDim Preserve ArMain_Name(rowCount)

        sr = New StreamReader(MainpPath)
        Dim sArray() As String

        Dim strRow As String
        Dim rArray() As String
        While sr.Peek <> -1
            strRow = sr.ReadLine()
            sArray = Split(strRow, ",")

            If sArray.GetUpperBound(0) > 0 Then
                rowCount += 1
                ReDim Preserve ArMain_ID(rowCount)
                ReDim Preserve ArMain_Name(rowCount)
                ArMain_ID(rowCount) = TrimQuotes(sArray(0))
                ArMain_Name(rowCount) = TrimQuotes(sArray(1))

                ' Loaded first because the company test reads propInfo.szCompany.
                loadInfo1(ArMain_ID(rowCount))
                If InStr(1, LCase(propInfo.szCompany), LCase(szCompany)) > 0 Then
                    If loadInfo1(ArMain_ID(rowCount)) = True Then
                        rowCt += 1

                        Dim lItem As New ListViewItem(CStr(rowCt))
                        lItem.SubItems.Add(propInfo.szName)
                        lItem.SubItems.Add(propInfo.szMail)
                        lItem.SubItems.Add(propInfo.szId)
                        lItem.SubItems.Add(propInfo.dwCountry)

                        Dim j1 As Integer
                        For j1 = 1 To arCategory_ID.GetUpperBound(0)
                            If arCategory_ID(j1) = propInfo.szCategory Then
                                lItem.SubItems.Add(arCategory_Name(j1))
                                Exit For
                            End If
                        Next
                        ListView1.Items.Add(lItem)
                    End If

                End If
            End If
        End While

        sr.Close()
        sr = Nothing

    End Function
    ''' <summary>
    ''' Reads every key of the Setting section from data\&lt;ID&gt;.b64 into the shared propInfo,
    ''' with an empty default for each. It does not check that the file exists and returns True in
    ''' every case.
    ''' </summary>
    Private Function loadInfo1(ByVal szID As String) As Boolean
        Dim bValue As Boolean
        bValue = False

        Dim strPath As String
        strPath = Application.StartupPath & "\data\" & szID & ".b64"

        With propInfo
            .szId = ReadINI("Setting", "infoid", "", strPath)
            .szName = ReadINI("Setting", "infoname", "", strPath)
            .szCategory = ReadINI("Setting", "category", "", strPath)
            .dwCountry = ReadINI("Setting", "country", "", strPath)
            .szTelNo1 = ReadINI("Setting", "tel1", "", strPath)
            .szExt1 = ReadINI("Setting", "ext1", "", strPath)
            .szTelNo2 = ReadINI("Setting", "tel2", "", strPath)
            .szExt2 = ReadINI("Setting", "ext2", "", strPath)
            .szMobile = ReadINI("Setting", "mobile", "", strPath)
            .szFaxNo = ReadINI("Setting", "fax", "", strPath)
            .szCompany = ReadINI("Setting", "company", "", strPath)
            .szDesignation = ReadINI("Setting", "designation", "", strPath)
            .szAddr = ReadINI("Setting", "addr", "", strPath)
            .szNotes = ReadINI("Setting", "notes", "", strPath)
            .szMail = ReadINI("Setting", "mail", "", strPath)
        End With
        bValue = True
        Return bValue
    End Function

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Old results are cleared even when the search text turns out to be empty.
        ListView1.Items.Clear()
        ' frmFindMsg is shown only once a search actually starts and is closed at the end of the
        ' handler.
        Dim fShow As New frmFindMsg
        If rbName.Checked Then
            If txtName.Text <> "" Then
                fShow.Show()
                Application.DoEvents()
                searchName(Trim(txtName.Text))
            Else
                ' Empty text: the message has %username replaced by szUserName with a
                ' case-insensitive match, and style 48 shows the exclamation icon. The handler
                ' exits before the progress form is shown.
                MsgBox(Replace(LoadAString(593), "%username", szUserName, , , CompareMethod.Text), 48, LoadAString(300))
                txtName.Focus()
                Exit Sub
            End If
        End If
        If rbEmail.Checked Then
            If txtEmail.Text <> "" Then
                fShow.Show()
                Application.DoEvents()
                searchEmail(Trim(txtEmail.Text))
            Else
                MsgBox(Replace(LoadAString(594), "%username", szUserName, , , CompareMethod.Text), 48, LoadAString(300))
                txtEmail.Focus()
                Exit Sub
            End If
        End If
        If rbCompany.Checked Then
            If txtCompany.Text <> "" Then
                fShow.Show()
                Application.DoEvents()
                searchCompany(Trim(txtCompany.Text))
            Else
                MsgBox(Replace(LoadAString(595), "%username", szUserName, , , CompareMethod.Text), 48, LoadAString(300))
                txtCompany.Focus()
                Exit Sub
            End If
        End If
        ' Reached only after a search has run, so an empty list here means there were no matches.
        If ListView1.Items.Count = 0 Then
            MsgBox(LoadAString(596), 48, LoadAString(324))
        End If
        fShow.Close()
    End Sub

    Private Sub frmfindtask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions are loaded before the form is shown; focus starts in the name box.
        Call LoadCaption()
        txtName.Focus()
    End Sub
    ''' <summary>
    ''' Each caption is replaced only when its loaded string is not blank, so the designer text
    ''' stays as a fallback. List columns 0 and 3 (row number and ID) keep their designer captions.
    ''' </summary>
    Private Sub LoadCaption()
        If Trim(LoadAString(307)) <> "" Then Me.Text = LoadAString(307)
        If Trim(LoadAString(517)) <> "" Then rbName.Text = LoadAString(517)
        If Trim(LoadAString(606)) <> "" Then rbEmail.Text = LoadAString(606)
        If Trim(LoadAString(607)) <> "" Then rbCompany.Text = LoadAString(607)
        If Trim(LoadAString(516)) <> "" Then Label1.Text = LoadAString(516)
        If Trim(LoadAString(103)) <> "" Then btnClose.Text = LoadAString(103)
        If Trim(LoadAString(107)) <> "" Then btnFind.Text = LoadAString(107)

        If Trim(LoadAString(500)) <> "" Then Me.ListView1.Columns(1).Text = LoadAString(500)
        If Trim(LoadAString(532)) <> "" Then Me.ListView1.Columns(2).Text = LoadAString(532)
        If Trim(LoadAString(508)) <> "" Then Me.ListView1.Columns(4).Text = LoadAString(508)
        If Trim(LoadAString(501)) <> "" Then Me.ListView1.Columns(5).Text = LoadAString(501)
    End Sub

    ''' <summary>
    ''' Opens the first selected contact in a non-modal edit form. Unlike cMnuEdit, the list is not
    ''' refreshed afterward.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            Dim fInfo As New frmedittask
            Dim szId As String
            ' The ID comes from column 3; with nothing selected, SelectedItems(0) throws, and the
            ' empty Catch ignores it.
            szId = Me.ListView1.SelectedItems(0).SubItems(3).Text
            clearCache()
            ' clearCache and then loadInfo3 put the contact in propInfo before the edit form is
            ' created and shown.
            loadInfo3(szId)

            fInfo.Show()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Shared variant of loadInfo1 that checks that the file exists first. With no file it returns
    ''' False and leaves propInfo unchanged. A read error is shown in a message box and returns
    ''' False, because bValue is set only after all reads succeed.
    ''' </summary>
    Friend Shared Function loadInfo3(ByVal szId As String) As Boolean
        Dim bValue As Boolean
        Try
            bValue = False


            Dim strPath As String
            strPath = Application.StartupPath & "\data\" & szId & ".b64"

            If FileExists(strPath) Then
                With propInfo
                    .szId = ReadINI("Setting", "infoid", "", strPath)
                    .szName = ReadINI("Setting", "infoname", "", strPath)
                    .szCategory = ReadINI("Setting", "category", "", strPath)
                    .dwCountry = ReadINI("Setting", "country", "", strPath)
                    .szTelNo1 = ReadINI("Setting", "tel1", "", strPath)
                    .szExt1 = ReadINI("Setting", "ext1", "", strPath)
                    .szTelNo2 = ReadINI("Setting", "tel2", "", strPath)
                    .szExt2 = ReadINI("Setting", "ext2", "", strPath)
                    .szMobile = ReadINI("Setting", "mobile", "", strPath)
                    .szFaxNo = ReadINI("Setting", "fax", "", strPath)
                    .szCompany = ReadINI("Setting", "company", "", strPath)
                    .szDesignation = ReadINI("Setting", "designation", "", strPath)
                    .szAddr = ReadINI("Setting", "addr", "", strPath)
                    .szNotes = ReadINI("Setting", "notes", "", strPath)
                    .szMail = ReadINI("Setting", "mail", "", strPath)

                End With
                bValue = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return bValue
    End Function

    ''' <summary>
    ''' The selection count guards the delete. After deleting, the current search is rerun and the
    ''' main tree is rebuilt, so both views drop the removed contacts.
    ''' </summary>
    Private Sub cMnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuDelete.Click
        Try
            Dim i, intCountSelected As Integer
            intCountSelected = 0
            For i = 0 To Me.ListView1.Items.Count - 1
                If Me.ListView1.Items(i).Selected = True Then
                    intCountSelected += 1
                End If
            Next i
            If intCountSelected > 0 Then
                DeleteDataInfo()
                clearCache()
                RefreshListView()
                mainFrmMain.refreshNode()

            Else
                MsgBox("Please select a contact in order to delete it.", 48, "Warning")
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub cMnuDuplicate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuDuplicate.Click
        loadDuplicate()
    End Sub
    ''' <summary>
    ''' Needs exactly one selected row. ShowDialog blocks until the edit form closes, so the list
    ''' and tree are refreshed only after any changes are saved.
    ''' </summary>
    Private Sub cMnuEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuEdit.Click
        Try
            Dim fInfo As New frmedittask
            Dim szId As String
            If Me.ListView1.SelectedItems.Count = 1 Then
                szId = Me.ListView1.SelectedItems(0).SubItems(3).Text
                clearCache()
                loadInfo3(szId)

                fInfo.ShowDialog()
                fInfo.Dispose()
                RefreshListView()
                mainFrmMain.refreshNode()
            Else
                MsgBox("Please select 1 contact in order to continue")
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub cMnuPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuPrint.Click

        ' Fills the shared arSelectedId, arSelectedName and arSelectedEmail from the selected
        ' rows, starting at index 1 with a blank element 0, before PrintDocument runs. For
        ' example, selecting items 2 and 5 puts item 2's ID in arSelectedId(1) and item 5's in
        ' arSelectedId(2).
        Dim i, i1, rowCount As Integer
        rowCount = 0
        ReDim arSelectedId(rowCount)
        ReDim arSelectedName(rowCount)
        ReDim arSelectedEmail(rowCount)

        Dim arCo(rowCount) As String
        For i = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).Selected = True Then
                rowCount += 1
                ReDim Preserve arSelectedId(rowCount)
                ReDim Preserve arSelectedName(rowCount)
                ReDim Preserve arSelectedEmail(rowCount)
                ReDim Preserve arCo(rowCount)

                arSelectedId(rowCount) = ListView1.Items(i).SubItems(3).Text
                arSelectedName(rowCount) = ListView1.Items(i).SubItems(1).Text
                arSelectedEmail(rowCount) = ListView1.Items(i).SubItems(2).Text
                arCo(rowCount) = ListView1.Items(i).SubItems(4).Text
            End If
        Next i
        PrintDocument()
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, deletes each selected contact: its category, country, name and
    ''' email index entries on the main form, then its data file. On Error Resume Next lets every
    ''' remaining step run after a failure.
    ''' </summary>
    Private Function DeleteDataInfo()
        'Make sure it dont close window if error
        On Error Resume Next
        Dim intCount As Integer
        Dim szId As String
        Dim arId(intCount) As String
        Dim ans As Integer
        Dim sStr As String
        Dim arStr() As String
        Dim fMsg As New frmDeleteMsg

        ans = MsgBox("Are you sure want to delete the contact(s) ?", MsgBoxStyle.YesNo, "Confirm")
        If ans = MsgBoxResult.Yes Then
            fMsg.Show()
            Application.DoEvents()
            Dim i, i1 As Integer

            For i = 0 To ListView1.Items.Count - 1
                If ListView1.Items(i).Selected = True Then
                    szId = Trim(ListView1.Items(i).SubItems(3).Text)
                    ' The selected IDs are joined with vbCrLf and split again; for IDs a and b,
                    ' sStr becomes a & vbCrLf & b & vbCrLf.
                    sStr = sStr & szId & vbCrLf
                End If
            Next

            arStr = Split(sStr, vbCrLf)
            For i = 0 To UBound(arStr)
                ' propInfo holds this contact while the main form's delete methods run, and the
                ' data file is removed only after the index entries.
                loadInfo3(arStr(i))


                'delete cat
                mainFrmMain.deleteCat(arStr(i))
                'delete country
                mainFrmMain.deleteCty(arStr(i))
                'delete name
                mainFrmMain.deleteName(arStr(i))

                mainFrmMain.deleteEmail(arStr(i))
                'Erase file
                Dim sFile As String
                sFile = Application.StartupPath & "\data\" & arStr(i) & ".b64"
                If FileExists(sFile) Then
                    Dim f1 As New FileInfo(sFile)
                    f1.Delete()
                End If
            Next
            clearCache()
        Else

        End If

        ' Also reached when the user answers No; the progress form was never shown in that case.
        fMsg.Close()
    End Function
    ''' <summary>
    ''' Reruns the active search quietly after an edit or delete: no progress form and no messages.
    ''' An empty search text leaves the list empty.
    ''' </summary>
    Private Sub RefreshListView()
        ListView1.Items.Clear()
        If rbName.Checked Then
            If txtName.Text <> "" Then
                searchName(Trim(txtName.Text))
            End If
        End If
        If rbEmail.Checked Then
            If txtEmail.Text <> "" Then
                searchEmail(Trim(txtEmail.Text))
            End If
        End If
        If rbCompany.Checked Then
            If txtCompany.Text <> "" Then
                searchCompany(Trim(txtCompany.Text))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies the selected contacts into category catID and country cty. Contacts whose name
    ''' already exists in that category and country are handled one by one through frmMsg; the rest
    ''' are copied under new IDs. On Error Resume Next lets later steps run after any failure.
    ''' </summary>
    Public Sub fDuplicate(ByVal catID As String, ByVal catName As String, ByVal cty As String)
        'Make sure it dont close window if error
        On Error Resume Next
        ReDim ArCategory_ID(0)
        ReDim ArCategory_Name(0)
        ReDim ArName_ID(0)
        ReDim ArName_Name(0)
        ReDim ArCat_Cty(0)
        ReDim ArCat_Cat(0)
        ReDim ArCat_ID(0)
        Dim arCat(), arName_1(), arCat_1(), arCty() As String

        Dim strTCat, strTCty, strTName, strTID, NewIDRow, OldIDRow As String
        Dim strNewID As String
        strTCat = "" : strTCty = "" : strTName = "" : strTID = "" : NewIDRow = "" : OldIDRow = ""
        Dim sLine As String
        Dim sr As StreamReader

        Dim ArLv() As String
        Dim i, j, rCount, iCheck As Integer
        rCount = 0
        For i = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).Selected = True Then
                rCount += 1
            End If
        Next
        ' loadDuplicate has already checked this; the check repeats because fDuplicate is Public.
        If rCount = 0 Then
            MsgBox("Please select at least 1 contact to duplicate.", 48, "Warning")
            Exit Sub
        End If

        Dim CatPath1, NamePath1, CatCtyPath As String

        CatPath1 = Application.StartupPath & "\category" & extensionName
        NamePath1 = Application.StartupPath & "\name" & extensionName
        CatCtyPath = Application.StartupPath & "\cat" & extensionName


        'ArCategory_ID 
        j = 0
        sr = New StreamReader(CatPath1)
        While sr.Peek <> -1
            sLine = sr.ReadLine()
            arCat = Split(sLine, ",")
            If arCat.GetUpperBound(0) > 0 Then
                j += 1
                ReDim Preserve ArCategory_Name(j)
                ReDim Preserve ArCategory_ID(j)
                ArCategory_Name(j) = TrimQuotes(arCat(0))
                ArCategory_ID(j) = TrimQuotes(arCat(1))
            End If
        End While
        sr.Close()
        sr = Nothing


        'ArName_ID
        j = 0
        sr = New StreamReader(NamePath1)
        While sr.Peek <> -1
            sLine = sr.ReadLine()
            arName_1 = Split(sLine, ",")
            If arName_1.GetUpperBound(0) > 0 Then
                j += 1
                ReDim Preserve ArName_ID(j)
                ReDim Preserve ArName_Name(j)
                ArName_ID(j) = TrimQuotes(arName_1(0))
                ' The name is everything after the first comma, so a name containing commas stays
                ' whole, unlike the searches, which take field 1 only.
                ArName_Name(j) = TrimQuotes(Mid(sLine, InStr(sLine, ",") + 1))
            End If
        End While
        sr.Close()
        sr = Nothing

        'ArCat_Cat ,ArCat_Cty
        j = 0
        sr = New StreamReader(CatCtyPath)
        While sr.Peek <> -1
            sLine = sr.ReadLine()
            ArLv = Split(sLine, ",")
            ' Cat file lines need at least three fields: country, category ID and contact ID.
            If ArLv.GetUpperBound(0) > 1 Then
                j += 1

                ReDim Preserve ArCat_Cty(j)
                ReDim Preserve ArCat_Cat(j)
                ReDim Preserve ArCat_ID(j)
                ArCat_Cty(j) = TrimQuotes(ArLv(0))
                ArCat_Cat(j) = TrimQuotes(ArLv(1))
                ArCat_ID(j) = TrimQuotes(ArLv(2))
            End If
        End While
        sr.Close()
        sr = Nothing

        'prepare name array, id, and categoryname (list all contact)
        j = 0
        For i = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).Selected = True Then
                j += 1
                ReDim Preserve ArLvID(j)
                ReDim Preserve ArLvName(j)

                ArLvID(j) = ListView1.Items(i).SubItems(3).Text
                ArLvName(j) = ListView1.Items(i).SubItems(1).Text
            End If
        Next

        Dim cArray() As String
        Dim strTName1, strTCat1, strTCty1, strTID1 As String
        ' For each selected contact, the first cat-file row with its ID supplies its category and
        ' country. A selected contact with no cat row is left out of both result lists and is not
        ' duplicated.
        For i = 1 To ArLvName.GetUpperBound(0)
            For j = 1 To ArCat_ID.GetUpperBound(0)
                If ArCat_ID(j) = ArLvID(i) Then
                    strTName1 = strTName1 & ArLvName(i) & vbCrLf
                    strTID1 = strTID1 & ArLvID(i) & vbCrLf
                    strTCat1 = strTCat1 & ArCat_Cat(j) & vbCrLf
                    strTCty1 = strTCty1 & ArCat_Cty(j) & vbCrLf
                    Exit For
                End If
            Next
        Next
        NameFoundExists(strTName1, strTCat1, strTCty1, strTID1, catID)

        ' Each list ends with vbCrLf, so Split gives a trailing empty element; the loops below
        ' stop at UBound - 1 to skip it.
        Dim strArName() As String = Split(strNewNameRow, vbCrLf)
        Dim strArNewID() As String = Split(strNewIDRow, vbCrLf)
        Dim strArOldID() As String = Split(strOldIDRow, vbCrLf)
        Dim strArSameID() As String = Split(strSameIDRow, vbCrLf)

        If strNewIDRow <> "" Then
            Dim u As Integer = UBound(strArName)
            For i = 0 To UBound(strArName) - 1

                strConName1 = strArName(i)

                Dim fMsg1 As New frmMsg(strConName1)
                fMsg1.ShowDialog()
                Application.DoEvents()
                ' intCase 1 takes the new copy and removes the existing contact with the same name
                ' (index entries, then data file); intCase 2 keeps the existing one and copies
                ' nothing.
                Select Case fMsg1.intCase
                    Case 1
                        Dim iPos As Integer
                        ' loadinfo22 receives both the selected ID and the ID of the contact it
                        ' replaces, and runs before the old contact's entries are removed.
                        mainFrmMain.loadinfo22(strArNewID(i), strArOldID(i), catID, cty)

                        'delete cat
                        mainFrmMain.deleteCat(strArOldID(i))
                        'delete country
                        mainFrmMain.deleteCty(strArOldID(i))
                        'delete name
                        mainFrmMain.deleteName(strArOldID(i))
                        'check delete id
                        mainFrmMain.deleteEmail(strArOldID(i))
                        Dim sFile As String
                        sFile = Application.StartupPath & "\data\" & strArOldID(i) & ".b64"
                        If FileExists(sFile) Then
                            Dim f1 As New FileInfo(sFile)
                            f1.Delete()
                        End If
                    Case 2
                End Select
                fMsg1.Dispose()
            Next

        End If

        If strSameIDRow <> "" Then
            Dim tID As String

            ' Contacts without a name clash each get a fresh GUID as their new ID, and loadinfo2
            ' writes the copy into catID and cty.
            For i = 0 To UBound(strArSameID) - 1
                tID = GUID()
                'duplicate id row
                mainFrmMain.loadinfo2(strArSameID(i), tID, catID, cty)

            Next
        End If

        ' The completion message shows even when every conflict was answered with case 2.
        MsgBox(LoadAString(576), , "MelsaNor")

        clearCache()
        ' The form-level arrays are cut back to one element so the next duplicate starts from
        ' empty lists.
        ReDim ArLvID(0)
        ReDim ArLvName(0)
        ReDim ArCategory_ID(0)
        ReDim ArCategory_Name(0)
        ReDim ArName_ID(0)
        ReDim ArName_Name(0)
        ReDim ArCat_Cty(0)
        ReDim ArCat_Cat(0)
        ReDim ArCat_ID(0)
    End Sub
    ''' <summary>
    ''' For each selected contact, looks for a different contact (different ID) with the same name,
    ''' ignoring case, that is already in category strCategoryID and in the target country
    ''' Find_strCountry. Such contacts go into the parallel lists strNewNameRow,
    ''' strNewIDRow and strOldIDRow; all others go into strSameIDRow. Every list ends with vbCrLf.
    ''' </summary>
    Private Function NameFoundExists(ByVal strTName As String, ByVal strTCat As String, _
    ByVal strTCty As String, ByVal strTID As String, ByVal strCategoryID As String)
        ' Inputs are parallel vbCrLf lists built in fDuplicate, and the loop stops at UBound - 1
        ' to skip the trailing empty element. Example: selected Ann with ID A1, a name-file entry
        ' ann with ID B7, and a cat row for B7 in strCategoryID and Find_strCountry add Ann, A1
        ' and B7 to the new-name, new-ID and old-ID lists.
        Dim strN() As String = Split(strTName, vbCrLf)
        Dim strC() As String = Split(strTCat, vbCrLf)
        Dim strCty() As String = Split(strTCty, vbCrLf)
        Dim strID() As String = Split(strTID, vbCrLf)

        Dim flag As Boolean = False
        Dim strFoundID As String
        Dim i, j, k As Integer
        strNewIDRow = ""
        strOldIDRow = ""
        strNewNameRow = ""
        strSameIDRow = ""
        For j = 0 To UBound(strN) - 1
            flag = False
            For k = 0 To UBound(ArName_Name)
                If UCase(ArName_Name(k)) = UCase(strN(j)) Then
                    ' A match on the contact's own ID is skipped, so a contact never conflicts
                    ' with itself.
                    If ArName_ID(k) <> strID(j) Then
                        strFoundID = ArName_ID(k)
                        For i = 0 To UBound(ArCat_ID)
                            If TrimQuotes(ArCat_ID(i)) = strFoundID Then
                                If TrimQuotes(ArCat_Cat(i)) = strCategoryID Then
                                    ' The country compared is the shared Find_strCountry chosen in
                                    ' frmDuplicate, not the contact's current country.
                                    If TrimQuotes(ArCat_Cty(i)) = Find_strCountry Then
                                        strNewNameRow = strNewNameRow & strN(j) & vbCrLf
                                        strNewIDRow = strNewIDRow & strID(j) & vbCrLf
                                        strOldIDRow = strOldIDRow & TrimQuotes(ArCat_ID(i)) & vbCrLf
                                        flag = True
                                    End If
                                End If
                            End If
                            ' Only the first qualifying clash per contact is recorded; flag stops
                            ' both the cat loop and the name loop.
                            If flag = True Then Exit For
                        Next
                    End If
                End If
                If flag = True Then Exit For
            Next
            ' A contact with no clash goes to strSameIDRow and later gets a new ID in fDuplicate.
            If flag = False Then
                strSameIDRow = strSameIDRow & strID(j) & vbCrLf
            End If
        Next
    End Function
    ''' <summary>
    ''' Entry point for duplicating: it checks that at least one row is selected, then asks
    ''' frmDuplicate for the target category and country.
    ''' </summary>
    Friend Sub loadDuplicate()
        Try
            Dim i, intCountSelected As Integer
            intCountSelected = 0
            For i = 0 To Me.ListView1.Items.Count - 1
                If Me.ListView1.Items(i).Selected = True Then
                    intCountSelected += 1
                End If
            Next i
            If intCountSelected > 0 Then
                ' The shared Find_ values are cleared first so an earlier choice is never reused;
                ' frmDuplicate is shown modally and is expected to set them.
                Find_strCatID = ""
                Find_strCatName = ""
                Find_strCountry = "" 'reset for Duplicate Form' Validate
                Dim f As frmDuplicate
                f = New frmDuplicate
                f.ShowDialog()
                f.Dispose()
                ' All three values must be non-empty; if the dialog leaves any of them blank,
                ' nothing is duplicated.
                If Find_strCatID <> "" And Find_strCatName <> "" And Find_strCountry <> "" Then
                    fDuplicate(Find_strCatID, Find_strCatName, Find_strCountry)
                End If
            Else
                MsgBox("Please check at least 1 contact to duplicate.", 48, "Warning")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
