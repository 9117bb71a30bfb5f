' Reads contacts from the first Outlook store into a pick list, lets the user move chosen contacts
' into a second list tagged with a country and category ID, and writes them into the program's
' flat-file address book. Load sets captions and the country list, then a one-shot timer runs
' FillList, which gathers contact folders, registers each folder name as a category and fills
' ListView1. btnAdd and btnRemove move rows between the two lists and convert between their column
' layouts. btnOK runs ImportAddress, then SaveInfo, then saveData for each chosen row, and
' saveData either updates a record matching on name, category and country or appends a new
' GUID-keyed one. Index rewrites go through temp files that copyTempFile moves into place, and the
' module-level arrays and szSaveCountry carry state between these steps.
Option Explicit On 
Public Class syncMS
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Global variable"
    ''' <summary>
    ''' arCatName and arCatID are parallel arrays filled by FillList from the category file (folder
    ''' name, then ID), with index 0 left empty. btnAdd reads them to put an ID on each row.
    ''' ArCountry holds the country file's non-blank lines from index 1, and loadCountry copies them
    ''' into the combo.
    ''' </summary>
    Dim arCatName() As String, arCatID() As String, ArCountry() As String
    ''' <summary>
    ''' Parallel arrays from the name index, filled once per import by SaveInfo: arID(n) is a record
    ''' code and arName(n) is its name. Index 0 is an empty placeholder.
    ''' </summary>
    Dim arID() As String, arName() As String
    ''' <summary>
    ''' Parallel arrays from the cat index (country, category ID, record code per line), filled by
    ''' SaveInfo and searched by NameFound. Index 0 is an empty placeholder.
    ''' </summary>
    Dim arCountry1() As String, arCat() As String, arID2() As String
    Dim boolFail As Boolean
    ''' <summary>
    ''' Set by saveData from the current row's country before any index routine runs. updateCat,
    ''' updateCty, AddCat and AddCty read it instead of taking the country as a parameter, so it
    ''' must be set before they are called.
    ''' </summary>
    Dim szSaveCountry As String

#End Region

    ''' <summary>
    ''' The steps run in a fixed order: the data folder exists before any record is copied into it,
    ''' captions are set, ArCountry is filled before loadCountry reads it, and the timer then starts
    ''' the slow Outlook read.
    ''' </summary>
    Private Sub frmSync_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Records end up as data\<id>.b64 through copyTempFile, so this folder must exist before
        ' any import.
        If FolderExists(Application.StartupPath & "\data") = False Then
            Dim dirinfo As System.IO.DirectoryInfo
            dirinfo = System.IO.Directory.CreateDirectory(Application.StartupPath & "\data" & "\")
        End If

        loadCaption()
        loadCountryArray()
        loadCountry()
        ' Timer1_Tick turns itself off on its first tick, so FillList runs once and only after
        ' Load has returned and the form can be drawn.
        Timer1.Enabled = True
    End Sub

#Region "Control stuff"

    ''' <summary>
    ''' Moves every checked row of ListView1 into ListView2 under the country now shown in the
    ''' combo, renames duplicates, then renumbers both lists.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try

            Dim I, j, ua, Row, numb As Integer
            Dim szName As String

            numb = ListView2.Items.Count + 1
            Dim lv0 As ListViewItem
            I = 1
            ' Walks from the last row to the first, so removing row Row-1 never shifts a row that
            ' has not been visited yet.
            Row = ListView1.Items.Count
            While Row >= 1
                If ListView1.Items.Item(Row - 1).Checked() = True Then
                    ' A name already in ListView2 under the same folder gets a numbered suffix.
                    ' LVNameExists compares the folder in column 2 and the name in column 3 of
                    ' ListView2.
                    If LVNameExists(ListView1.Items.Item(Row - 1).SubItems(2).Text, ListView1.Items.Item(Row - 1).SubItems(8).Text) = True Then
                        ' Tries "Ann(1)" through "Ann(50)" and keeps the first one that is free.
                        ' If all fifty are taken, the loop ends with szName left at "Ann(50)".
                        For ua = 1 To 50
                            szName = ListView1.Items.Item(Row - 1).SubItems(2).Text & "(" & ua & ")"
                            If LVNameExists(szName, ListView1.Items.Item(Row - 1).SubItems(8).Text) = False Then
                                Exit For
                            End If
                        Next ua
                    Else
                        szName = ListView1.Items.Item(Row - 1).SubItems(2).Text
                    End If
                    ' ListView2 layout: item text is the row number, column 1 is the country,
                    ' column 2 is the folder name, column 3 is the (possibly suffixed) name, and
                    ' columns 4 to 8 are mail, tel1, notes, company and designation. The category
                    ' ID follows, and tel2, mobile, fax and address come after it.
                    lv0 = New ListViewItem
                    lv0.SubItems.Add(Trim(cbCountry.Text))
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(8))
                    lv0.SubItems.Add(szName)
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(3))
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(4))
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(5))
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(6))
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(7))
                    ' Adds one subitem for each arCatName entry equal to the folder name. SaveInfo
                    ' reads column 9 as the category ID and columns 10 to 13 as the phones and
                    ' address, so the layout holds when exactly one entry matches. AddCatMSO gives
                    ' every folder name a line in the category file.
                    For j = 1 To UBound(arCatName)
                        If ListView1.Items.Item(Row - 1).SubItems(8).Text = arCatName(j) Then
                            lv0.SubItems.Add(arCatID(j))
                        End If
                    Next j
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(9))
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(10))
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(11))
                    lv0.SubItems.Add(ListView1.Items.Item(Row - 1).SubItems(12))
                    ListView2.Items.Add(lv0)
                    ' The source row leaves ListView1 once its copy is in ListView2, so a contact
                    ' sits in only one list at a time.
                    ListView1.Items.Item(Row - 1).Remove()
                    numb = numb + 1
                End If
                Row = Row - 1
            End While
            'Deselect items(listview2)
            For j = ListView2.Items.Count To 1 Step -1
                ' Clears every selection in ListView2, so moved rows are not picked up by a later
                ' btnRemove without the user choosing them.
                ListView2.Items.Item(j - 1).Selected() = False
            Next
            'renumber item
            If ListView1.Items.Count > 0 Then
                ' ListView1 keeps its running number in column 1, because its item text column is
                ' left empty.
                I = 1
                For Row = 0 To ListView1.Items.Count - 1
                    ListView1.Items.Item(Row).SubItems(1).Text = I
                    I = I + 1
                Next Row
            End If
            If ListView2.Items.Count > 0 Then
                ' ListView2 keeps its running number in the item text instead. For example, after
                ' three rows are added to an empty list they read 1, 2, 3.
                I = 1
                For Row = 0 To ListView2.Items.Count - 1
                    ListView2.Items.Item(Row).Text = I
                    I = I + 1
                Next Row
            End If
            ' Unchecking the box fires CheckBox1_CheckedChanged, which also unchecks every row
            ' left in ListView1.
            If chkCheck.Checked Then
                chkCheck.Checked = False
            End If

        Catch ee As Exception
            MsgBox(ee.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the rows selected (not checked) in ListView2 back to ListView1, rebuilding ListView1's
    ''' layout and dropping the country and category ID columns.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim Row, I, numb As Integer
            numb = ListView1.Items.Count + 1
            Dim lv0 As ListViewItem
            Row = ListView2.Items.Count
            While Row >= 1
                ' Walks backwards for the same reason as btnAdd: removing row Row-1 does not shift
                ' rows still to be visited.
                If ListView2.Items.Item(Row - 1).Selected() = True Then
                    lv0 = New ListViewItem
                    ' The new row number numb starts after ListView1's current count and is
                    ' rewritten by the renumbering below anyway.
                    lv0.SubItems.Add(numb)
                    ' Columns 3 to 8 of ListView2 map back to columns 2 to 7 of ListView1. A
                    ' suffix such as "(1)" added by btnAdd stays in the name.
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(3).Text)
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(4).Text)
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(5).Text)
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(6).Text)
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(7).Text)
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(8).Text)
                    ' ListView2's folder name in column 2 goes back to column 8, where btnAdd and
                    ' LVNameExists expect it.
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(2).Text)
                    ' Columns 10 to 13 of ListView2 skip the category ID in column 9 and fill
                    ' ListView1's columns 9 to 12.
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(10).Text)
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(11).Text)
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(12).Text)
                    lv0.SubItems.Add(ListView2.Items.Item(Row - 1).SubItems(13).Text)

                    ListView1.Items.Add(lv0)
                    ListView2.Items.Item(Row - 1).Remove()
                    numb = numb + 1

                End If
                Row = Row - 1
            End While
            'renumber
            If ListView2.Items.Count > 0 Then
                I = 1
                For Row = 0 To ListView2.Items.Count - 1
                    ListView2.Items.Item(Row).Text = I
                    I = I + 1
                Next Row
            End If
            If ListView1.Items.Count > 0 Then
                I = 1
                For Row = 0 To ListView1.Items.Count - 1
                    ListView1.Items.Item(Row).SubItems(1).Text = I
                    I = I + 1
                Next Row
            End If
        Catch ee As Exception
            MsgBox(ee.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written when ListView2 is empty. Otherwise the import runs and the application
    ''' exits after either message.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ListView2.Items.Count = 0 Then
            ' The message title comes from string resource 301, the same title used by the error
            ' boxes elsewhere in this form.
            MsgBox("No address selected. Please select some addresses before continue.", MsgBoxStyle.Exclamation, LoadAString(301))
            Exit Sub
        End If

        If ImportAddress() = True Then
            MsgBox("Address Book has been updated to MelsaNor.")
            Application.Exit()
        Else
            MsgBox("Fail to update Address Book into MelsaNor.")
            Application.Exit()
        End If


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks or unchecks every row of ListView1 to match the box. btnAdd also drives this handler
    ''' when it clears the box.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCheck.CheckedChanged
        Dim row, i, numb As Integer
        If chkCheck.Checked Then
            For row = 0 To ListView1.Items.Count - 1
                ListView1.Items.Item(row).Checked() = True
            Next
        Else
            For row = 0 To ListView1.Items.Count - 1
                ListView1.Items.Item(row).Checked() = False
            Next

        End If
    End Sub

#End Region

#Region "Load Caption"

    ''' <summary>
    ''' Each caption is replaced only when LoadAString returns non-blank text, so a missing or blank
    ''' string leaves the designer's text in place.
    ''' </summary>
    Private Sub loadCaption()
        'load from config.ini,if no,then load default parameters from resource
        If Trim(LoadAString(314)) <> "" Then
            Me.Text = LoadAString(314)
        End If
        If Trim(LoadAString(500)) <> "" Then
            ' String 500 labels the name column in both lists (ListView1 column 2, ListView2
            ' column 3), and string 532 labels the column to its right in both.
            Me.ListView1.Columns.Item(2).Text = LoadAString(500)

        End If
        If Trim(LoadAString(532)) <> "" Then
            Me.ListView1.Columns.Item(3).Text = LoadAString(532)

        End If
        If Trim(LoadAString(508)) <> "" Then
            ' String 508 labels ListView2's country column, and the same string is reused below
            ' for the country label.
            Me.ListView2.Columns.Item(1).Text = LoadAString(508)

        End If
        If Trim(LoadAString(501)) <> "" Then
            Me.ListView2.Columns.Item(2).Text = LoadAString(501)

        End If
        If Trim(LoadAString(500)) <> "" Then
            Me.ListView2.Columns.Item(3).Text = LoadAString(500)

        End If
        If Trim(LoadAString(532)) <> "" Then
            Me.ListView2.Columns.Item(4).Text = LoadAString(532)
        End If
        If Trim(LoadAString(100)) <> "" Then
            Me.btnOK.Text = LoadAString(100)

        End If
        If Trim(LoadAString(101)) <> "" Then
            Me.btnCancel.Text = LoadAString(101)

        End If
        If Trim(LoadAString(115)) <> "" Then
            Me.btnAdd.Text = LoadAString(115)

        End If
        If Trim(LoadAString(157)) <> "" Then
            Me.btnRemove.Text = LoadAString(157)

        End If
        If Trim(LoadAString(571)) <> "" Then
            ' Every "%username" in string 571 is replaced with szUserName, matching
            ' case-insensitively and starting at the first character, with -1 meaning no limit on
            ' the count.
            Me.lbSelect.Text = Replace(LoadAString(571), "%username", szUserName, 1, -1, CompareMethod.Text)

        End If
        If Trim(LoadAString(508)) <> "" Then
            Me.lbCountry.Text = LoadAString(508)

        End If
        If Trim(LoadAString(572)) <> "" Then
            Me.chkCheck.Text = LoadAString(572)

        End If
        If Trim(LoadAString(573)) <> "" Then
            Me.lbfinal.Text = LoadAString(573)

        End If

    End Sub

#End Region

#Region "Outlook Functions"

    ''' <summary>
    ''' Builds ListView1 from Outlook. It collects contact folders, registers their names as
    ''' categories, loads the category file into arCatName and arCatID, then adds one row per item.
    ''' It returns False when the category file is missing or an error occurs, and True otherwise.
    ''' </summary>
    Private Function FillList() As Boolean
        On Error GoTo L0
        Dim arrTmp() As String
        Dim objAdrFolder As Outlook.MAPIFolder
        Dim objSubFolder As Outlook.MAPIFolder
        Dim objContact As Outlook.ContactItem
        Dim col As Microsoft.VisualBasic.Collection
        Dim I As Long
        Dim r As Integer
        Dim ct As Integer
        Dim propInfo0 As INFOPROPERTIES
        Dim useroutlook As Outlook.Application
        Dim nsp As Outlook.NameSpace
        Dim objFolder As Outlook.MAPIFolder
        Dim szTmpFName As String
        Dim objCatF As System.IO.StreamReader
        Dim strLine, szCatF As String
        Dim e As Integer
        Dim tmpC As Outlook.MAPIFolder
        Dim strFolderName As String
        Dim obj As Object
        FillList = False
        ' The country is taken from the combo, which loadCountry filled before the timer started.
        propInfo0.dwCountry = Trim(cbCountry.Text)

        ' Starts or attaches to Outlook through its automation interface and opens the MAPI
        ' namespace, which exposes the mail stores as top-level folders.
        useroutlook = New Outlook.Application
        'Get Namespace
        nsp = useroutlook.GetNamespace("MAPI")
        col = New Microsoft.VisualBasic.Collection
        ' Only the first top-level store is searched. Its direct child folders count when their
        ' default item type is contact, and RecursiveSearch then takes in all their subfolders.
        objAdrFolder = nsp.Folders.GetFirst

        For I = 1 To objAdrFolder.Folders.Count
            If objAdrFolder.Folders(I).DefaultItemType = Outlook.OlItemType.olContactItem Then
                RecursiveSearch(objAdrFolder.Folders(I), col)
            End If
        Next I

        r = col.Count
        ' Joins folder names with a CRLF after each one, for example "Contacts\r\nFriends\r\n",
        ' which is the form AddCatMSO splits.
        For Each objSubFolder In col
            strFolderName = strFolderName & objSubFolder.Name & vbCrLf
        Next objSubFolder

        ' This must run before the category file is read below, so that every collected folder
        ' name has an ID line in that file.
        Call AddCatMSO(strFolderName)
        
        szCatF = Application.StartupPath & "\category" & ExtensionName
        ' With no category file the function leaves with False and ListView1 stays empty.
        If FileExists(szCatF) = False Then
            Exit Function
        End If
        r = 0
        ' The arrays restart with only the empty index 0, and each usable line goes to the next
        ' index from 1.
        ReDim arCatName(r)
        ReDim arCatID(r)

        objCatF = New System.IO.StreamReader(szCatF)
        While objCatF.Peek <> -1
            strLine = objCatF.ReadLine
            arrTmp = Split(strLine, ",")
            ' Only lines with at least two comma-separated fields are kept. The first field is the
            ' folder name and the second is its ID, both with quotes trimmed.
            If arrTmp.GetUpperBound(0) > 0 Then
                r = r + 1

                ReDim Preserve arCatName(r)
                ReDim Preserve arCatID(r)
                arCatName(r) = TrimQuotes(arrTmp(0))
                arCatID(r) = TrimQuotes(arrTmp(1))


            End If
        End While
        objCatF.Close()
        objCatF = Nothing

        Dim lv0 As ListViewItem
        lv0 = New ListViewItem
        ct = 0

        ' Each folder's items become rows in folder order. The folder name is stored in column 8
        ' and later decides the category ID in btnAdd.
        For Each objSubFolder In col


            ' A folder with exactly one item gets a progress range of 0 to 1. Larger folders get a
            ' range of 1 to the item count.
            If objSubFolder.Items.Count = 1 Then
                ' add contact info at a time
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = 1
                objContact = objSubFolder.Items.Item(1)
                propInfo0.szName = Trim(objContact.FullName)
                propInfo0.szMail = Trim(objContact.Email1Address)
                ' A contact with no full name is listed under its first e-mail address.
                If propInfo0.szName = "" Then
                    propInfo0.szName = propInfo0.szMail
                End If

                propInfo0.szTelNo1 = Trim(objContact.BusinessTelephoneNumber)
                propInfo0.szTelNo2 = Trim(objContact.HomeTelephoneNumber)
                propInfo0.szMobile = Trim(objContact.MobileTelephoneNumber)
                propInfo0.szFaxNo = Trim(objContact.BusinessFaxNumber)
                propInfo0.szCompany = Trim(objContact.CompanyName)
                propInfo0.szDesignation = Trim(objContact.JobTitle)
                propInfo0.szAddr = Trim(objContact.HomeAddress)
                propInfo0.szNotes = Trim(objContact.Body)
                ' The number given here is only provisional: SortListView renumbers column 1 after
                ' the whole list is built.
                Call AddLVpropInfo0(ct + 1, propInfo0.szName, propInfo0.szMail, propInfo0.szTelNo1, propInfo0.szNotes, propInfo0.szCompany, propInfo0.szDesignation, objSubFolder.Name, propInfo0.szTelNo2, propInfo0.szMobile, propInfo0.szFaxNo, propInfo0.szAddr)
                For e = 0 To UBound(arCatName) - 1
                    If arCatName(e) = objSubFolder.Name Then
                        propInfo0.szCategory = arCatID(e)
                        Exit For
                    End If
                Next e
            Else

                ProgressBar1.Minimum = 1
                ProgressBar1.Maximum = objSubFolder.Items.Count
                For I = 1 To objSubFolder.Items.Count
                    objContact = objSubFolder.Items.Item(I)
                    propInfo0.szName = Trim(objContact.FullName)
                    propInfo0.szMail = Trim(objContact.Email1Address)
                    If propInfo0.szName = "" Then
                        propInfo0.szName = propInfo0.szMail
                    End If

                    propInfo0.szTelNo1 = Trim(objContact.BusinessTelephoneNumber)
                    propInfo0.szTelNo2 = Trim(objContact.HomeTelephoneNumber)
                    propInfo0.szMobile = Trim(objContact.MobileTelephoneNumber)
                    propInfo0.szFaxNo = Trim(objContact.BusinessFaxNumber)
                    propInfo0.szCompany = Trim(objContact.CompanyName)
                    propInfo0.szDesignation = Trim(objContact.JobTitle)
                    propInfo0.szAddr = Trim(objContact.HomeAddress)
                    propInfo0.szNotes = Trim(objContact.Body)
                    ' The row number is the item's index within its own folder, so it restarts at
                    ' 1 for each folder until SortListView renumbers.
                    Call AddLVpropInfo0(CStr(I), propInfo0.szName, propInfo0.szMail, propInfo0.szTelNo1, propInfo0.szNotes, propInfo0.szCompany, propInfo0.szDesignation, objSubFolder.Name, propInfo0.szTelNo2, propInfo0.szMobile, propInfo0.szFaxNo, propInfo0.szAddr)
                    For e = 0 To UBound(arCatName) - 1
                        If arCatName(e) = objSubFolder.Name Then
                            propInfo0.szCategory = arCatID(e)
                            Exit For
                        End If
                    Next e
                    ct = I
                    If ProgressBar1.Maximum >= ct Then
                        ProgressBar1.Value = ct
                    Else
                        ProgressBar1.Value = ct + 1
                        ct = ct + 1
                    End If
                Next I
            End If
            ' The bar shows full for each folder before the next one resets its range.
            ProgressBar1.Value = ProgressBar1.Maximum


        Next objSubFolder
        ' Returning here keeps a successful run out of the error handler at L0.
        Return True
L0:
        ' Any runtime error in the Outlook walk or the file reading lands here. The error text is
        ' shown and False is returned, and rows added before the error stay in the list.
        MsgBox(Err.Description, MsgBoxStyle.Critical, LoadAString(301))
        Return False
    End Function
    ''' <summary>
    ''' Gives every folder name that has no category entry a line of the form "name,GUID" in the
    ''' category file.
    ''' </summary>
    Function AddCatMSO(ByVal strFolderName As String)
        Dim gp() As String
        Dim strCatID, szc, temp, tmp, tmpf As String
        ' The joined names end with CRLF, so Split yields one extra empty element. For
        ' "A\r\nB\r\n" it gives {"A","B",""}, with UBound 2, and the loop runs only over 0 and 1.
        gp = Split(strFolderName, vbCrLf)

        Dim I As Integer
        For I = 0 To UBound(gp) - 1
            temp = gp(I)
            ' catExists returns a Boolean, which is stored here as the text "True" or "False" and
            ' converted back when compared below.
            strCatID = catExists(Trim(temp))
            tmp = Application.StartupPath & "\category" & ExtensionName

            If strCatID = False Then
                ' Opens in append mode, creating the file if it is absent, and closes after each
                ' line so the next catExists call sees the new name.
                Dim objWriter As New System.IO.StreamWriter(tmp, True)
                objWriter.WriteLine(Trim(temp) & "," & ModGeneral.GUID())
                objWriter.Close()
            End If
        Next

    End Function

    ''' <summary>
    ''' Reports whether the category file has a line whose first field, with quotes trimmed, equals
    ''' szCatName exactly (case-sensitive). It returns False when the file does not exist.
    ''' </summary>
    Private Function catExists(ByVal szCatName As String) As Boolean
        Dim tmpHolder() As String
        Dim objCatF As System.IO.StreamReader 'category file
        Dim strLine As String
        Dim I As Integer

        catExists = False
        If FileExists(Application.StartupPath & "\category" & ExtensionName) = False Then
            Exit Function
        End If
        objCatF = New System.IO.StreamReader(Application.StartupPath & "\category" & ExtensionName)
        While objCatF.Peek <> -1
            strLine = objCatF.ReadLine
            tmpHolder = Split(strLine, ",")
            ' The inner loop runs only for lines with two or more fields, so a line without a
            ' comma never matches.
            For I = 1 To tmpHolder.GetUpperBound(0)
                If TrimQuotes(tmpHolder(0)) = szCatName Then
                    catExists = True
                    objCatF.Close()
                    Exit Function
                End If
            Next I

        End While
        objCatF.Close()
        objCatF = Nothing

    End Function

    ''' <summary>
    ''' Looks a folder name up in arCatName from index 1 and returns the matching arCatID. When
    ''' nothing matches, the untyped return stays Nothing.
    ''' </summary>
    Private Function findCatID(ByVal szCatName As String)
        Dim I As Integer
        Try
            For I = 1 To (arCatName.GetUpperBound(0))
                If arCatName(I) = szCatName Then
                    findCatID = arCatID(I)
                    Exit Function
                End If
            Next I
        Catch ee As Exception
            MsgBox(ee.Message)
        End Try
    End Function

    ''' <summary>
    ''' Adds objSubFolder to the collection when it holds any items, then repeats the same test
    ''' depth-first on every subfolder. A parent is therefore added before its children.
    ''' </summary>
    Private Sub RecursiveSearch(ByVal objSubFolder As Outlook.MAPIFolder, ByVal colAdrFolders As Collection)
        On Error GoTo L0
        With objSubFolder
            ' The test counts items of any type, not only contacts.
            If .Items.Count > 0 Then
                'There are contacts in This subFolder
                colAdrFolders.Add(objSubFolder)
            End If

            If .Folders.Count > 0 Then
                'find folder in this subfolder
                Dim I As Long, S As Long
                For I = 1 To .Folders.Count
                    RecursiveSearch(.Folders.Item(I), colAdrFolders)
                Next I

            End If
        End With
        Exit Sub
' On an error the message shows resource text 524 and the error, and the search of this branch
' stops. Folders already added stay in the collection.
L0:
        MsgBox(LoadLicString(524) & Err.Description, MsgBoxStyle.Critical, LoadAString(301))

        Err.Clear()
    End Sub
#End Region

#Region "Country Function"
    ''' <summary>
    ''' Fills cbCountry from ArCountry and preselects the country saved under [Setting] Country in
    ''' setting.ini, falling back to the first entry.
    ''' </summary>
    Private Sub loadCountry()
        Dim szCty As String
        Dim I As Integer, ct As Integer
        Dim arrcty As Integer

        szCty = ModIniFile.ReadINI("Setting", "Country", 0, Application.StartupPath & "\setting.ini")

        arrcty = 0
        For I = 1 To ArCountry.GetUpperBound(0)
            cbCountry.Items.Add(ArCountry(I))
            If ArCountry(I) = szCty Then
                arrcty = I
            End If
        Next
        ' For example, when the saved country is ArCountry(3), SelectedIndex becomes 2.
        If arrcty > 0 Then
            cbCountry.SelectedIndex = arrcty - 1
        Else
            cbCountry.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Loads the non-blank, trimmed lines of the country file into ArCountry from index 1.
    ''' WriteCountryFile is asked to create the file first when it is absent.
    ''' </summary>
    Public Function loadCountryArray()
        Dim strLine As String
        Dim arrcty As Integer
        Dim szCountryF As String
        Dim objCty As System.IO.StreamReader
        Dim arrTmp() As String

        arrcty = 0
        szCountryF = Application.StartupPath & "\country" & ExtensionName
        ' Resetting to a single empty element means a missing file leaves ArCountry with no real
        ' entries, and loadCountry then adds nothing.
        ReDim ArCountry(arrcty)

        If FileExists(szCountryF) = False Then
            WriteCountryFile(szCountryF)
        End If
        ' Checked a second time because WriteCountryFile may still leave no file. In that case
        ' ArCountry keeps only index 0.
        If FileExists(szCountryF) = False Then
            Exit Function
        End If
        

        objCty = New System.IO.StreamReader(szCountryF)

        While objCty.Peek <> -1

            strLine = objCty.ReadLine
            If Trim(strLine) <> "" Then
                arrcty = arrcty + 1
                ReDim Preserve ArCountry(arrcty)
                ArCountry(arrcty) = Trim(strLine)
            End If


        End While
        objCty.Close()
        objCty = Nothing

    End Function
#End Region

    ''' <summary>
    ''' Shows the progress bar and runs SaveInfo. The bar is hidden again only on failure, and the
    ''' result is True only when SaveInfo succeeds.
    ''' </summary>
    Private Function ImportAddress() As Boolean
        Dim szOutput As String
        ImportAddress = False

        Me.ProgressBar1.Visible = True
        ProgressBar1.Value = 1
        If SaveInfo() = False Then
            Me.ProgressBar1.Visible = False
            Exit Function

        End If
        ImportAddress = True

    End Function

    ''' <summary>
    ''' Loads the name and cat indexes into the module arrays once, then saves each ListView2 row
    ''' through saveData in list order. It stops at the first row that fails. A missing index file
    ''' raises an error that sends control to L0, which returns False.
    ''' </summary>
    Private Function SaveInfo() As Boolean
        On Error GoTo L0
        Dim propInfo0 As INFOPROPERTIES

        Dim arrTmp() As String
        Dim szFileName As String
        Dim strData As String
        Dim numb As Integer
        Dim objStreamReader As System.IO.StreamReader
        Dim szLine As String
        Dim szCatF As String
        Dim objCatF As System.IO.StreamReader
        Dim strLine As String
        Dim I As Integer
        SaveInfo = False

        ' Both files must already exist. The name index holds code,name lines and the cat index
        ' holds country,category,code lines.
        szFileName = Application.StartupPath & "\name" & ExtensionName
        szCatF = Application.StartupPath & "\cat" & ExtensionName
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = ListView2.Items.Count
        ProgressBar1.Value = 0
        'load name array
        numb = 0
        ReDim arID(numb)
        ReDim arName(numb)
        ' The arrays are filled once, before any row is saved. A record created for an earlier row
        ' in this same run is therefore not in arName when a later row is checked.
        objStreamReader = New System.IO.StreamReader(szFileName)
        While objStreamReader.Peek <> -1
            szLine = objStreamReader.ReadLine
            arrTmp = Split(szLine, ",")
            If arrTmp.GetUpperBound(0) > 0 Then
                numb = numb + 1

                ReDim Preserve arID(numb)
                ReDim Preserve arName(numb)
                arID(numb) = TrimQuotes(arrTmp(0))
                ' The name is everything after the first comma. For example, "k1,Smith, Ann" gives
                ' code "k1" and name "Smith, Ann", which matches how AddName writes it.
                arName(numb) = TrimQuotes(Mid(szLine, InStr(szLine, ",") + 1))


            End If
        End While
        objStreamReader.Close()
        objStreamReader = Nothing
        'end
        'load cat array
        numb = 0
        ReDim arCountry1(numb)
        ReDim arCat(numb)
        ReDim arID2(numb)
        objCatF = New System.IO.StreamReader(szCatF)
        While objCatF.Peek <> -1
            strLine = objCatF.ReadLine
            arrTmp = Split(strLine, ",")
            ' Lines with one field are skipped. Kept lines supply three fields, in the same
            ' country, category, code order that AddCat and updateCat write.
            If arrTmp.GetUpperBound(0) > 0 Then
                numb = numb + 1

                ReDim Preserve arCountry1(numb)
                ReDim Preserve arCat(numb)
                ReDim Preserve arID2(numb)
                arCountry1(numb) = TrimQuotes(arrTmp(0))
                arCat(numb) = TrimQuotes(arrTmp(1))
                arID2(numb) = TrimQuotes(arrTmp(2))


            End If
        End While
        objCatF.Close()
        objCatF = Nothing
        'end
        For I = 0 To ListView2.Items.Count - 1
            ' Lets the form repaint and update the progress bar between records.
            System.Windows.Forms.Application.DoEvents()
            Call clearCache()

            ' load into struct
            propInfo0.szCategory = Trim(ListView2.Items(I).SubItems(9).Text)
            ' Columns 3 to 8 and 10 to 13 follow the layout btnAdd built. Column 9, read just
            ' above, is the category ID.
            propInfo0.szName = Trim(ListView2.Items(I).SubItems(3).Text)
            propInfo0.szMail = Trim(ListView2.Items(I).SubItems(4).Text)
            propInfo0.szTelNo1 = Trim(ListView2.Items(I).SubItems(5).Text)
            propInfo0.szNotes = Trim(ListView2.Items(I).SubItems(6).Text)
            propInfo0.szCompany = Trim(ListView2.Items(I).SubItems(7).Text)
            propInfo0.szDesignation = Trim(ListView2.Items(I).SubItems(8).Text)
            ' The record's country comes from column 1, set when the row was added. NameFound and
            ' the index routines use the same country.
            propInfo0.dwCountry = Trim(ListView2.Items(I).SubItems(1).Text)
            propInfo0.szTelNo2 = Trim(ListView2.Items(I).SubItems(10).Text)
            propInfo0.szMobile = Trim(ListView2.Items(I).SubItems(11).Text)
            propInfo0.szFaxNo = Trim(ListView2.Items(I).SubItems(12).Text)
            propInfo0.szAddr = Trim(ListView2.Items(I).SubItems(13).Text)

            ' Returning here leaves SaveInfo False. Rows before this one are already written, and
            ' rows after it are not attempted.
            If saveData(propInfo0) = False Then
                Exit Function
            End If
            ProgressBar1.Value = I
        Next
        Return True
L0:
        Return SaveInfo
    End Function

    ''' <summary>
    ''' Saves one contact. NameFound decides whether an existing record (same name, category and
    ''' country) is updated or a new GUID record is created. The record is written as a [Setting]
    ''' INI section in temp\&lt;id&gt;.temp, the index files are updated or appended, and
    ''' copyTempFile moves the temp files into place.
    ''' </summary>
    Private Function saveData(ByVal propInfo0 As INFOPROPERTIES) As Boolean
        On Error GoTo L0
        Dim strInfo1 As String, strData As String
        Dim isInfoName As Boolean
        Dim szId As String
        Dim szTmpF As String
        Dim objTmpF As System.IO.StreamWriter
        saveData = False

        ' Stored at module level because the index routines called below take the country from
        ' szSaveCountry and not from a parameter.
        szSaveCountry = Trim(propInfo0.dwCountry)
        isInfoName = NameFound(propInfo0.szName, szId, propInfo0.szCategory, szSaveCountry)


        ' On a match NameFound sets szId to the existing code, so the record and its index lines
        ' are rewritten in place. Otherwise a fresh GUID becomes the code.
        If isInfoName = False Then
            strInfo1 = ModGeneral.GUID()
        Else

            strInfo1 = szId
        End If


        If FileExists(Application.StartupPath & "\temp") = True Then
            szTmpF = Application.StartupPath & "\temp\" & strInfo1 & ".temp"
        Else
            ' Creates the temp folder on demand, since every record and index rewrite is staged
            ' there first.
            System.IO.Directory.CreateDirectory(Application.StartupPath & "\temp\")
            szTmpF = Application.StartupPath & "\temp\" & strInfo1 & ".temp"
        End If

        If isInfoName = True Then
            ' LoadInfo fills propInfo from data\<id>.b64. The record written below keeps its
            ' extensions, which the row does not carry, and takes every other field from propInfo0.
            Call LoadInfo(strInfo1)

            ' The writer appends, so the record file receives this one [Setting] section, with
            ' keys that match the names LoadInfo reads back.
            objTmpF = New System.IO.StreamWriter(szTmpF, True)
            objTmpF.WriteLine("[Setting]")
            objTmpF.WriteLine("infoid=" & strInfo1)
            objTmpF.WriteLine("infoname=" & propInfo0.szName)
            objTmpF.WriteLine("country=" & propInfo0.dwCountry)
            objTmpF.WriteLine("category=" & propInfo0.szCategory)
            objTmpF.WriteLine("tel1=" & propInfo0.szTelNo1)
            objTmpF.WriteLine("ext1=" & propInfo.szExt1)
            objTmpF.WriteLine("tel2=" & propInfo0.szTelNo2)
            objTmpF.WriteLine("ext2=" & propInfo.szExt2)
            objTmpF.WriteLine("mobile=" & propInfo0.szMobile)
            objTmpF.WriteLine("fax=" & propInfo0.szFaxNo)
            objTmpF.WriteLine("company=" & propInfo0.szCompany)
            objTmpF.WriteLine("designation=" & propInfo0.szDesignation)
            objTmpF.WriteLine("addr=" & propInfo0.szAddr)
            objTmpF.WriteLine("notes=" & propInfo0.szNotes)
            objTmpF.WriteLine("mail=" & propInfo0.szMail)
            objTmpF.Close()

            ' Each update routine rewrites a whole index into its own temp file, with this code's
            ' line replaced. The name and e-mail lines also get the row's new values.
            Call updateCat(strInfo1, propInfo0.szCategory)
            Call updateCty(strInfo1)
            Call updateName(strInfo1, propInfo0.szName)
            Call updateEmail(strInfo1, propInfo0.szMail)
        Else
            ' A new record gets empty extensions. Its index lines are appended straight to the
            ' live files, so no index temp file is made for it.
            objTmpF = New System.IO.StreamWriter(szTmpF, True)

            objTmpF.WriteLine("[Setting]")
            objTmpF.WriteLine("infoid=" & strInfo1)
            objTmpF.WriteLine("infoname=" & propInfo0.szName)
            objTmpF.WriteLine("country=" & propInfo0.dwCountry)
            objTmpF.WriteLine("category=" & propInfo0.szCategory)
            objTmpF.WriteLine("tel1=" & propInfo0.szTelNo1)
            objTmpF.WriteLine("ext1=")
            objTmpF.WriteLine("tel2=" & propInfo0.szTelNo2)
            objTmpF.WriteLine("ext2=")
            objTmpF.WriteLine("mobile=" & propInfo0.szMobile)
            objTmpF.WriteLine("fax=" & propInfo0.szFaxNo)
            objTmpF.WriteLine("company=" & propInfo0.szCompany)
            objTmpF.WriteLine("designation=" & propInfo0.szDesignation)
            objTmpF.WriteLine("addr=" & propInfo0.szAddr)
            objTmpF.WriteLine("notes=" & propInfo0.szNotes)
            objTmpF.WriteLine("mail=" & propInfo0.szMail)

            objTmpF.Close()
            'Store info into file

            Call AddCat(strInfo1, propInfo0.szCategory)
            Call AddCty(strInfo1)
            Call AddName(strInfo1, propInfo0.szName)
            Call AddEmail(strInfo1, propInfo0.szMail)
        End If
        ' Copies the staged index files (update path only) and the record into place.
        saveData = copyTempFile(strInfo1)

        Return True
L0:
        Return saveData
    End Function

#Region " Sub function "
    ''' <summary>
    ''' Searches arName case-insensitively for szName. For each hit it checks the cat arrays for a
    ''' line with that code whose category and country equal the given ones exactly, and it returns
    ''' True at the first such line. On False, szId may still hold the code of a same-name record
    ''' from another category or country.
    ''' </summary>
    Private Function NameFound(ByVal szName As String, ByRef szId As String, ByVal szCategory As String, ByVal szCountry As String) As Boolean
        On Error Resume Next
        Dim strLine As String, ct As Integer, strLine1 As String, strLine2 As String, szByte As String
        Dim szaa0 As String, ii, I, ls1 As Integer
        Dim I1 As Integer
        Dim I2 As Integer
        Dim TmpComma1 As Integer
        NameFound = False
        szId = ""

        For I = 0 To UBound(arName)
            ' "ann lee" matches "Ann Lee", while the category and country tests below are
            ' case-sensitive.
            If UCase(arName(I)) = UCase(szName) Then
                szId = arID(I)
                For I1 = 0 To UBound(arID2)

                    If TrimQuotes(arID2(I1)) = szId Then
                        ii = I1

                        If TrimQuotes(arCat(I1)) = szCategory Then
                            If TrimQuotes(arCountry1(I1)) = szCountry Then
                                NameFound = True
                                Exit Function
                            End If
                        End If
                    End If
                Next I1
            End If
        Next I
        Exit Function
    End Function

    ''' <summary>
    ''' Reads data\&lt;id&gt;.b64 into the shared propInfo structure key by key from its [Setting]
    ''' section, with "" as the default for each missing key. It returns False when the file is not
    ''' found.
    ''' </summary>
    Private Function LoadInfo(ByVal szId As String) As Boolean
        On Error GoTo L0
        Dim szFileName As String

        LoadInfo = False
        szFileName = Application.StartupPath & "\data\" & szId & ".b64"

        ' Dir with these attribute flags also finds read-only, hidden and archive files, and
        ' returns "" when no file matches.
        If Dir(szFileName, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.Archive) = "" Then
            Exit Function
        End If


        propInfo.szId = ModIniFile.ReadINI("Setting", "infoid", "", szFileName)
        propInfo.szName = ModIniFile.ReadINI("Setting", "infoname", "", szFileName)
        propInfo.szCategory = ModIniFile.ReadINI("Setting", "category", "", szFileName)
        propInfo.dwCountry = ModIniFile.ReadINI("Setting", "country", "", szFileName)
        propInfo.szTelNo1 = ModIniFile.ReadINI("Setting", "tel1", "", szFileName)
        propInfo.szExt1 = ModIniFile.ReadINI("Setting", "ext1", "", szFileName)
        propInfo.szTelNo2 = ModIniFile.ReadINI("Setting", "tel2", "", szFileName)
        propInfo.szExt2 = ModIniFile.ReadINI("Setting", "ext2", "", szFileName)

        propInfo.szMobile = ModIniFile.ReadINI("Setting", "mobile", "", szFileName)
        propInfo.szFaxNo = ModIniFile.ReadINI("Setting", "fax", "", szFileName)
        propInfo.szCompany = ModIniFile.ReadINI("Setting", "company", "", szFileName)
        propInfo.szDesignation = ModIniFile.ReadINI("Setting", "designation", "", szFileName)
        propInfo.szAddr = ModIniFile.ReadINI("Setting", "addr", "", szFileName)
        propInfo.szNotes = ModIniFile.ReadINI("Setting", "notes", "", szFileName)
        propInfo.szMail = ModIniFile.ReadINI("Setting", "mail", "", szFileName)

        Return True
L0:
        Return LoadInfo

    End Function
    
    ''' <summary>
    ''' Rewrites the cat index into temp\cat.temp, changing the country (from the saved row) and the
    ''' category ID on this contact's line.
    ''' </summary>
    Private Function updateCat(ByVal szCode As String, ByVal szcat As String) As Boolean
        Dim strCat, strCountry, tmpf3 As String
        Dim szData As String
        Dim arrTmp() As String
        Dim arrCat() As String, arrCountry() As String, arrCode() As String
        Dim objStreamReader As System.IO.StreamReader
        Dim objStreamWriter As System.IO.StreamWriter
        Dim szfilename, szfilename1, szfilename2, szLine As String
        Dim ct As Integer
        Dim I As Integer

        updateCat = False
        ' The country comes from szSaveCountry, which saveData set for this row.
        strCountry = szSaveCountry
        strCat = szcat
        szfilename = Application.StartupPath & "\cat" & ExtensionName
        szfilename1 = Application.StartupPath & "\temp\cat.temp"

        'load array
        ct = 0
        ReDim arrCountry(ct)
        ReDim arrCat(ct)
        ReDim arrCode(ct)
        objStreamReader = New System.IO.StreamReader(Application.StartupPath & "\cat" & ExtensionName)
        While objStreamReader.Peek <> -1
            szLine = objStreamReader.ReadLine
            arrTmp = Split(szLine, ",")
            ' Only lines with at least two fields are read, and each is expected to have a third.
            ' Skipped lines are not written back, so they drop out of the rewritten index.
            If arrTmp.GetUpperBound(0) > 0 Then
                ct = ct + 1

                ReDim Preserve arrCountry(ct)
                ReDim Preserve arrCat(ct)
                ReDim Preserve arrCode(ct)
                arrCountry(ct) = TrimQuotes(arrTmp(0))
                arrCat(ct) = TrimQuotes(arrTmp(1))
                arrCode(ct) = TrimQuotes(arrTmp(2))

            End If
        End While
        objStreamReader.Close()
        objStreamReader = Nothing
        'end
        objStreamWriter = New System.IO.StreamWriter(szfilename1, True)
        ' Every line whose code equals szCode becomes country,category,code with the new values.
        ' All other lines are written back unchanged, in their original order.
        For I = 1 To arrCode.GetUpperBound(0)
            If arrCode(I) = szCode Then
                objStreamWriter.WriteLine(strCountry & "," & strCat & "," & szCode)
            Else
                objStreamWriter.WriteLine(arrCountry(I) & "," & arrCat(I) & "," & arrCode(I))
            End If
        Next
        objStreamWriter.Close()
        updateCat = True
    End Function

    ''' <summary>
    ''' Rewrites the cty index (country,code lines) into temp\cty.temp and puts szSaveCountry on
    ''' every line with this code.
    ''' </summary>
    Private Function updateCty(ByVal szCode As String) As Boolean
        Dim strCountry As String
        Dim szData As String
        Dim arrTmp() As String
        Dim arrCountry() As String, arrCode() As String
        Dim objStreamReader As System.IO.StreamReader
        Dim objStreamWriter As System.IO.StreamWriter
        Dim szfilename, szfilename1, szLine As String
        Dim ct As Integer
        Dim I As Integer

        updateCty = False
        strCountry = szSaveCountry
        szfilename = Application.StartupPath & "\cty" & ExtensionName
        szfilename1 = Application.StartupPath & "\temp\cty.temp"

        'load array
        ct = 0
        ReDim arrCountry(ct)
        ReDim arrCode(ct)
        objStreamReader = New System.IO.StreamReader(szfilename)
        While objStreamReader.Peek <> -1
            szLine = objStreamReader.ReadLine
            arrTmp = Split(szLine, ",")
            If arrTmp.GetUpperBound(0) > 0 Then
                ct = ct + 1

                ReDim Preserve arrCountry(ct)
                ReDim Preserve arrCode(ct)
                arrCountry(ct) = TrimQuotes(arrTmp(0))
                arrCode(ct) = TrimQuotes(arrTmp(1))

            End If
        End While
        objStreamReader.Close()
        objStreamReader = Nothing
        'end
        objStreamWriter = New System.IO.StreamWriter(szfilename1, True)
        ' Lines skipped while reading, those with fewer than two fields, are not written to the
        ' temp file.
        For I = 1 To arrCode.GetUpperBound(0)
            If arrCode(I) = szCode Then
                objStreamWriter.WriteLine(strCountry & "," & szCode)
            Else
                objStreamWriter.WriteLine(arrCountry(I) & "," & arrCode(I))
            End If
        Next
        objStreamWriter.Close()
        updateCty = True

    End Function

    ''' <summary>
    ''' Rewrites the name index into temp\name.temp, putting the trimmed new name on every line with
    ''' this code.
    ''' </summary>
    Private Function updateName(ByVal szCode As String, ByVal szPopName As String) As Boolean
        Dim strLine, szPop As String
        Dim szData As String
        Dim arrTmp() As String
        Dim arrPopName() As String, arrCode() As String
        Dim objStreamReader As System.IO.StreamReader
        Dim objStreamWriter As System.IO.StreamWriter
        Dim szfilename, szfilename1, szLine As String
        Dim ct As Integer
        Dim I As Integer

        updateName = False
        szPop = Trim(szPopName)
        szfilename = Application.StartupPath & "\name" & ExtensionName
        szfilename1 = Application.StartupPath & "\temp\name.temp"

        'load array
        ct = 0
        ReDim arrPopName(ct)
        ReDim arrCode(ct)
        objStreamReader = New System.IO.StreamReader(szfilename)
        While objStreamReader.Peek <> -1
            szLine = objStreamReader.ReadLine
            arrTmp = Split(szLine, ",")
            If arrTmp.GetUpperBound(0) > 0 Then
                ct = ct + 1

                ReDim Preserve arrPopName(ct)
                ReDim Preserve arrCode(ct)
                arrCode(ct) = TrimQuotes(arrTmp(0))
                ' As in SaveInfo, the name is everything after the first comma, so a name
                ' containing commas is carried through whole.
                arrPopName(ct) = TrimQuotes(Mid(szLine, InStr(szLine, ",") + 1))

            End If
        End While
        objStreamReader.Close()
        objStreamReader = Nothing
        'end
        objStreamWriter = New System.IO.StreamWriter(szfilename1, True)
        For I = 1 To arrCode.GetUpperBound(0)
            If arrCode(I) = szCode Then
                objStreamWriter.WriteLine(szCode & "," & szPop)
            Else
                objStreamWriter.WriteLine(arrCode(I) & "," & arrPopName(I))
            End If
        Next
        objStreamWriter.Close()
        updateName = True

    End Function
 
    ''' <summary>
    ''' Rewrites the email index into temp\email.temp, putting stremail on every line with this
    ''' code. Any error leaves the function returning False.
    ''' </summary>
    Function updateEmail(ByVal szCode As String, ByVal stremail As String) As Boolean
        On Error GoTo L0
        Dim strLine, szEmail As String
        Dim szData As String
        Dim arrTmp() As String
        Dim arrEmail() As String, arrCode() As String
        Dim objStreamReader As System.IO.StreamReader
        Dim objStreamWriter As System.IO.StreamWriter
        Dim szfilename, szfilename1, szLine As String
        Dim ct As Integer
        Dim I As Integer

        updateEmail = False

        szfilename = Application.StartupPath & "\email" & ExtensionName
        szfilename1 = Application.StartupPath & "\temp\email.temp"

        'load array
        ct = 0
        ReDim arrEmail(ct)
        ReDim arrCode(ct)
        objStreamReader = New System.IO.StreamReader(szfilename)
        While objStreamReader.Peek <> -1
            szLine = objStreamReader.ReadLine
            arrTmp = Split(szLine, ",")
            If arrTmp.GetUpperBound(0) > 0 Then
                ct = ct + 1

                ReDim Preserve arrEmail(ct)
                ReDim Preserve arrCode(ct)
                arrCode(ct) = TrimQuotes(arrTmp(0))
                ' Only the second comma-separated field is kept as the address for lines that are
                ' copied unchanged.
                arrEmail(ct) = TrimQuotes(arrTmp(1))

            End If
        End While
        objStreamReader.Close()
        objStreamReader = Nothing
        'end
        objStreamWriter = New System.IO.StreamWriter(szfilename1, True)
        For I = 1 To arrCode.GetUpperBound(0)
            If arrCode(I) = szCode Then
                objStreamWriter.WriteLine(szCode & "," & stremail)
            Else
                objStreamWriter.WriteLine(arrCode(I) & "," & arrEmail(I))
            End If
        Next
        objStreamWriter.Close()
        Return True
L0:
        Return updateEmail

    End Function
    
    ''' <summary>
    ''' Appends country,category,code to the live cat index for a new record, in the field order
    ''' SaveInfo and updateCat read.
    ''' </summary>
    Private Function AddCat(ByVal szCode As String, ByVal szcat As String) As Boolean
        On Error GoTo L0
        AddCat = False
        Dim objStreamWriter As System.IO.StreamWriter
        Dim szfilename, szfilename1, strCountry, strCat As String

        strCountry = szSaveCountry
        strCat = szcat
        szfilename = Application.StartupPath & "\cat" & ExtensionName
        objStreamWriter = New System.IO.StreamWriter(szfilename, True)
        ' Append mode creates the cat file when it is missing. An error goes to L0 and returns
        ' False.
        objStreamWriter.WriteLine(strCountry & "," & strCat & "," & szCode)
        objStreamWriter.Close()
        Return True
L0:
        Return AddCat
    End Function

    ''' <summary>
    ''' Appends country,code to the cty index, using the saved row's country.
    ''' </summary>
    Private Function AddCty(ByVal szCode As String) As Boolean
        On Error GoTo L0
        AddCty = False
        Dim objStreamWriter As System.IO.StreamWriter
        Dim szfilename, strCountry As String

        strCountry = szSaveCountry
        szfilename = Application.StartupPath & "\cty" & ExtensionName
        objStreamWriter = New System.IO.StreamWriter(szfilename, True)
        objStreamWriter.WriteLine(strCountry & "," & szCode)
        objStreamWriter.Close()
        Return True
L0:
        Return AddCty
    End Function

    Private Function AddName(ByVal szCode As String, ByVal szPopName As String) As Boolean
        On Error GoTo L0
        AddName = False
        Dim objStreamWriter As System.IO.StreamWriter
        Dim szfilename, strPOP As String

        ' The name is trimmed before writing, the same as updateName does.
        strPOP = Trim(szPopName)
        szfilename = Application.StartupPath & "\name" & ExtensionName
        objStreamWriter = New System.IO.StreamWriter(szfilename, True)
        ' The line is code,name with no quoting. The readers here take all after the first comma
        ' as the name, so a name containing a comma reads back whole.
        objStreamWriter.WriteLine(szCode & "," & strPOP)
        objStreamWriter.Close()
        Return True
L0:
        Return AddName
    End Function

    ''' <summary>
    ''' Appends code,email to the email index for a new record, with the address written as given.
    ''' </summary>
    Private Function AddEmail(ByVal szcode As String, ByVal stremail As String) As Boolean
        On Error GoTo L0
        AddEmail = False
        Dim objStreamWriter As System.IO.StreamWriter
        Dim szfilename As String

        szfilename = Application.StartupPath & "\email" & ExtensionName
        objStreamWriter = New System.IO.StreamWriter(szfilename, True)
        objStreamWriter.WriteLine(szcode & "," & stremail)
        objStreamWriter.Close()

        Return True
L0:
        Return AddEmail
    End Function

    ''' <summary>
    ''' Copies each staged file over its live counterpart and deletes the temp copy. The four
    ''' indexes go first, then temp\&lt;id&gt;.temp becomes data\&lt;id&gt;.b64. A staged file that
    ''' does not exist is skipped, which is the case for index files on the new-record path.
    ''' </summary>
    Private Function copyTempFile(ByVal szId As String) As Boolean
        copyTempFile = False

        Dim objFile As System.IO.FileInfo
        Dim szTem As String, szTmp1 As String

        szTem = Application.StartupPath & "\temp\cat.temp"
        szTmp1 = Application.StartupPath & "\cat" & ExtensionName
        If FileExists(szTem) = True Then
            objFile = New System.IO.FileInfo(szTem)
            ' CopyTo with overwrite True replaces the existing live index with the rewritten one.
            objFile.CopyTo(szTmp1, True)
            objFile.Delete()
        End If

        szTem = Application.StartupPath & "\temp\cty.temp"
        szTmp1 = Application.StartupPath & "\cty" & ExtensionName
        If FileExists(szTem) = True Then
            objFile = New System.IO.FileInfo(szTem)
            objFile.CopyTo(szTmp1, True)
            objFile.Delete()
        End If

        szTem = Application.StartupPath & "\temp\name.temp"
        szTmp1 = Application.StartupPath & "\name" & ExtensionName
        If FileExists(szTem) = True Then
            objFile = New System.IO.FileInfo(szTem)
            objFile.CopyTo(szTmp1, True)
            objFile.Delete()
        End If

        szTem = Application.StartupPath & "\temp\email.temp"
        szTmp1 = Application.StartupPath & "\email" & ExtensionName

        If FileExists(szTem) = True Then
            objFile = New System.IO.FileInfo(szTem)
            objFile.CopyTo(szTmp1, True)
            objFile.Delete()
        End If

        ' The record is copied last, after the indexes that point to it have been replaced or
        ' appended.
        szTem = Application.StartupPath & "\temp\" & szId & ".temp"
        szTmp1 = Application.StartupPath & "\data\" & szId & ".b64"

        If FileExists(szTem) = True Then
            objFile = New System.IO.FileInfo(szTem)
            objFile.CopyTo(szTmp1, True)
            objFile.Delete()
        End If
        copyTempFile = True
    End Function
    
#End Region

    ''' <summary>
    ''' Sorts ListView1 by the clicked column. A second click on the same column reverses the order,
    ''' and a new column starts ascending. Column 1 is then renumbered to match the new row order.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        'http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dnvsgen/html/colsortlview.asp
        Try

            Dim I, item1, col As Integer
            If e.Column = 2 Then
                col = 2
            Else
                col = e.Column
            End If
            ' lvwColumnSorter keeps the last column and order between clicks, which is what makes
            ' the toggle possible.
            If col = lvwColumnSorter.SortColumn Then

                ' Reverse the current sort direction for this column.
                If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                    lvwColumnSorter.Order = SortOrder.Descending
                Else
                    lvwColumnSorter.Order = SortOrder.Ascending
                End If
            Else

                ' Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.SortColumn = col
                lvwColumnSorter.Order = SortOrder.Ascending
            End If


            ' Perform the sort with these new sort options.
            Me.ListView1.Sort()
            ' The number column is rewritten after sorting so it shows visual positions 1, 2, 3
            ' and not the old order.
            I = 1
            For item1 = 0 To ListView1.Items.Count - 1
                ListView1.Items.Item(item1).SubItems(1).Text = I
                I = I + 1
            Next item1
            Exit Sub

        Catch ee As Exception
            MsgBox(ee.Message)
        End Try
    End Sub

#Region "Sort ListView function"
    ''' <summary>
    ''' Shared by the column-click handler and SortListView. Timer1_Tick makes it ListView1's sorter
    ''' after the list is filled.
    ''' </summary>
    Dim lvwColumnSorter As New ListViewColumnSorter

    ''' <summary>
    ''' Sorts ListView1 ascending by the name column (2) and numbers column 1 from 1 in the new
    ''' order. This replaces the per-folder numbers FillList wrote.
    ''' </summary>
    Private Sub SortListView()
        Dim I As Integer

        ' Set the column number that is to be sorted: the name column.
        lvwColumnSorter.SortColumn = 2

        ' Sort ascending by default.
        lvwColumnSorter.Order = SortOrder.Ascending

        I = 1
        ' Perform the sort with these new sort options.
        Me.ListView1.Sort()
        For I = 0 To ListView1.Items.Count - 1
            ListView1.Items.Item(I).SubItems(1).Text = I + 1
        Next I
    End Sub
#End Region

    ''' <summary>
    ''' Builds a row with the text "gg&lt;value&gt;hhh" in column 2 and inserts it at the top of
    ''' ListView1.
    ''' </summary>
    Private Sub addLV(ByVal value As Integer)
        Dim lv0 As ListViewItem
        lv0 = New ListViewItem
        lv0.SubItems.Add(1)
        lv0.SubItems.Add("gg" & value & "hhh")
        lv0.SubItems.Add(3)
        ListView1.Items.Insert(0, lv0)

    End Sub
    ''' <summary>
    ''' One-shot start-up work: the timer is disabled first so the tick cannot repeat. The list is
    ''' then filled, the sorter attached and the rows sorted by name.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        FillList()
        ' The sorter is attached after FillList, so rows are added unsorted and sorted once by
        ' SortListView.
        Me.ListView1.ListViewItemSorter = lvwColumnSorter

        SortListView()

    End Sub

#Region " listview sub "
    ''' <summary>
    ''' Appends one ListView1 row. The item text is left empty, column 1 is the number and columns 2
    ''' to 12 are the contact fields. Column 8 holds the source folder name, which btnAdd uses for
    ''' duplicate checks and category lookup.
    ''' </summary>
    Private Sub AddLVpropInfo0(ByVal szCount As String, ByVal szName As String, ByVal szMail As String, ByVal szTelNo1 As String, _
                    ByVal szNotes As String, ByVal szCompany As String, ByVal szDesignation As String, ByVal szCatName As String, _
                    ByVal szTelNo2 As String, ByVal szMobile As String, ByVal szFaxNo As String, ByVal szAddr As String)

        Dim lv0 As ListViewItem
        lv0 = New ListViewItem
        lv0.SubItems.Add(szCount)
        lv0.SubItems.Add(szName)
        lv0.SubItems.Add(szMail)
        lv0.SubItems.Add(szTelNo1)
        lv0.SubItems.Add(szNotes)
        lv0.SubItems.Add(szCompany)
        lv0.SubItems.Add(szDesignation)
        lv0.SubItems.Add(szCatName)
        lv0.SubItems.Add(szTelNo2)
        lv0.SubItems.Add(szMobile)
        lv0.SubItems.Add(szFaxNo)
        lv0.SubItems.Add(szAddr)
        ListView1.Items.Add(lv0)
    End Sub

    ''' <summary>
    ''' Reports whether ListView2 already has a row with this folder name in column 2 and this
    ''' exact, case-sensitive name in column 3. An empty ListView2 gives False.
    ''' </summary>
    Private Function LVNameExists(ByVal szName As String, ByVal szCatName As String) As Boolean
        Dim cnt, I As Integer
        LVNameExists = False
        cnt = ListView2.Items.Count
        If ListView2.Items.Count > 0 Then
            For I = cnt To 1 Step -1
                If ListView2.Items.Item(I - 1).SubItems(2).Text = szCatName Then
                    If ListView2.Items.Item(I - 1).SubItems(3).Text = szName Then
                        LVNameExists = True
                        Exit Function
                    End If
                End If

            Next
        End If
        LVNameExists = False

    End Function

#End Region

    ''' <summary>
    ''' Closing the form by any route, including btnCancel, ends the whole application.
    ''' </summary>
    Private Sub syncMS_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Application.Exit()
    End Sub

End Class
