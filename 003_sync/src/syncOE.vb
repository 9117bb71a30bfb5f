' Imports contacts from an external address-book DLL into the program's own file store. On load,
' the form sets its captions and fills the country and category lists. A one-shot timer then calls
' FillList, which lists the contacts in ListView1. The user checks contacts and moves them with
' btnAdd into ListView2, stamped with the chosen country and category; btnRemove moves them back.
' btnOk runs ImportAddress, then SaveInfo, which loads the name and cat index files into the
' form's arrays and calls saveData for each row. saveData either merges into an existing contact
' through the update functions and copyTempFile, or appends a new contact through the Add
' functions, and it must set szRowCountry and szRowCatID before calling any of them.
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class sync

    ''' <summary>
    ''' Builds the designer controls; captions and list contents are filled later, in frmSync_Load.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "declare api"
    ''' <summary>
    ''' Flag for the first DLL call, which only reports the needed buffer length in dwLen.
    ''' </summary>
    Private Const GETLEN As Integer = 0
    ''' <summary>
    ''' Flag for the second DLL call, which fills a buffer of that length with the contact lines.
    ''' </summary>
    Private Const GETDATA As Integer = 1
    ''' <summary>
    ''' FillList calls this twice, GETLEN then GETDATA, and tests the status code returned through
    ''' nReturn after each call.
    ''' </summary>
    Private Declare Function GetAddress11 Lib "AddrBookWab.dll" (ByVal dwFlag As Integer, ByVal szData As String, ByRef dwLen1 As Integer, ByRef nReturn As Integer) As Boolean

#End Region

    ''' <summary>
    ''' Category names and IDs from the category file, kept in parallel from index 1 with slot 0
    ''' empty, so arCatName(i) pairs with arCatID(i).
    ''' </summary>
    Dim arCatName() As String
    Dim arCatID() As String
    ''' <summary>
    ''' Country names from the country file, starting at index 1; slot 0 stays empty.
    ''' </summary>
    Dim ArCountry() As String
    ''' <summary>
    ''' ID and name columns of the name file, filled by SaveInfo and searched by NameFound; slot 0
    ''' is an empty placeholder.
    ''' </summary>
    Dim arID() As String
    Dim arName() As String
    ''' <summary>
    ''' Country, category ID and contact ID columns of the cat file, parallel from index 1, filled
    ''' by SaveInfo for NameFound.
    ''' </summary>
    Dim arCountry1() As String
    Dim arCat() As String
    Dim arID2() As String
    ''' <summary>
    ''' Set to True when the timer's fill fails or finds no contacts.
    ''' </summary>
    Dim boolFail As Boolean
    ''' <summary>
    ''' Country and category ID of the row saveData is handling; updateCat, updateCty, AddCat and
    ''' AddCty read these because they take no such parameters.
    ''' </summary>
    Dim szRowCountry As String
    Dim szRowCatID As String
    ''' <summary>
    ''' Shared by ListView1_ColumnClick and SortListView; Timer1_Tick installs it as ListView1's
    ''' sorter.
    ''' </summary>
    Private lvwColumnSorter As New ListViewColumnSorter
    ''' <summary>
    ''' Applies localized captions by resource number. Each control keeps its designer text when the
    ''' loaded string is blank, so a missing entry never empties a caption.
    ''' </summary>
    Private Sub loadCaption()
        Dim szCaption As String
        szCaption = LoadAString(313)
        If Trim(szCaption) <> "" Then
            Me.Text = LoadAString(313)
        End If
        szCaption = LoadAString(500)
        If Trim(szCaption) <> "" Then
            ListView1.Columns(2).Text = LoadAString(500)
        End If
        szCaption = LoadAString(532)
        If Trim(szCaption) <> "" Then
            ListView1.Columns(3).Text = LoadAString(532)
        End If
        szCaption = LoadAString(508)
        If Trim(szCaption) <> "" Then
            ListView2.Columns(1).Text = LoadAString(508)
        End If
        szCaption = LoadAString(501)
        If Trim(szCaption) <> "" Then
            ListView2.Columns(2).Text = LoadAString(501)
        End If
        szCaption = LoadAString(500)
        If Trim(szCaption) <> "" Then
            ListView2.Columns(3).Text = LoadAString(500)
        End If
        szCaption = LoadAString(532)
        If Trim(szCaption) <> "" Then
            ListView2.Columns(4).Text = LoadAString(532)
        End If
        szCaption = LoadAString(100)
        If Trim(szCaption) <> "" Then
            btnOk.Text = LoadAString(100)
        End If
        szCaption = LoadAString(101)
        If Trim(szCaption) <> "" Then
            btnCancel.Text = LoadAString(101)
        End If
        szCaption = LoadAString(115)
        If Trim(szCaption) <> "" Then
            btnAdd.Text = LoadAString(115)
        End If
        szCaption = LoadAString(157)
        If Trim(szCaption) <> "" Then
            btnRemove.Text = LoadAString(157)
        End If
        szCaption = LoadAString(571)
        If Trim(szCaption) <> "" Then
            ' Every %username in the string is replaced with szUserName, ignoring case, starting
            ' at the first character with no limit on the count.
            lbSelect.Text = Replace(LoadAString(571), "%username", szUserName, 1, -1, CompareMethod.Text)
        End If
        szCaption = LoadAString(508)
        If Trim(szCaption) <> "" Then
            lbCountry.Text = LoadAString(508)
        End If
        szCaption = LoadAString(501)
        If Trim(szCaption) <> "" Then
            lbCategory.Text = LoadAString(501)
        End If
        szCaption = LoadAString(572)
        If Trim(szCaption) <> "" Then
            chkCheck.Text = LoadAString(572)
        End If
        szCaption = LoadAString(573)
        If Trim(szCaption) <> "" Then
            lbFinal.Text = LoadAString(573)
        End If


    End Sub
    ''' <summary>
    ''' Loads the country list into ArCountry, one trimmed non-blank line per entry from index 1. If
    ''' the file is missing, WriteCountryFile is asked to create it; if it still does not exist,
    ''' ArCountry keeps only its empty slot 0.
    ''' </summary>
    Public Function loadCountryArray()
        Dim sFile As String
        Dim stream As System.IO.StreamReader
        Dim sCountry As String
        Dim cntArray As Integer
        cntArray = 0

        sFile = Application.StartupPath + "\country" + extensionName

        ' Reset to the single empty slot before reading, so a repeated call does not keep old
        ' entries.
        ReDim ArCountry(cntArray)

        If Not FileExists(sFile) Then
            WriteCountryFile(sFile)
        End If
        If Not FileExists(sFile) Then
            Exit Function
        Else
            stream = New System.IO.StreamReader(sFile)
            ' Peek returns -1 at end of file, which ends the loop.
            Do While stream.Peek <> -1
                sCountry = stream.ReadLine()
                If Trim(sCountry) <> "" Then
                    cntArray = cntArray + 1
                    ReDim Preserve ArCountry(cntArray)
                    ArCountry(cntArray) = Trim(sCountry)
                End If
            Loop
            stream.Close()
            stream = Nothing
        End If
    End Function

    ''' <summary>
    ''' Reads name,ID pairs from the category file into arCatName and arCatID and adds each name to
    ''' cbCategory; lines without a comma are skipped. When the file is missing the arrays stay
    ''' unset, so findCatID later fails and reports it.
    ''' </summary>
    Public Function loadCategory()
        Dim arBuf() As String
        Dim cntArray As Integer
        Dim sFile As String
        Dim sCategory As String
        Dim stream As System.IO.StreamReader

        sFile = Application.StartupPath + "\category" + extensionName
        If Not FileExists(sFile) Then
            Exit Function
        Else
            cntArray = 0
            ReDim arCatName(cntArray)
            ReDim arCatID(cntArray)

            stream = New System.IO.StreamReader(sFile)
            Do While stream.Peek <> -1
                sCategory = stream.ReadLine()
                arBuf = Split(sCategory, ",")
                If arBuf.GetUpperBound(0) > 0 Then
                    cntArray = cntArray + 1
                    ReDim Preserve arCatName(cntArray)
                    ReDim Preserve arCatID(cntArray)
                    arCatName(cntArray) = TrimQuotes(arBuf(0))
                    arCatID(cntArray) = TrimQuotes(arBuf(1))
                    Me.cbCategory.Items.Add(arCatName(cntArray))
                End If

                ' A sorted combo no longer follows the array order, which is why findCatID looks
                ' IDs up by name rather than by combo index.
                Me.cbCategory.Sorted = True
            Loop

            stream.Close()
            stream = Nothing
        End If

    End Function
    ''' <summary>
    ''' Fills cbCountry from ArCountry and selects the country stored in setting.ini. The combo is
    ''' 0-based while ArCountry starts at 1, so a match at ArCountry(3) selects index 2; with no
    ''' match the first country is selected.
    ''' </summary>
    Private Sub loadCountry()
        Dim counter As Integer
        Dim ret As String
        Dim topcty As Integer
        Dim i As Integer
        topcty = 0
        ret = ReadINI("Setting", "Country", 0, Application.StartupPath + "\setting.ini")
        For i = 1 To ArCountry.GetUpperBound(0)
            Me.cbCountry.Items.Add(ArCountry(i))
            If ArCountry(i) = ret Then
                topcty = i
            End If
        Next
        If topcty > 0 Then
            Me.cbCountry.SelectedIndex = topcty - 1
        Else
            ' If ArCountry held no countries, index 0 on the empty combo throws, and
            ' frmSync_Load's Try stops before loadCategory and the timer start.
            Me.cbCountry.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Reads all contacts from the DLL and lists them in ListView1. It returns False only on its
    ''' three early exits; a runtime error jumps to err_, which returns True just as the normal end
    ''' does, so any rows already added stay listed.
    ''' </summary>
    Private Function FillList() As Boolean
        On Error GoTo err_
        Dim dwLen As Integer
        Dim nReturn As Integer
        Dim ar() As String
        Dim szBuf() As String
        Dim dwIndex As Integer
        Dim dwInfoID As Integer
        Dim jj As Integer
        Dim propInfo1 As ModGeneral.INFOPROPERTIES
        Dim ii As Integer
        Dim item As ListViewItem
        Dim szMail As String = "" ' empty, not Nothing: Mono cannot pass Nothing to a Declare's ByVal String
        Dim szName As String
        Dim bSuccess As Boolean
        Dim nameCol, emailCol As Integer
        FillList = False
        With propInfo1
            .dwCountry = Trim(Me.cbCountry.Text)
            .szCategory = findCatID(Trim(Me.cbCategory.Text))
        End With
        ' szMail only fills the string parameter here; this call reports the data length through
        ' dwLen.
        bSuccess = GetAddress11(GETLEN, szMail, dwLen, nReturn)
        ' Status 10 is reported as an empty address book and closes the form.
        If nReturn = 10 Then
            MsgBox("The address book for Outlook Express is empty. No contact to be imported from Outlook Express.")
            Me.Close()
            Exit Function
        End If
        ' A zero or negative length means there is nothing to read, so the form closes.
        If dwLen <= 0 Then
            MsgBox("File not found. Please select a valid file.")
            Me.Close()
            Exit Function
        End If

        ' A buffer of exactly dwLen characters is handed to the DLL to fill; a nonzero status from
        ' this call ends the fill without closing the form.
        Dim szData As New FixedLengthString(dwLen)
        bSuccess = GetAddress11(GETDATA, szData.Value, dwLen, nReturn)
        If nReturn <> 0 Then
            MsgBox("File not found. Please select a valid file.")
            Exit Function
        End If
        ' Each CRLF-separated line is one contact. The loop below starts at 1, so element 0 is
        ' never listed: with three lines UBound is 2 and only elements 1 and 2 are read.
        ar = Split(szData.Value, vbCrLf)
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = UBound(ar)
        Me.ProgressBar1.Value = 0
        nameCol = 0
        emailCol = 1
        Dim cntCnt As Integer
        ' szIndex becomes the row's number column, so skipped lines leave gaps until SortListView
        ' renumbers the rows.
        For szIndex = 1 To UBound(ar)
            Me.Refresh()
            ' Reset for each line so values from the previous contact do not carry over.
            propInfo1 = Nothing
            szBuf = MySplit(ar(szIndex))
            ' Only fields 0 and 1 of each split line are used, as name and email; the remaining
            ' columns are added from the reset structure.
            For dwIndex = 0 To UBound(szBuf)
                If dwIndex = nameCol Then
                    propInfo1.szName = szBuf(dwIndex)
                End If
                If dwIndex = emailCol Then
                    propInfo1.szMail = szBuf(dwIndex)
                End If

            Next
            ' A line with neither name nor email is not listed but still advances the progress
            ' bar.
            If propInfo1.szName = "" And propInfo1.szMail = "" Then
                GoTo Skip1
            End If
            ' Item text stays empty; subitem 1 is the number, 2 the name, 3 the email, and 4 to 7
            ' hold telephone, notes, company and job title, the positions btnAdd copies from.
            item = New ListViewItem()
            ' INDEX
            item.SubItems.Add(szIndex)
            ' Contact Name
            item.SubItems.Add(propInfo1.szName)
            ' Email
            item.SubItems.Add(propInfo1.szMail)
            ' Home Tel
            item.SubItems.Add(propInfo1.szTelNo1)
            ' Notes
            item.SubItems.Add(propInfo1.szNotes)
            ' Company
            item.SubItems.Add(propInfo1.szCompany)
            ' JobTitle
            item.SubItems.Add(propInfo1.szDesignation)
            Me.ListView1.Items.Add(item)
Skip1:
            Me.ProgressBar1.Value = szIndex + 1

        Next
        Return True
err_:
        Return True
    End Function

    ''' <summary>
    ''' Returns the category ID for a category name by a linear search from index 1; an unknown name
    ''' falls through and returns Nothing. If arCatName was never filled, the exception message is
    ''' shown and Nothing is returned.
    ''' </summary>
    Private Function findCatID(ByVal szCatName As String) As Object
        Dim cnt_ As Integer
        Try
            For cnt_ = 1 To arCatName.GetUpperBound(0)
                If arCatName(cnt_) = szCatName Then
                    Return arCatID(cnt_)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Shows the progress bar and runs SaveInfo, returning True only when SaveInfo succeeds. When
    ''' SaveInfo returns False the bar is hidden; after a runtime error the result stays False and
    ''' the bar stays visible.
    ''' </summary>
    Private Function ImportAddress() As Boolean
        On Error GoTo err_
        ImportAddress = False
        Me.ProgressBar1.Visible = True
        Me.ProgressBar1.Value = 1
        If SaveInfo() = False Then
            Me.ProgressBar1.Visible = False
            Exit Function
        End If

        Return True
err_:
    End Function
    ''' <summary>
    ''' Loads the name and cat index files into the form's arrays, then saves each ListView2 row
    ''' through saveData, stopping at the first row that returns False. The arrays are read once
    ''' before the loop, so NameFound matches only contacts stored before this import, not rows
    ''' saved earlier in the same run.
    ''' </summary>
    Private Function SaveInfo() As Boolean
        On Error GoTo err_
        Dim arX() As String
        Dim arY() As String
        Dim szbuf As String
        Dim ii As Integer
        Dim szNameFile As String
        Dim szCatFile As String
        Dim propInfo1 As ModGeneral.INFOPROPERTIES
        Dim bSuccess As Boolean
        Dim stream As System.IO.StreamReader
        SaveInfo = False

        szNameFile = Application.StartupPath + "\name" + extensionName
        szCatFile = Application.StartupPath + "\cat" + extensionName
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = Me.ListView2.Items.Count
        Me.ProgressBar1.Value = 0
        ii = 0
        ReDim arID(ii)
        ReDim arName(ii)
        ' A missing name or cat file throws on opening, and err_ then returns False.
        stream = New System.IO.StreamReader(szNameFile)

        Do While stream.Peek <> -1
            szbuf = stream.ReadLine()
            arY = Split(szbuf, ",")
            If arY.GetUpperBound(0) > 0 Then
                ii = ii + 1
                ReDim Preserve arID(ii)
                ReDim Preserve arName(ii)
                arID(ii) = TrimQuotes(arY(0))
                ' The ID is field 0, but the name is everything after the first comma, so a name
                ' that contains commas stays whole instead of being cut at field 1.
                arName(ii) = TrimQuotes(Mid(szbuf, InStr(szbuf, ",") + 1))
            End If
        Loop
        stream.Close()
        stream = Nothing

        ii = 0
        ReDim arCountry1(ii)
        ReDim arCat(ii)
        ReDim arID2(ii)

        stream = New System.IO.StreamReader(szCatFile)

        Do While stream.Peek <> -1
            szbuf = stream.ReadLine()
            arX = Split(szbuf, ",")
            ' Each cat line is country, category ID and contact ID; lines without a comma are
            ' skipped.
            If arX.GetUpperBound(0) > 0 Then

                ii = ii + 1
                ReDim Preserve arCountry1(ii)
                ReDim Preserve arCat(ii)
                ReDim Preserve arID2(ii)
                arCountry1(ii) = TrimQuotes(arX(0))
                arCat(ii) = TrimQuotes(arX(1))
                arID2(ii) = TrimQuotes(arX(2))
            End If
        Loop
        stream.Close()

        stream = Nothing
        Dim jj As Integer
        ' Row columns, as btnAdd built them: 1 country, 3 name, 4 email, 5 telephone, 6 notes, 7
        ' company, 8 job title, 9 category ID. DoEvents keeps the form responsive while rows are
        ' written.
        For jj = 0 To Me.ListView2.Items.Count - 1
            System.Windows.Forms.Application.DoEvents()
            clearCache()
            With propInfo1
                .szName = Me.ListView2.Items(jj).SubItems(3).Text
                .szMail = Me.ListView2.Items(jj).SubItems(4).Text
                .szTelNo1 = Me.ListView2.Items(jj).SubItems(5).Text
                .szNotes = Me.ListView2.Items(jj).SubItems(6).Text
                .szCompany = Me.ListView2.Items(jj).SubItems(7).Text
                .szDesignation = Me.ListView2.Items(jj).SubItems(8).Text
                .dwCountry = Me.ListView2.Items(jj).SubItems(1).Text
                .szCategory = Me.ListView2.Items(jj).SubItems(9).Text
            End With
            If saveData(propInfo1) = False Then Exit Function
            Me.ProgressBar1.Value = jj
        Next

        Return True
err_:
        Return SaveInfo

    End Function

    ''' <summary>
    ''' Writes one ListView2 row into the store. For a matched contact, its data file is rebuilt in
    ''' temp from the row and the stored values, and the four index files are rewritten to temp;
    ''' copyTempFile then moves all of them into place. A new contact gets a fresh GUID and a temp
    ''' data file, and its lines are appended directly to the index files.
    ''' </summary>
    Private Function saveData(ByVal propInfo0 As ModGeneral.INFOPROPERTIES) As Boolean
        On Error GoTo err_
        Dim szInfoId As String
        Dim sztmpFile As String
        Dim boolNameExists As Boolean
        Dim id As String
        Dim stream2 As System.IO.StreamWriter
        saveData = False
        ' These shared fields must be set before the update and Add calls below, which read them
        ' instead of taking parameters.
        szRowCountry = Trim(propInfo0.dwCountry)
        szRowCatID = propInfo0.szCategory
        ' An ID is reused only if a stored contact with the same name, ignoring case, also has
        ' the same category ID and the row's own country. Otherwise a new GUID
        ' makes it a separate contact.
        boolNameExists = NameFound(propInfo0.szName, id, propInfo0.szCategory, szRowCountry)

        If Not boolNameExists Then
            szInfoId = ModGeneral.GUID()
        Else
            szInfoId = id
        End If

        ' The temp folder is created on demand, and the contact's temp file is named after its ID.
        If FileExists(Application.StartupPath + "\temp") Then
            sztmpFile = Application.StartupPath + "\temp\" + szInfoId + ".temp"
        Else
            System.IO.Directory.CreateDirectory(Application.StartupPath + "\temp\")
            sztmpFile = Application.StartupPath + "\temp\" + szInfoId + ".temp"
        End If

        ' Merge rule: for tel1, mobile, company, designation and notes, a non-empty row value
        ' replaces the stored one, otherwise the stored value is kept. ext1, tel2, ext2, fax and
        ' addr always keep the stored values, while name, country, category and email always come
        ' from the row. For example, a row with an empty company keeps the stored company.
        If boolNameExists Then
            ' Fills the shared propInfo from data\<id>.b64; the merged lines below read the stored
            ' values from it.
            LoadInfo(szInfoId)
            ' Opened in append mode; copyTempFile deletes the temp file after copying it, so a
            ' completed save leaves nothing behind for the next append.
            stream2 = New System.IO.StreamWriter(sztmpFile, True)

            stream2.WriteLine("[Setting]")
            stream2.WriteLine("infoid=" + szInfoId)
            stream2.WriteLine("infoname=" + propInfo0.szName)
            stream2.WriteLine("country=" + propInfo0.dwCountry)
            stream2.WriteLine("category=" + propInfo0.szCategory)
            stream2.WriteLine("tel1=" + If(propInfo0.szTelNo1 <> "", propInfo0.szTelNo1, propInfo.szTelNo1))
            stream2.WriteLine("ext1=" + propInfo.szExt1)
            stream2.WriteLine("tel2=" + propInfo.szTelNo2)
            stream2.WriteLine("ext2=" + propInfo.szExt2)
            stream2.WriteLine("mobile=" + If(propInfo0.szMobile <> "", propInfo0.szMobile, propInfo.szMobile))
            stream2.WriteLine("fax=" + propInfo.szFaxNo)
            stream2.WriteLine("company=" + If(propInfo0.szCompany <> "", propInfo0.szCompany, propInfo.szCompany))
            stream2.WriteLine("designation=" + If(propInfo0.szDesignation <> "", propInfo0.szDesignation, propInfo.szDesignation))
            stream2.WriteLine("addr=" + propInfo.szAddr)
            stream2.WriteLine("notes=" + If(propInfo0.szNotes <> "", propInfo0.szNotes, propInfo.szNotes))
            stream2.WriteLine("mail=" + propInfo0.szMail)
            stream2.Close()

            ' Each update writes a full copy of its index file to temp with this ID's line
            ' replaced, and copyTempFile then overwrites the live files, so these calls must come
            ' before it.
            updateCat(szInfoId)
            updateCty(szInfoId)
            updateName(szInfoId, propInfo0.szName)
            updateEmail(szInfoId, propInfo0.szMail)
        Else

            ' A new contact's data file gets empty ext1, tel2, ext2, fax and addr, which the row
            ' does not carry.
            stream2 = New System.IO.StreamWriter(sztmpFile, True)
            stream2.WriteLine("[Setting]")
            stream2.WriteLine("infoid=" + szInfoId)
            stream2.WriteLine("infoname=" + propInfo0.szName)
            stream2.WriteLine("country=" + propInfo0.dwCountry)
            stream2.WriteLine("category=" + propInfo0.szCategory)
            stream2.WriteLine("tel1=" + propInfo0.szTelNo1)
            stream2.WriteLine("ext1=")
            stream2.WriteLine("tel2=")
            stream2.WriteLine("ext2=")
            stream2.WriteLine("mobile=" + propInfo0.szMobile)
            stream2.WriteLine("fax=")
            stream2.WriteLine("company=" + propInfo0.szCompany)
            stream2.WriteLine("designation=" + propInfo0.szDesignation)
            stream2.WriteLine("addr=")
            stream2.WriteLine("notes=" + propInfo0.szNotes)
            stream2.WriteLine("mail=" + propInfo0.szMail)
            stream2.Close()


            ' These calls take country and category from the row's own columns.
            AddCat(szInfoId)
            ' These append straight to the live index files, so in this branch copyTempFile finds
            ' only the data temp file to move.
            AddCty(szInfoId)
            AddName(szInfoId, propInfo0.szName)
            AddEmail(szInfoId, propInfo0.szMail)

        End If
        ' copyTempFile either returns True or throws; a throw jumps to err_ while saveData is
        ' still False.
        saveData = copyTempFile(szInfoId)
        Return True
err_:
        Return saveData
    End Function

    ''' <summary>
    ''' Searches the name arrays case-insensitively for szName. For each matching ID, it scans the
    ''' cat arrays for a line with that ID, category ID and country, and returns True with szId set
    ''' on the first full match. Without a full match it returns False, though szId may still hold
    ''' the ID of the last name match; saveData ignores szId then. On Error Resume Next continues
    ''' with the next statement after any failure.
    ''' </summary>
    Private Function NameFound(ByVal szName As String, ByRef szId As String, ByVal szCategory As String, ByVal szCountry As String) As Boolean
        On Error Resume Next
        Dim ii As Integer
        Dim jj As Integer
        Dim xx As Integer
        NameFound = False
        szId = ""
        For xx = 0 To UBound(arName)
            If UCase(arName(xx)) = UCase(szName) Then
                szId = arID(xx)
                For jj = 0 To UBound(arID2)
                    If TrimQuotes(arID2(jj)) = szId Then
                        ii = jj
                        ' Example: with the name line X,ann lee and the cat line Japan,C2,X, a row
                        ' Ann Lee with category C2 and country Japan returns True and X, while the
                        ' same row with country France returns False.
                        If TrimQuotes(arCat(jj)) = szCategory Then
                            If TrimQuotes(arCountry1(jj)) = szCountry Then
                                NameFound = True
                                Exit Function
                            End If
                        End If
                    End If
                Next
            End If
        Next
        Return NameFound
    End Function
    ''' <summary>
    ''' Reads every [Setting] key of data\&lt;szId&gt;.b64 into the shared propInfo and returns
    ''' True. If Dir finds no such file, it returns False and leaves propInfo unchanged.
    ''' </summary>
    Private Function LoadInfo(ByVal szId As String) As Boolean
        On Error GoTo err_
        Dim ret As String
        Dim sFile As String
        Dim objNull As Object
        LoadInfo = False
        sFile = Application.StartupPath + "\data\" + szId + ".b64"
        If Dir(sFile, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.Archive) = "" Then Return LoadInfo

        ret = ReadINI("Setting", "infoid", "", sFile)
        propInfo.szId = ret
        ret = ReadINI("Setting", "infoname", "", sFile)
        propInfo.szName = ret

        ret = ReadINI("Setting", "category", "", sFile)
        propInfo.szCategory = ret

        ret = ReadINI("Setting", "country", "", sFile)
        propInfo.dwCountry = ret

        ret = ReadINI("Setting", "tel1", "", sFile)
        propInfo.szTelNo1 = ret
        ret = ReadINI("Setting", "ext1", "", sFile)
        propInfo.szExt1 = ret
        ret = ReadINI("Setting", "tel2", "", sFile)
        propInfo.szTelNo2 = ret
        ret = ReadINI("Setting", "ext2", "", sFile)
        propInfo.szExt2 = ret
        ret = ReadINI("Setting", "mobile", "", sFile)
        propInfo.szMobile = ret
        ret = ReadINI("Setting", "fax", "", sFile)
        propInfo.szFaxNo = ret
        ret = ReadINI("Setting", "company", "", sFile)
        propInfo.szCompany = ret
        ret = ReadINI("Setting", "designation", "", sFile)
        propInfo.szDesignation = ret
        ret = ReadINI("Setting", "addr", "", sFile)
        propInfo.szAddr = ret
        ret = ReadINI("Setting", "notes", "", sFile)
        propInfo.szNotes = ret
        ret = ReadINI("Setting", "mail", "", sFile)
        propInfo.szMail = ret
        Return True
err_:
        Return LoadInfo

    End Function
    ''' <summary>
    ''' Rewrites every cat line into temp\cat.temp, replacing the line for szCode with the
    ''' country and category ID of the row being saved. An ID with no line here gains none.
    ''' </summary>
    Private Function updateCat(ByVal szCode As String) As Boolean
        On Error GoTo err_
        Dim ar() As String
        Dim arr1() As String
        Dim arr2() As String
        Dim arr3() As String
        Dim cntArr As Integer
        Dim stream As System.IO.StreamReader
        Dim stream2 As System.IO.StreamWriter
        Dim szBuf As String
        Dim newcountry As String
        Dim newcat As String
        Dim newid As String
        Dim tmpfile As String
        Dim f As String
        Dim g As String
        updateCat = False
        newcountry = szRowCountry

        newcat = szRowCatID
        tmpfile = Application.StartupPath + "\cat" + extensionName
        f = Application.StartupPath + "\temp\cat.temp"

        cntArr = 0
        ReDim arr1(cntArr)
        ReDim arr2(cntArr)
        ReDim arr3(cntArr)

        ' Parallel arrays hold country, category ID and contact ID from index 1; lines without a
        ' comma are dropped and do not reach the rewritten file.
        stream = New System.IO.StreamReader(Application.StartupPath + "\cat" + extensionName)
        Do While stream.Peek() <> -1
            szBuf = stream.ReadLine()
            ar = Split(szBuf, ",")
            If ar.GetUpperBound(0) > 0 Then
                cntArr = cntArr + 1
                ReDim Preserve arr1(cntArr)
                ReDim Preserve arr2(cntArr)
                ReDim Preserve arr3(cntArr)
                arr1(cntArr) = TrimQuotes(ar(0))
                arr2(cntArr) = TrimQuotes(ar(1))
                arr3(cntArr) = TrimQuotes(ar(2))
            End If

        Loop
        stream.Close()
        stream = Nothing

        ' Writes to temp\cat.temp in append mode; copyTempFile later copies it over the live cat
        ' file and deletes it.
        stream2 = New System.IO.StreamWriter(f, True)
        Dim ret() As String
        ' Starting at 1 skips the empty slot 0; every line whose ID differs from szCode is written
        ' back in field order.
        For ii = 1 To arr3.GetUpperBound(0)
            If arr3(ii) = szCode Then
                stream2.WriteLine(newcountry + "," + newcat + "," + szCode)
            Else
                stream2.WriteLine(arr1(ii) + "," + arr2(ii) + "," + arr3(ii))
            End If
        Next

        stream2.Close()
        Return True
err_:
        Return updateCat
    End Function
    ''' <summary>
    ''' Rewrites the cty file of country,ID lines into temp\cty.temp, giving the line whose ID
    ''' equals szCode the country in szRowCountry. Other lines are copied, lines without a comma are
    ''' dropped, and an ID with no line gains none.
    ''' </summary>
    Private Function updateCty(ByVal szCode As String) As Boolean
        On Error GoTo err_
        Dim ar() As String
        Dim arr1() As String
        Dim arr2() As String
        Dim cntArr As Integer
        Dim stream As System.IO.StreamReader
        Dim stream2 As System.IO.StreamWriter
        Dim szBuf As String
        Dim newcountry As String
        Dim tmpfile As String
        Dim f As String
        updateCty = False
        newcountry = szRowCountry

        tmpfile = Application.StartupPath + "\cty" + extensionName
        f = Application.StartupPath + "\temp\cty.temp"

        cntArr = 0
        ReDim arr1(cntArr)

        ReDim ar(cntArr)


        stream = New System.IO.StreamReader(tmpfile)
        Do While stream.Peek() <> -1
            szBuf = stream.ReadLine()
            arr2 = Split(szBuf, ",")
            If arr2.GetUpperBound(0) > 0 Then
                cntArr = cntArr + 1
                ReDim Preserve arr1(cntArr)
                ReDim Preserve ar(cntArr)

                ' arr1 gets the country field and ar gets the ID field that is matched below.
                arr1(cntArr) = TrimQuotes(arr2(0))
                ar(cntArr) = TrimQuotes(arr2(1))
            End If

        Loop
        stream.Close()
        stream = Nothing
        stream2 = New System.IO.StreamWriter(f, True)
        Dim ret() As String
        For ii = 1 To ar.GetUpperBound(0)
            If ar(ii) = szCode Then
                stream2.WriteLine(newcountry + "," + szCode)
            Else
                stream2.WriteLine(arr1(ii) + "," + ar(ii))
            End If
        Next
        stream2.Close()
        Return True
err_:
        Return updateCty
    End Function
    ''' <summary>
    ''' Rewrites the name file of ID,name lines into temp\name.temp, writing the trimmed szPopName
    ''' on the line whose ID equals szCode. As in SaveInfo, the stored name is everything after the
    ''' first comma, so names containing commas are copied whole.
    ''' </summary>
    Private Function updateName(ByVal szCode As String, ByVal szPopName As String) As Boolean
        On Error GoTo err_
        Dim ar() As String
        Dim arr1() As String
        Dim arr2() As String
        Dim cntArr As Integer
        Dim stream As System.IO.StreamReader
        Dim stream2 As System.IO.StreamWriter
        Dim szBuf As String
        Dim newname As String
        Dim tmpfile As String
        Dim f As String
        updateName = False
        newname = Trim(szPopName)

        tmpfile = Application.StartupPath + "\name" + extensionName
        f = Application.StartupPath + "\temp\name.temp"

        cntArr = 0
        ReDim arr1(cntArr)
        ReDim arr2(cntArr)
        stream = New System.IO.StreamReader(tmpfile)
        Do While stream.Peek() <> -1
            szBuf = stream.ReadLine()
            ar = Split(szBuf, ",")
            If ar.GetUpperBound(0) > 0 Then
                cntArr = cntArr + 1
                ReDim Preserve arr1(cntArr)
                ReDim Preserve arr2(cntArr)
                arr2(cntArr) = TrimQuotes(ar(0))
                arr1(cntArr) = TrimQuotes(Mid(szBuf, InStr(szBuf, ",") + 1))
            End If

        Loop
        stream.Close()
        stream = Nothing
        stream2 = New System.IO.StreamWriter(f, True)
        Dim ret() As String
        For ii = 1 To arr2.GetUpperBound(0)
            If arr2(ii) = szCode Then
                stream2.WriteLine(szCode + "," + newname)
            Else
                stream2.WriteLine(arr2(ii) + "," + arr1(ii))
            End If
        Next
        stream2.Close()
        Return True
err_:
        Return updateName
    End Function
    ''' <summary>
    ''' Rewrites the email file of ID,address lines into temp\email.temp, giving szCode's line the
    ''' address stremail. Every other line keeps only its first two fields, so text after a second
    ''' comma is not carried over.
    ''' </summary>
    Public Function updateEmail(ByVal szCode As String, ByVal stremail As String) As Boolean
        On Error GoTo err_
        Dim ar() As String
        Dim arr1() As String
        Dim arr2() As String
        Dim cntArr As Integer
        Dim stream As System.IO.StreamReader
        Dim stream2 As System.IO.StreamWriter
        Dim szBuf As String
        Dim tmpfile As String
        Dim f As String
        updateEmail = False

        tmpfile = Application.StartupPath + "\email" + extensionName
        f = Application.StartupPath + "\temp\email.temp"

        cntArr = 0
        ReDim arr1(cntArr)
        ReDim arr2(cntArr)

        stream = New System.IO.StreamReader(tmpfile)
        Do While stream.Peek() <> -1
            szBuf = stream.ReadLine()
            ar = Split(szBuf, ",")
            If ar.GetUpperBound(0) > 0 Then
                cntArr = cntArr + 1
                ReDim Preserve arr1(cntArr)
                ReDim Preserve arr2(cntArr)
                arr2(cntArr) = TrimQuotes(ar(0))
                arr1(cntArr) = TrimQuotes(ar(1))
            End If

        Loop
        stream.Close()
        stream = Nothing

        stream2 = New System.IO.StreamWriter(f, True)
        Dim ret() As String
        For ii = 1 To arr2.GetUpperBound(0)
            If arr2(ii) = szCode Then
                stream2.WriteLine(szCode + "," + stremail)
            Else
                stream2.WriteLine(arr2(ii) + "," + arr1(ii))
            End If
        Next

        stream2.Close()
        Return True
err_:
        Return updateEmail
    End Function

    ''' <summary>
    ''' Appends country, category ID and contact ID for a new contact straight to the live cat file,
    ''' taking the first two from the shared szRowCountry and szRowCatID.
    ''' </summary>
    Private Function AddCat(ByVal szCode As String) As Boolean
        On Error GoTo err_
        AddCat = False
        Dim newcountry As String

        Dim newcat As String

        Dim tmpfile As String
        Dim stream2 As System.IO.StreamWriter
        newcountry = szRowCountry
        newcat = szRowCatID
        tmpfile = Application.StartupPath + "\cat" + extensionName

        stream2 = New System.IO.StreamWriter(tmpfile, True)
        stream2.WriteLine(newcountry + "," + newcat + "," + szCode)
        stream2.Close()
        Return True
err_:
        Return AddCat
    End Function

    ''' <summary>
    ''' Appends country,ID for a new contact to the live cty file, taking the country from
    ''' szRowCountry.
    ''' </summary>
    Private Function AddCty(ByVal szCode As String) As Boolean
        On Error GoTo err_
        AddCty = False
        Dim newcountry As String
        Dim tmpfile As String
        Dim stream2 As System.IO.StreamWriter

        newcountry = szRowCountry
        tmpfile = Application.StartupPath + "\cty" + extensionName

        stream2 = New System.IO.StreamWriter(tmpfile, True)
        stream2.WriteLine(newcountry + "," + szCode)
        stream2.Close()
        Return True
err_:
        Return AddCty
    End Function
    ''' <summary>
    ''' Appends ID and the trimmed name to the live name file.
    ''' </summary>
    Private Function AddName(ByVal szCode As String, ByVal szPopName As String) As Boolean
        On Error GoTo err_
        AddName = False


        Dim newname As String
        Dim tmpfile As String
        Dim stream2 As System.IO.StreamWriter

        newname = Trim(szPopName)
        tmpfile = Application.StartupPath + "\name" + extensionName

        stream2 = New System.IO.StreamWriter(tmpfile, True)
        stream2.WriteLine(szCode + "," + newname)
        stream2.Close()
        Return True
err_:
        Return AddName
    End Function

    ''' <summary>
    ''' Appends ID and the address to the live email file; unlike the name, the address is not
    ''' trimmed.
    ''' </summary>
    Private Function AddEmail(ByVal szcode As String, ByVal stremail As String) As Boolean
        On Error GoTo err_
        AddEmail = False
        Dim tmpfile As String
        Dim stream2 As System.IO.StreamWriter

        tmpfile = Application.StartupPath + "\email" + extensionName

        stream2 = New System.IO.StreamWriter(tmpfile, True)
        stream2.WriteLine(szcode + "," + stremail)
        stream2.Close()
        Return True
err_:
        Return AddEmail
    End Function

    ''' <summary>
    ''' Moves each temp file saveData may have produced over its live counterpart: the four index
    ''' files and data\&lt;szId&gt;.b64. Missing temp files are skipped, so after a new contact only
    ''' the data file moves. Each copy overwrites its target before the temp file is deleted. With
    ''' no error handler, an exception passes to saveData's err_; otherwise the function returns
    ''' True.
    ''' </summary>
    Public Function copyTempFile(ByVal szId As String) As Boolean
        Dim ret As Boolean
        Dim f As String
        Dim g As String

        ret = False
        f = Application.StartupPath + "\temp\cat.temp"
        g = Application.StartupPath + "\cat" + extensionName
        If FileExists(f) Then

            Dim Src As New System.IO.FileInfo(f)
            Src.CopyTo(g, True)
            Src.Delete()
        End If
        f = Application.StartupPath + "\temp\cty.temp"
        g = Application.StartupPath + "\cty" + extensionName
        If FileExists(f) Then

            Dim Src As New System.IO.FileInfo(f)
            Src.CopyTo(g, True)
            Src.Delete()
        End If
        f = Application.StartupPath + "\temp\name.temp"
        g = Application.StartupPath + "\name" + extensionName
        If FileExists(f) Then

            Dim Src As New System.IO.FileInfo(f)
            Src.CopyTo(g, True)
            Src.Delete()
        End If
        f = Application.StartupPath + "\temp\email.temp"
        g = Application.StartupPath + "\email" + extensionName
        If FileExists(f) Then

            Dim Src As New System.IO.FileInfo(f)
            Src.CopyTo(g, True)
            Src.Delete()
        End If
        f = Application.StartupPath + "\temp\" + szId + ".temp"
        g = Application.StartupPath + "\data\" + szId + ".b64"
        If FileExists(f) Then
            Dim Src As New System.IO.FileInfo(f)
            Src.CopyTo(g, True)
            Src.Delete()
        End If
        ret = True
        Return ret
    End Function

    ''' <summary>
    ''' Order matters: loadCountry reads the ArCountry that loadCountryArray fills. The address book
    ''' itself is read by Timer1_Tick, which this enables; any exception stops the remaining steps
    ''' and is shown.
    ''' </summary>
    Private Sub frmSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            loadCaption()
            loadCountryArray()
            loadCountry()
            loadCategory()
            Me.ListView2.Items.Clear()
            Me.Timer1.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Moves checked ListView1 rows to ListView2, stamped with the selected country, category name
    ''' and category ID. Rows are visited from last to first so removing one does not shift the
    ''' indexes still to be visited.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try

            Dim ashort As Short
            Dim RowCountDes As Integer
            Dim RowCountSrc As Integer
            Dim myItems As ListViewItem
            Dim RowCountSrcTemp As Integer
            Dim lv1_lastcol1 As Integer
            Dim szName As String
            If Me.cbCategory.Text = "" Then
                MsgBox("Please select 1 category")
                Exit Sub
            End If
            RowCountDes = Me.ListView2.Items.Count + 1
            RowCountSrc = Me.ListView1.Items.Count
            For RowCountSrcTemp = RowCountSrc To 1 Step -1
                If Me.ListView1.Items(RowCountSrcTemp - 1).Checked = True Then
                    ' A name already in ListView2 under the same category gets the first free
                    ' suffix from (1) to (50): if Ann exists there, Ann(1) is tried, then Ann(2).
                    ' If all fifty are taken, the loop ends with Ann(50).
                    If LVNameExists(Me.ListView1.Items(RowCountSrcTemp - 1).SubItems(2).Text, Trim(Me.cbCategory.Text)) Then
                        For ashort = 1 To 50
                            szName = Me.ListView1.Items(RowCountSrcTemp - 1).SubItems(2).Text + "(" + CStr(ashort) + ")"
                            If Not LVNameExists(szName, Trim(Me.cbCategory.Text)) Then
                                Exit For
                            End If
                        Next
                    Else
                        szName = Me.ListView1.Items(RowCountSrcTemp - 1).SubItems(2).Text
                    End If
                    ' ListView2 layout: the text is the running number, then 1 country, 2 category
                    ' name, 3 name, 4 email, 5 to 8 the remaining ListView1 columns, and 9 the
                    ' category ID. SaveInfo and LVNameExists depend on these positions.
                    myItems = New ListViewItem
                    myItems.SubItems.Add(Trim(Me.cbCountry.Text))
                    myItems.SubItems.Add(Trim(Me.cbCategory.Text))
                    myItems.SubItems.Add(szName)
                    myItems.SubItems.Add(Me.ListView1.Items(RowCountSrcTemp - 1).SubItems(3).Text)
                    myItems.SubItems.Add(Me.ListView1.Items(RowCountSrcTemp - 1).SubItems(4).Text)
                    myItems.SubItems.Add(Me.ListView1.Items(RowCountSrcTemp - 1).SubItems(5).Text)
                    myItems.SubItems.Add(Me.ListView1.Items(RowCountSrcTemp - 1).SubItems(6).Text)
                    myItems.SubItems.Add(Me.ListView1.Items(RowCountSrcTemp - 1).SubItems(7).Text)
                    myItems.SubItems.Add(findCatID(Trim(Me.cbCategory.Text)))
                    Me.ListView2.Items.Add(myItems)
                    Me.ListView1.Items(RowCountSrcTemp - 1).Remove()
                    RowCountDes = RowCountDes + 1

                End If
            Next


            ' Clears any selection in ListView2, so btnRemove acts only on rows the user selects
            ' afterwards.
            For qrownumber = Me.ListView2.Items.Count To 1 Step -1
                Me.ListView2.Items(qrownumber - 1).Selected = False
            Next
            ' Both lists are renumbered from 1 so their number columns stay contiguous after the
            ' move.
            If Me.ListView1.Items.Count > 0 Then
                lv1_lastcol1 = 1
                For RowCountSrcTemp = 0 To Me.ListView1.Items.Count - 1

                    Me.ListView1.Items(RowCountSrcTemp).SubItems(1).Text = CStr(lv1_lastcol1)
                    lv1_lastcol1 = lv1_lastcol1 + 1

                Next
            End If

            If Me.ListView2.Items.Count > 0 Then
                lv1_lastcol1 = 1
                For RowCountSrcTemp = 0 To Me.ListView2.Items.Count - 1

                    Me.ListView2.Items(RowCountSrcTemp).Text = CStr(lv1_lastcol1)
                    lv1_lastcol1 = lv1_lastcol1 + 1

                Next
            End If
            ' Unchecking fires chkCheck_CheckedChanged, which unchecks every remaining ListView1
            ' row.
            If Me.chkCheck.Checked = True Then
                Me.chkCheck.Checked = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Moves selected ListView2 rows back into ListView1 in ListView1's column layout, dropping the
    ''' country, category and category ID. A name keeps any (n) suffix btnAdd gave it, and rows are
    ''' visited backwards for the same index reason as in btnAdd.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim RowCountDes As Integer
            Dim RowCountSrc As Integer
            Dim myItems As Object
            Dim RowCountSrcTemp As Integer
            Dim lv1_lastcol1 As Integer
            RowCountDes = Me.ListView1.Items.Count + 1
            RowCountSrc = Me.ListView2.Items.Count
            For RowCountSrcTemp = RowCountSrc To 1 Step -1
                If Me.ListView2.Items(RowCountSrcTemp - 1).Selected = True Then
                    myItems = New ListViewItem
                    ' New rows are numbered after the existing ones; the renumbering below then
                    ' makes the whole column contiguous.
                    myItems.SubItems.Add(RowCountDes)
                    myItems.SubItems.Add(Me.ListView2.Items(RowCountSrcTemp - 1).SubItems(3).Text)
                    myItems.SubItems.Add(Me.ListView2.Items(RowCountSrcTemp - 1).SubItems(4).Text)
                    myItems.SubItems.Add(Me.ListView2.Items(RowCountSrcTemp - 1).SubItems(5).Text)
                    myItems.SubItems.Add(Me.ListView2.Items(RowCountSrcTemp - 1).SubItems(6).Text)
                    myItems.SubItems.Add(Me.ListView2.Items(RowCountSrcTemp - 1).SubItems(7).Text)
                    myItems.SubItems.Add(Me.ListView2.Items(RowCountSrcTemp - 1).SubItems(8).Text)
                    Me.ListView1.Items.Add(myItems)
                    Me.ListView2.Items(RowCountSrcTemp - 1).Remove()
                    RowCountDes = RowCountDes + 1

                End If
            Next

            If Me.ListView2.Items.Count > 0 Then
                lv1_lastcol1 = 1
                For RowCountSrcTemp = 0 To Me.ListView2.Items.Count - 1

                    Me.ListView2.Items(RowCountSrcTemp).Text = CStr(lv1_lastcol1)
                    lv1_lastcol1 = lv1_lastcol1 + 1

                Next
            End If
            If Me.ListView1.Items.Count > 0 Then
                lv1_lastcol1 = 1
                For RowCountSrcTemp = 0 To Me.ListView1.Items.Count - 1

                    Me.ListView1.Items(RowCountSrcTemp).SubItems(1).Text = CStr(lv1_lastcol1)
                    lv1_lastcol1 = lv1_lastcol1 + 1

                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to import an empty ListView2. Otherwise it runs the import and exits the application
    ''' whether the import succeeds or not.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim rc As Boolean
        If Me.ListView2.Items.Count = 0 Then
            MsgBox(LoadAString(590), MsgBoxStyle.Exclamation, LoadAString(301))
            Exit Sub
        End If
        rc = ImportAddress()
        If rc = True Then
            MsgBox(LoadAString(556), MsgBoxStyle.Information, LoadAString(308))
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
    ''' Checks or unchecks every ListView1 row to match the box, including when btnAdd unchecks it.
    ''' </summary>
    Private Sub chkCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCheck.CheckedChanged
        If Me.chkCheck.Checked Then
            For rowcount = 0 To Me.ListView1.Items.Count - 1
                Me.ListView1.Items(rowcount).Checked = True
            Next
        Else
            For rowcount = 0 To Me.ListView1.Items.Count - 1
                Me.ListView1.Items(rowcount).Checked = False
            Next

        End If
    End Sub

    ''' <summary>
    ''' Sorts ListView1 by the clicked column, reversing direction when the same column is clicked
    ''' again. It then rewrites column 1 as 1, 2, 3 in the new order so the numbers follow the
    ''' displayed rows. Column 2 maps to itself, like every other column.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        Try
            Dim xColumn As Integer
            Dim ln_Col As Integer
            Dim ln_count As Integer
            Select Case e.Column
                Case Is = 2
                    xColumn = 2
                Case Else
                    xColumn = e.Column
            End Select
            If xColumn = Me.lvwColumnSorter.SortColumn Then
                ' Reverse the current sort direction for this column.
                If Me.lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending Then
                    Me.lvwColumnSorter.Order = Windows.Forms.SortOrder.Descending
                Else
                    Me.lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                Me.lvwColumnSorter.SortColumn = xColumn
                Me.lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
            ' Perform the sort with these new sort options.
            Me.ListView1.Sort()
            ln_Col = 1
            For ln_count = 0 To Me.ListView1.Items.Count - 1
                Me.ListView1.Items(ln_count).SubItems(1).Text = ln_Col
                ln_Col = ln_Col + 1
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Initial ascending sort by the name column, followed by the same renumbering a column click
    ''' does.
    ''' </summary>
    Private Sub SortListView()
        Me.lvwColumnSorter.SortColumn = 2
        Me.lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
        ' Perform the sort with these new sort options.
        Me.ListView1.Sort()
        Dim ln_count As Integer
        Dim ln_Col As Integer
        ln_Col = 1
        For ln_count = 0 To Me.ListView1.Items.Count - 1
            Me.ListView1.Items(ln_count).SubItems(1).Text = ln_Col
            ln_Col = ln_Col + 1
        Next
    End Sub
    ''' <summary>
    ''' Disabled first so this runs only once. The sorter must be installed before sorting, because
    ''' ListView1.Sort orders items with ListViewItemSorter. If no contacts were listed, it warns
    ''' and closes the form, and sync_Closed then ends the application.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Timer1.Enabled = False

        Dim bl As Boolean
        bl = FillList()
        If bl = False Then
            boolFail = True
            Exit Sub
        End If
        Me.ListView1.ListViewItemSorter = Me.lvwColumnSorter
        Me.SortListView()
        If Me.ListView1.Items.Count <= 0 Then
            MsgBox(LoadAString(611), MsgBoxStyle.Exclamation, LoadAString(300))
            boolFail = True
            Me.Close()
        Else
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' True when ListView2 already has a row whose column 2 equals szCatName and whose column 3
    ''' equals szName; btnAdd uses it to pick a free name.
    ''' </summary>
    Private Function LVNameExists(ByVal szName As String, ByVal szCatName As String) As Boolean
        LVNameExists = False
        Dim iRowCount As Integer

        iRowCount = Me.ListView2.Items.Count
        If ListView2.Items.Count > 0 Then
            For loopcount = iRowCount To 1 Step -1
                If ListView2.Items(loopcount - 1).SubItems(2).Text = szCatName Then
                    If ListView2.Items(loopcount - 1).SubItems(3).Text = szName Then
                        LVNameExists = True
                        Exit Function
                    End If
                End If
            Next
        End If
        LVNameExists = False

    End Function

    ''' <summary>
    ''' Closing this form, whether from Cancel, an empty or failed fill, or the window itself, ends
    ''' the whole application.
    ''' </summary>
    Private Sub sync_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Application.Exit()
    End Sub

End Class
