' Windows form that imports contacts from a comma-separated file into local index files and
' per-contact record files. A timer tick after load reads the chosen file into ListView1, one row
' per line after the first. The user ticks rows and picks a country and category, and btnAdd moves
' those rows to ListView2; btnRemove can move them back. On OK, SaveInfo loads the name and cat
' index files into the class arrays and hands each ListView2 row to saveData. saveData either
' rewrites a matching contact through temp copies or appends a new GUID-keyed contact. The row's
' country and category ID reach the index helpers through szRowCountry and szRowCatID, so saveData
' must set those fields before calling any helper.
Option Strict Off
Option Explicit On
Public Class syncIncredi

	''' <summary>
	''' Path of the import file picked in openFile, trimmed; Fillinfo opens its reader on this path.
	''' </summary>
	Dim strYahooDest As String
	''' <summary>
	''' Parallel lists filled by loadCategory from index 1, with slot 0 left empty; findCatID maps a
	''' name in arCatName to the ID at the same index in arCatID.
	''' </summary>
	Dim arCatName() As String
	Dim arCatID() As String
	''' <summary>
	''' Country names from the country file, one per non-blank line, starting at index 1;
	''' loadCountry copies them into cbCountry.
	''' </summary>
	Dim ArCountry() As String
	''' <summary>
	''' Parallel columns of the name index read in SaveInfo, starting at index 1; NameFound searches
	''' arName and takes the ID at the same index.
	''' </summary>
	Dim arID() As String
	Dim arName() As String
	''' <summary>
	''' Parallel columns of the cat index read in SaveInfo (country, category ID, contact ID),
	''' starting at index 1 and matched in NameFound.
	''' </summary>
	Dim arCountry1() As String
	Dim arCat() As String
	Dim arID2() As String
	''' <summary>
	''' Country and category ID of the row saveData is handling. updateCat, updateCty, AddCat and
	''' AddCty read these instead of taking parameters, so after SaveInfo finishes they still hold
	''' the last row's values.
	''' </summary>
	Dim szRowCountry As String
	Dim szRowCatID As String

    'Declare a ListViewItemComparer.
    Private lvwColumnSorter As New ListViewColumnSorter

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub LoadCaption()
        ' Each caption is replaced only when its resource string is non-blank, so a missing string
        ' leaves the designer text in place. The same index is reused wherever the same label
        ' appears, for example 500 and 532 for the name and email columns of both lists.
        If Trim(modLoadResLicense.LoadAString(315)) <> "" Then Me.Text = modLoadResLicense.LoadAString(315)
        'Listview1 caption
        If Trim(modLoadResLicense.LoadAString(500)) <> "" Then Me.ListView1.Columns(2).Text = modLoadResLicense.LoadAString(500)
        If Trim(modLoadResLicense.LoadAString(532)) <> "" Then Me.ListView1.Columns(3).Text = modLoadResLicense.LoadAString(532)
        'Listview2 caption
        If Trim(modLoadResLicense.LoadAString(508)) <> "" Then Me.ListView2.Columns(1).Text = modLoadResLicense.LoadAString(508)   'Country
        If Trim(modLoadResLicense.LoadAString(501)) <> "" Then Me.ListView2.Columns(2).Text = modLoadResLicense.LoadAString(501)  'Category
        If Trim(modLoadResLicense.LoadAString(500)) <> "" Then Me.ListView2.Columns(3).Text = modLoadResLicense.LoadAString(500)  'Name
        If Trim(modLoadResLicense.LoadAString(532)) <> "" Then Me.ListView2.Columns(4).Text = modLoadResLicense.LoadAString(532)  'Email
        If Trim(modLoadResLicense.LoadAString(100)) <> "" Then Me.btnOk.Text = modLoadResLicense.LoadAString(100)
        If Trim(modLoadResLicense.LoadAString(101)) <> "" Then Me.btnCancel.Text = modLoadResLicense.LoadAString(101)
        If Trim(modLoadResLicense.LoadAString(115)) <> "" Then Me.btnAdd.Text = modLoadResLicense.LoadAString(115)
        If Trim(modLoadResLicense.LoadAString(157)) <> "" Then Me.btnRemove.Text = modLoadResLicense.LoadAString(157)
        ' The %username token in the resource text is replaced with szUserName, and
        ' CompareMethod.Text makes the match case-insensitive, so %UserName is replaced too.
        If Trim(modLoadResLicense.LoadAString(571)) <> "" Then Me.lbSelect.Text = Replace(modLoadResLicense.LoadAString(571), "%username", szUserName, , , CompareMethod.Text)
        If Trim(modLoadResLicense.LoadAString(508)) <> "" Then Me.lbCountry.Text = modLoadResLicense.LoadAString(508)
        If Trim(modLoadResLicense.LoadAString(501)) <> "" Then Me.lbCategory.Text = modLoadResLicense.LoadAString(501)
        If Trim(modLoadResLicense.LoadAString(573)) <> "" Then Me.lbFinal.Text = modLoadResLicense.LoadAString(573)
        If Trim(modLoadResLicense.LoadAString(572)) <> "" Then Me.chkCheck.Text = modLoadResLicense.LoadAString(572)
    End Sub
    '****************************************
    'Function to fill up the info
    '****************************************
    Private Function Fillinfo() As Boolean
        ' Asks for the file, then reads it line by line and treats the first line as a header.
        ' Each remaining line becomes one ListView1 row, with fields taken from fixed positions
        ' after splitting on commas. Values pass through the shared propInfo structure before
        ' being copied into the row. Returns True once the whole file is read. An error shows its
        ' message and returns False, and an empty path returns the default False without a
        ' message.
        On Error GoTo ErrorHandler
        Dim arInfo() As String
        Dim i As Integer
        Dim iOrder As Integer
        Dim T As String
        Dim tmpCheck As Boolean
        Dim x As Integer
        Dim iNo As Integer
        Dim C As System.IO.StreamReader
        Dim strtext As String
        Dim fname As String
        Dim iName As Integer
        Dim iTeloffice As Integer
        Dim iMobile As Integer
        Dim iCompany As Integer
        Dim iTelHome As Integer
        Dim iFaxNo As Integer
        Dim iEmail As Integer
        Dim iNotes As Integer
        Dim iJobtitle As Integer
        Dim iTeloffice2 As Integer
        Dim iTelHome2 As Integer
        Dim iAddress1 As Integer
        Dim iAddress2 As Integer
        Dim iPostcode As Integer
        Dim iCity As Integer
        Dim iCity2 As String
        Dim iState As String
        Dim szAddress1 As String
        Dim szAddress2 As String
        Dim szPostCode As String
        Dim szCity As String
        Dim szCity2 As String
        Dim szState As String

        ' On cancel, openFile asks the application to exit and returns no path; Trim turns that
        ' into an empty string, which the check below uses to stop.
        Dim strYahooFile As String = openFile()
        strYahooDest = Trim(strYahooFile)

        If Trim(strYahooDest) = "" Then Exit Function

        ' Zero-based field positions in each split line; for example, position 3 is the name and
        ' position 9 the email. Position 0 is never read, because the field loop starts at 1.
        iName = 3
        iTeloffice = 8
        iTeloffice2 = 17
        iMobile = 15
        iCompany = 14
        iTelHome = 18
        iTelHome2 = 24
        iFaxNo = 4
        iJobtitle = 6
        iEmail = 9
        iNotes = 10
        iAddress1 = 11
        ' iCity2 and iState are declared as strings, so the comparisons below convert them with
        ' CDbl before matching them against x.
        iCity2 = 12
        iState = 13
        ' tmpCheck is False only while the first line is handled, so that line produces no row and
        ' is treated as a header.
        tmpCheck = False

        C = New System.IO.StreamReader(strYahooDest)


        Do While C.Peek <> -1
            strtext = C.ReadLine
            modGeneral.ClearCache()
            If tmpCheck = True Then
                ' iNo counts data rows from 1 and becomes the row number in SubItems(1).
                iNo = iNo + 1

                ' Split breaks on every comma, including commas inside quoted fields, and such a
                ' comma moves every later field to a higher position.
                arInfo = Split(strtext, ",")
                ' These three address parts are cleared for each line, so a line shorter than
                ' position 13 leaves them empty instead of keeping the previous line's values.
                szAddress1 = "" : szCity2 = "" : szState = ""

                ' UBound(arInfo) is the last field index, so when a line has fewer fields than a
                ' position, that line sets nothing at the position.
                For x = 1 To UBound(arInfo)

                    If x = iName Then
                        propInfo.szName = arInfo(x)
                    End If

                    If x = iEmail Then
                        propInfo.szMail = arInfo(x)
                    End If

                    If x = iTeloffice Then
                        propInfo.szTelNo1 = arInfo(x)
                    End If

                    If x = iTeloffice2 Then
                        propInfo.szTelNo2 = arInfo(x)
                    End If

                    If x = iMobile Then
                        propInfo.szMobile = arInfo(x)
                    End If

                    If x = iFaxNo Then
                        propInfo.szFaxNo = arInfo(x)
                    End If

                    If x = iCompany Then
                        propInfo.szCompany = arInfo(x)
                    End If

                    If x = iJobtitle Then
                        propInfo.szDesignation = arInfo(x)
                    End If

                    If x = iPostcode Then
                        szPostCode = arInfo(x)
                        If szPostCode <> "" Then
                            szPostCode = szPostCode
                        End If
                    End If

                    If x = iCity Then
                        szCity = arInfo(x)
                        If szCity <> "" Then
                            szCity = szCity
                        End If
                    End If

                    ' Each address part gets its own separator: the street at position 11 ends
                    ' with a period, the city at position 12 with a comma, and the state at
                    ' position 13 with a period.
                    If x = iAddress1 Then
                        szAddress1 = arInfo(x)
                        If szAddress1 <> "" Then
                            szAddress1 = szAddress1 & "."
                        End If
                    End If

                    If x = CDbl(iCity2) Then
                        szCity2 = arInfo(x)
                        If szCity2 <> "" Then
                            szCity2 = szCity2 & ","
                        End If
                    End If

                    If x = CDbl(iState) Then
                        szState = arInfo(x)
                        If szState <> "" Then
                            szState = szState & "."
                        End If
                    End If

                    ' The address is rebuilt on every field pass, so the value left after the last
                    ' field is the one used. Example: street 12 Main St, city Springfield and
                    ' state IL give Springfield,12 Main St.IL. when the postcode and city parts
                    ' are empty.
                    propInfo.szAddr = Trim(szPostCode & szCity & szCity2 & szAddress1 & szState)

                    If x = iNotes Then
                        ' Notes pass through FilterString, and a period is added when the raw
                        ' field is non-blank.
                        propInfo.szNotes = modGeneral.FilterString(arInfo(x))
                        If Trim(arInfo(x)) <> "" Then
                            propInfo.szNotes = Trim(propInfo.szNotes) & "."
                        End If
                    End If

                    ' A contact without a name is listed under its email. The check runs on every
                    ' pass, so it sees this line's email once position 9 has been read.
                    If propInfo.szName = "" Then
                        propInfo.szName = propInfo.szMail
                    End If

                Next

                ' ListView1 layout: the item text is blank, and SubItems 1 to 11 hold the number,
                ' name, email, tel1, notes, company, designation, tel2, mobile, fax and address.
                ' btnAdd and btnRemove read and write these positions.
                Dim lv As New ListViewItem

                lv.SubItems.Add(iNo)
                lv.SubItems.Add(propInfo.szName)
                lv.SubItems.Add(propInfo.szMail)
                lv.SubItems.Add(propInfo.szTelNo1)
                lv.SubItems.Add(propInfo.szNotes)
                lv.SubItems.Add(propInfo.szCompany)
                lv.SubItems.Add(propInfo.szDesignation)
                lv.SubItems.Add(propInfo.szTelNo2)
                lv.SubItems.Add(propInfo.szMobile)
                lv.SubItems.Add(propInfo.szFaxNo)
                lv.SubItems.Add(propInfo.szAddr)

                Me.ListView1.Items.Add(lv)
            End If

            If tmpCheck = False Then tmpCheck = True
        Loop

        C.Close()
        C = Nothing
        Fillinfo = True
        Exit Function

ErrorHandler:
        MsgBox(Err.Description)
        Fillinfo = False

    End Function


    '********************************************************************************
    'Function ini country , Add all country to the combo box
    '********************************************************************************
    Private Function loadCountryArray()
        ' Fills ArCountry from the country file in the start-up folder, trimming each line,
        ' skipping blank ones and starting at index 1. If the file is missing,
        ' modCountry.WriteCountryFile is asked to create it; if it is still missing, ArCountry
        ' keeps only the empty slot 0. The function declares no return type and assigns no value,
        ' so callers use only the array it fills.
        Dim strFn As String
        Dim iNo As Integer
        Dim strtext As String
        Dim SReader As System.IO.StreamReader

        iNo = 0

        strFn = System.Windows.Forms.Application.StartupPath & "\country" & modGeneral.extensionName

        ' ReDim with iNo at 0 resets ArCountry to the single slot 0 before any entry is added.
        ReDim ArCountry(iNo)
        If Not modGeneral.FileExists(strFn) Then Call modCountry.WriteCountryFile(strFn)
        If Not modGeneral.FileExists(strFn) Then Exit Function

        SReader = New System.IO.StreamReader(strFn)
        Do While SReader.Peek <> -1
            strtext = SReader.ReadLine
            If Trim(strtext) <> "" Then
                iNo = iNo + 1
                ReDim Preserve ArCountry(iNo)
                ArCountry(iNo) = Trim(strtext)
            End If
        Loop
        SReader.Close()
        SReader = Nothing
    End Function

    '********************************************************************************
    'Load The Category Combo
    '********************************************************************************
    Private Function loadCategory()
        ' Reads category lines of the form name,ID, the shape the '1,364' comment shows, into
        ' arCatName and arCatID from index 1, and adds each name to cbCategory. Lines without a
        ' comma are skipped, and nothing is loaded when the file is missing.
        Dim strFn As String
        strFn = System.Windows.Forms.Application.StartupPath & "\category" & modGeneral.extensionName

        Dim i As Integer
        Dim j As Integer
        Dim arCat() As String
        Dim strtext As String
        Dim SR As System.IO.StreamReader
        Dim szCoName As String
        Dim szId As String
        Dim arTmp() As String

        If Not modGeneral.FileExists(strFn) Then Exit Function

        i = 0

        ReDim arCatName(i)
        ReDim arCatID(i)

        SR = New System.IO.StreamReader(strFn)

        Do While SR.Peek <> -1
            strtext = SR.ReadLine
            '1,364
            arTmp = Split(strtext, ",")
            If arTmp.GetUpperBound(0) > 0 Then
                i = i + 1
                ReDim Preserve arCatName(i)
                ReDim Preserve arCatID(i)
                arCatName(i) = TrimQuotes(arTmp(0))
                arCatID(i) = TrimQuotes(arTmp(1))
                cbCategory.Items.Add(arCatName(i))
            End If
            ' Because cbCategory sorts its items, a combo index no longer matches the array index,
            ' so findCatID looks the ID up by name instead.
            cbCategory.Sorted = True
        Loop
        SR.Close()
        SR = Nothing
    End Function

    '********************************************************************************
    'Function Select the correct Country from combo Country
    '********************************************************************************
    Private Sub loadCountry()
        ' Fills cbCountry from ArCountry and preselects the country saved under Setting/Country in
        ' setting.ini. ArCountry starts at 1 and the combo at 0, so a match at ArCountry(3)
        ' selects index 2; without a match the first country is selected. loadCountryArray must
        ' run first.
        Dim i As Integer
        Dim x As Integer
        Dim szCountry As String
        ' With no saved value, ReadINI returns the default 0, which matches no country unless a
        ' country line reads 0, so the first entry is selected.
        szCountry = ModIniFile.ReadINI("Setting", "Country", 0, System.Windows.Forms.Application.StartupPath & "\setting.ini")
        i = 0

        For x = 1 To ArCountry.GetUpperBound(0)
            cbCountry.Items.Add(ArCountry(x))

            If ArCountry(x) = szCountry Then i = x
        Next

        If i > 0 Then
            cbCountry.SelectedIndex = i - 1
        Else
            cbCountry.SelectedIndex = 0
        End If

    End Sub

    '********************************************************************************
    'Function Get directory path
    '********************************************************************************
    Private Function GetPath() As String
        ' Shows a folder picker titled with resource string 303 that allows new folders. Returns
        ' the chosen path, or an empty string when the dialog is not confirmed.
        Dim strPath As New System.Windows.Forms.FolderBrowserDialog
        strPath.Description = modLoadResLicense.LoadAString(303)
        strPath.ShowNewFolderButton = True
        If strPath.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            GetPath = strPath.SelectedPath
        Else
            GetPath = ""
        End If
    End Function

    '********************************************************************************
    'Function to Open File
    '********************************************************************************
    Private Function openFile() As String
        ' Lets the user pick one .csv file and returns its full path. On cancel it calls
        ' Application.Exit and returns without assigning a value, so the caller gets no path.
        Dim OFD As New System.Windows.Forms.OpenFileDialog
        With OFD
            .Filter = "csv files (*.csv)|*.csv"
            .FilterIndex = 2
            .RestoreDirectory = True
            .Multiselect = False
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                openFile = .FileName
            Else
                System.Windows.Forms.Application.Exit()
            End If
        End With
    End Function
    '*****************************************************
    'Function to find the category ID
    '*****************************************************
    Private Function findCatID(ByVal szCatName As String)

        ' Returns the ID stored at the same index as the first exact, case-sensitive name match in
        ' arCatName, or nothing when no name matches. btnAdd uses the result to fill ListView2
        ' SubItems(9).
        Dim X As Integer
        Dim E As Exception

        Try

            For X = 1 To arCatName.GetUpperBound(0)
                If arCatName(X) = szCatName Then
                    findCatID = arCatID(X)
                    Exit For
                End If
            Next X

        Catch E
            MsgBox(E.Message)
        End Try
    End Function
    '**************************************************
    'Function to import the data into the temp folder
    '**************************************************
    Private Function ImportAddress() As Boolean
        ' Shows the progress bar, then hands the work to SaveInfo. Returns True only when SaveInfo
        ' does, and hides the bar on failure; a raised error jumps to ExitAddress and returns
        ' False.
        On Error GoTo ExitAddress
        Dim strAddressContact As String
        ImportAddress = False

        ProgressBar1.Visible = True
        ProgressBar1.Value = 1

        If Not SaveInfo() Then
            ProgressBar1.Visible = False
            Exit Function
        End If

        ImportAddress = True
        Exit Function

ExitAddress:
    End Function

    '**********************************************
    'Function to save the info
    '**********************************************
    Private Function SaveInfo() As Boolean
        ' Saves every ListView2 row through saveData. saveData reports its own errors, and a
        ' contact that fails ends the loop with False. A raised error here returns False.
        On Error GoTo ErrorHandler
        Dim SR As System.IO.StreamReader
        Dim szName, sareadline As String
        Dim szIdxFile, szIdyFile, szLine As String
        Dim x As Integer
        Dim I As Integer
        Dim PropInfo As INFOPROPERTIES

        SaveInfo = False

        ' Both index files must already exist: a StreamReader on a missing file raises, which
        ' sends control to the handler and returns False.
        szIdxFile = System.Windows.Forms.Application.StartupPath & "\name" & modGeneral.extensionName
        szIdyFile = System.Windows.Forms.Application.StartupPath & "\cat" & modGeneral.extensionName

        ProgressBar1.Minimum = 0
        ' The bar runs from 0 to the ListView2 row count and moves after each saved row.
        ProgressBar1.Maximum = ListView2.Items.Count
        ProgressBar1.Value = 0

        Dim arTmp() As String

        x = 0

        ReDim arID(x)
        ReDim arName(x)

        SR = New System.IO.StreamReader(szIdxFile)

        Do While SR.Peek <> -1
            sareadline = SR.ReadLine
            '1,364
            arTmp = Split(sareadline, ",")
            If arTmp.GetUpperBound(0) > 0 Then
                x = x + 1
                ReDim Preserve arID(x)
                ReDim Preserve arName(x)
                arID(x) = TrimQuotes(arTmp(0))
                ' The name is everything after the first comma, so a name containing commas stays
                ' whole; the '1,364' shape gives ID 1 and name 364.
                arName(x) = TrimQuotes(Mid(sareadline, InStr(sareadline, ",") + 1))
            End If
        Loop

        SR.Close()
        SR = Nothing

        Dim arTmp2() As String

        x = 0

        ReDim arCountry1(x)
        ReDim arCat(x)
        ReDim arID2(x)

        SR = New System.IO.StreamReader(szIdyFile)

        ' Cat index lines hold country, category ID and contact ID, as updateCat and AddCat write
        ' them; arID2 holds the contact ID that NameFound links back to arID.
        Do While SR.Peek <> -1
            sareadline = SR.ReadLine
            '1,364
            arTmp2 = Split(sareadline, ",")
            If arTmp2.GetUpperBound(0) > 0 Then
                x = x + 1
                ReDim Preserve arCountry1(x)
                ReDim Preserve arCat(x)
                ReDim Preserve arID2(x)
                arCountry1(x) = TrimQuotes(arTmp2(0))
                arCat(x) = TrimQuotes(arTmp2(1))
                arID2(x) = TrimQuotes(arTmp2(2))
            End If
        Loop

        SR.Close()
        SR = Nothing

        ' Columns read here follow btnAdd's ListView2 layout. The arrays above are read once
        ' before this loop, so contacts appended during the loop are not seen by NameFound when
        ' later rows are checked.
        For I = 0 To ListView2.Items.Count - 1
            ' DoEvents lets the form repaint the progress bar between rows.
            Application.DoEvents()
            ClearCache()
            PropInfo.szName = ListView2.Items(I).SubItems(3).Text
            PropInfo.szMail = ListView2.Items(I).SubItems(4).Text
            PropInfo.szTelNo1 = ListView2.Items(I).SubItems(5).Text
            PropInfo.szNotes = ListView2.Items(I).SubItems(6).Text
            PropInfo.szCompany = ListView2.Items(I).SubItems(7).Text
            PropInfo.szDesignation = ListView2.Items(I).SubItems(8).Text
            PropInfo.dwCountry = ListView2.Items(I).SubItems(1).Text
            PropInfo.szCategory = ListView2.Items(I).SubItems(9).Text
            PropInfo.szTelNo2 = ListView2.Items(I).SubItems(10).Text
            PropInfo.szMobile = ListView2.Items(I).SubItems(11).Text
            PropInfo.szFaxNo = ListView2.Items(I).SubItems(12).Text
            PropInfo.szAddr = ListView2.Items(I).SubItems(13).Text

            If saveData(PropInfo) = False Then Exit Function
            ProgressBar1.Value = I
        Next

        SaveInfo = True

        Exit Function

ErrorHandler:
        SaveInfo = False

    End Function

    ''' <summary>
    ''' Writes one contact. The record goes first to temp\ID.temp, and copyTempFile later moves it
    ''' to data\ID.b64. For an existing contact the update helpers rewrite the index lines into temp
    ''' copies; for a new contact the Add helpers append lines straight to the index files. An error
    ''' shows 'error for save' and returns False.
    ''' </summary>
    Private Function saveData(ByVal propInfo0 As INFOPROPERTIES) As Boolean
        On Error GoTo ErrorHandler
        Dim temp As String
        Dim found As Boolean
        Dim szId As String
        Dim strFn As String

        saveData = False
        ' These fields must be set before the update and Add helpers run, because those helpers
        ' read them for the country and category ID.
        szRowCountry = Trim(propInfo0.dwCountry)
        szRowCatID = propInfo0.szCategory

        ' A contact already indexed under the same name, category ID and the row's own country
        ' keeps its ID, and its record and index lines are replaced. Any other contact
        ' gets a new GUID.
        found = NameFound(propInfo0.szName, temp, propInfo0.szCategory, szRowCountry)

        If found = False Then
            szId = modGeneral.GUID()
        Else
            szId = temp
        End If


        ' The temp folder is created when it is missing, because every writer below opens a file
        ' inside it.
        If FileExists(System.Windows.Forms.Application.StartupPath & "\temp") = True Then
            strFn = System.Windows.Forms.Application.StartupPath & "\temp\" & szId & ".temp"
        Else
            System.IO.Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath & "\temp\")
            strFn = System.Windows.Forms.Application.StartupPath & "\temp\" & szId & ".temp"
        End If

        If found = True Then
            Call LoadInfo(szId)
            ' The writer appends, so the record is the file's only block only when no earlier
            ' temp\ID.temp is left; copyTempFile deletes that file after copying it.
            Dim SWriter As New System.IO.StreamWriter(strFn, True)

            ' The record is INI-shaped under [Setting] and uses the keys LoadInfo reads back.
            SWriter.WriteLine("[Setting]")
            SWriter.WriteLine("infoid=" & szId)
            SWriter.WriteLine("infoname=" & propInfo0.szName)
            SWriter.WriteLine("country=" & propInfo0.dwCountry)
            SWriter.WriteLine("category=" & propInfo0.szCategory)
            SWriter.WriteLine("tel1=" & propInfo0.szTelNo1)
            ' The list rows carry no extensions, so ext1 and ext2 keep the stored ones LoadInfo read.
            SWriter.WriteLine("ext1=" & propInfo.szExt1)
            SWriter.WriteLine("tel2=" & propInfo0.szTelNo2)
            SWriter.WriteLine("ext2=" & propInfo.szExt2)
            SWriter.WriteLine("mobile=" & propInfo0.szMobile)
            SWriter.WriteLine("fax=" & propInfo0.szFaxNo)
            SWriter.WriteLine("company=" & propInfo0.szCompany)
            SWriter.WriteLine("designation=" & propInfo0.szDesignation)
            SWriter.WriteLine("addr=" & propInfo0.szAddr)
            SWriter.WriteLine("notes=" & propInfo0.szNotes)
            SWriter.WriteLine("mail=" & propInfo0.szMail)
            SWriter.Close()

            'update "cat.dat" 
            Call updateCat(szId)
            'update "city.dat" 
            Call updateCty(szId)
            'update "name.dat" 
            Call updateName(szId, propInfo0.szName)

            ' Each update helper writes a full copy of its index with this contact's lines
            ' replaced, and copyTempFile then swaps those copies in.
            Call updateEmail(szId, propInfo0.szMail)

            ' The existing-contact branch skips the append path and goes straight to copying.
            GoTo UpdateFinish
        End If

        ' A new contact gets empty extensions, because the list rows carry none.
        Dim SWriter2 As New System.IO.StreamWriter(strFn, True)

        SWriter2.WriteLine("[Setting]")
        SWriter2.WriteLine("infoid=" & szId)
        SWriter2.WriteLine("infoname=" & propInfo0.szName)
        SWriter2.WriteLine("country=" & propInfo0.dwCountry)
        SWriter2.WriteLine("category=" & propInfo0.szCategory)
        SWriter2.WriteLine("tel1=" & propInfo0.szTelNo1)
        SWriter2.WriteLine("ext1=")
        SWriter2.WriteLine("tel2=" & propInfo0.szTelNo2)
        SWriter2.WriteLine("ext2=")
        SWriter2.WriteLine("mobile=" & propInfo0.szMobile)
        SWriter2.WriteLine("fax=" & propInfo0.szFaxNo)
        SWriter2.WriteLine("company=" & propInfo0.szCompany)
        SWriter2.WriteLine("designation=" & propInfo0.szDesignation)
        SWriter2.WriteLine("addr=" & propInfo0.szAddr)
        SWriter2.WriteLine("notes=" & propInfo0.szNotes)
        SWriter2.WriteLine("mail=" & propInfo0.szMail)
        SWriter2.Close()

        'update "cat.dat" 
        Call AddCat(szId)
        'update "city.dat" 
        Call AddCty(szId)
        'update "name.dat" 
        Call AddName(szId, propInfo0.szName)
        ' Appending directly means the index files change at once, before the record itself is
        ' copied into the data folder.
        Call AddEmail(szId, propInfo0.szMail)

UpdateFinish:

        ' copyTempFile moves the record and any index copies into place, and the function returns
        ' True once it reaches this point.
        saveData = copyTempFile(szId)
        saveData = True

        Exit Function
ErrorHandler:
        MsgBox("error for save")
    End Function
    '*********************************************************
    'Function to find out is the name found
    '*********************************************************
    Private Function NameFound(ByVal szName As String, ByRef szId As String, ByVal szCategory As String, ByVal szCountry As String) As Boolean
        ' Compares the name with arName case-insensitively. For each matching ID, it looks for a
        ' cat index line with that contact ID whose category ID and country equal the given ones
        ' exactly. Example: Ann with ID k1 and a cat line France,3,k1 matches category 3 with
        ' France, but not category 4. Returns True at the first full match, with szId holding the
        ' ID. Resume Next skips any errors.
        On Error Resume Next
        Dim x As Integer
        Dim I As Integer
        Dim Y As Integer
        Dim z As Integer

        NameFound = False

        szId = ""

        ' szId is also set on a name-only match, but saveData uses it only when True comes back.
        For x = 0 To UBound(arName)
            If UCase(arName(x)) = UCase(szName) Then
                szId = arID(x)
                For I = 0 To UBound(arID2)
                    If TrimQuotes(arID2(I)) = szId Then
                        Y = I

                        If TrimQuotes(arCat(I)) = szCategory Then
                            If TrimQuotes(arCountry1(I)) = szCountry Then
                                NameFound = True

                                Exit Function

                            End If
                        End If
                    End If
                Next I
            End If
        Next x
    End Function

    '****************************************************
    'Function to do the data loading into propInfo
    '****************************************************
    Private Function LoadInfo(ByVal szId As String) As Boolean
        ' Reads the stored record data\ID.b64 into the shared modGeneral.propInfo, one [Setting]
        ' key at a time through ReadINI. Returns False without reading when Dir finds no such
        ' file, and returns False on any error.
        On Error GoTo ErrorHandler
        LoadInfo = False
        Dim strFn As String
        Dim fname As String
        fname = System.Windows.Forms.Application.StartupPath & "\data\" & szId & ".b64"
        ' Passing ReadOnly, Hidden and Archive to Dir includes files with those attributes in the
        ' search, so such records are still found.
        If Dir(fname, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.Archive) = "" Then
            Exit Function
        End If

        ' Each key falls back to an empty string when it is absent from the record.
        modGeneral.propInfo.szId = ModIniFile.ReadINI("Setting", "infoid", "", fname)
        modGeneral.propInfo.szName = ModIniFile.ReadINI("Setting", "infoname", "", fname)
        modGeneral.propInfo.szCategory = ModIniFile.ReadINI("Setting", "category", "", fname)
        modGeneral.propInfo.dwCountry = ModIniFile.ReadINI("Setting", "country", "", fname)
        modGeneral.propInfo.szTelNo1 = ModIniFile.ReadINI("Setting", "tel1", "", fname)
        modGeneral.propInfo.szExt1 = ModIniFile.ReadINI("Setting", "ext1", "", fname)
        modGeneral.propInfo.szTelNo2 = ModIniFile.ReadINI("Setting", "tel2", "", fname)
        modGeneral.propInfo.szExt2 = ModIniFile.ReadINI("Setting", "ext2", "", fname)
        modGeneral.propInfo.szMobile = ModIniFile.ReadINI("Setting", "mobile", "", fname)
        modGeneral.propInfo.szFaxNo = ModIniFile.ReadINI("Setting", "fax", "", fname)
        modGeneral.propInfo.szCompany = ModIniFile.ReadINI("Setting", "company", "", fname)
        modGeneral.propInfo.szDesignation = ModIniFile.ReadINI("Setting", "designation", "", fname)
        modGeneral.propInfo.szAddr = ModIniFile.ReadINI("Setting", "addr", "", fname)
        modGeneral.propInfo.szNotes = ModIniFile.ReadINI("Setting", "notes", "", fname)
        modGeneral.propInfo.szMail = ModIniFile.ReadINI("Setting", "mail", "", fname)

        LoadInfo = True

        Exit Function
ErrorHandler:

        LoadInfo = False

    End Function
    '*********************************************************
    'Sub to update the category file
    '*********************************************************
    Private Function updateCat(ByVal szCode As String) As Boolean
        ' Reads the cat index into ent, id and category, which hold country, category ID and
        ' contact ID in that order, then writes the whole index to temp\cat.temp. Lines without a
        ' comma are dropped from the copy. Example: the line France,3,k1, saved for k1 with
        ' country Spain and category ID 5, becomes Spain,5,k1.
        On Error GoTo ErrorHandler
        Dim arCat() As String
        Dim I As Integer
        Dim SR As System.IO.StreamReader
        Dim SW As System.IO.StreamWriter
        Dim fncheck As Object
        Dim stBuffer As String
        Dim x As Integer
        Dim ent() As String
        Dim id() As String
        Dim category() As String
        Dim tmpCountry As String
        Dim tmpCategory As String
        Dim tmpFn As String
        Dim arTmp() As String

        updateCat = False

        tmpCountry = szRowCountry
        tmpCategory = szRowCatID
        tmpFn = System.Windows.Forms.Application.StartupPath & "\cat" & modGeneral.extensionName

        x = 0

        ReDim ent(x)
        ReDim id(x)
        ReDim category(x)

        SR = New System.IO.StreamReader(System.Windows.Forms.Application.StartupPath & "\cat" & modGeneral.extensionName)

        Do While SR.Peek <> -1
            stBuffer = SR.ReadLine
            arTmp = Split(stBuffer, ",")
            If arTmp.GetUpperBound(0) > 0 Then
                x = x + 1
                ReDim Preserve ent(x)
                ReDim Preserve id(x)
                ReDim Preserve category(x)
                ent(x) = TrimQuotes(arTmp(0))
                id(x) = TrimQuotes(arTmp(1))
                ' A line with only two fields makes arTmp(2) raise; the handler then returns False
                ' before the temp copy is opened.
                category(x) = TrimQuotes(arTmp(2))
            End If
        Loop

        SR.Close()
        SR = Nothing

        ' Appending to temp\cat.temp relies on copyTempFile deleting the file after each save, so
        ' each save's copy starts empty.
        SW = New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\temp\cat.temp", True)

        For I = 1 To category.GetUpperBound(0)
            ' Every line carrying this contact ID takes the country and category of the row being
            ' saved. If no line carries it, the copy has no line for the contact.
            If category(I) = szCode Then
                SW.WriteLine(tmpCountry & "," & tmpCategory & "," & szCode)
            Else
                SW.WriteLine(ent(I) & "," & id(I) & "," & category(I))
            End If
        Next
        SW.Close()

        updateCat = True
        Exit Function
ErrorHandler:

        updateCat = False
    End Function
    '*********************************************************
    'Sub to update the cty file
    '*********************************************************
    Private Function updateCty(ByVal szCode As String) As Boolean
        ' Follows the updateCat pattern for the cty index, whose lines are country,contact ID, and
        ' writes the copy to temp\cty.temp. For the saved contact only the country changes, and
        ' lines without a comma are dropped.
        On Error GoTo ErrorHandler
        updateCty = False
        Dim I As Integer
        Dim SR As System.IO.StreamReader
        Dim SW As System.IO.StreamWriter
        Dim fncheck As Object
        Dim stBuffer As String
        Dim x As Integer
        Dim ent() As String
        Dim id() As String
        Dim tmpCountry As String
        Dim arTmp() As String
        Dim szCountryFn As String
        Dim szCountryTemp As String

        tmpCountry = szRowCountry
        szCountryFn = System.Windows.Forms.Application.StartupPath & "\cty" & modGeneral.extensionName
        szCountryTemp = System.Windows.Forms.Application.StartupPath & "\temp\cty.temp"

        x = 0

        ReDim ent(x)
        ReDim id(x)


        SR = New System.IO.StreamReader(szCountryFn)

        Do While SR.Peek <> -1
            stBuffer = SR.ReadLine
            arTmp = Split(stBuffer, ",")
            If arTmp.GetUpperBound(0) > 0 Then
                x = x + 1
                ReDim Preserve ent(x)
                ReDim Preserve id(x)
                ent(x) = TrimQuotes(arTmp(0))
                id(x) = TrimQuotes(arTmp(1))
            End If
        Loop

        SR.Close()
        SR = Nothing

        SW = New System.IO.StreamWriter(szCountryTemp, True)

        For I = 1 To id.GetUpperBound(0)
            ' Cty index lines are country,contact ID. Matching lines take the row's country.
            If id(I) = szCode Then
                SW.WriteLine(tmpCountry & "," & szCode)
            Else
                SW.WriteLine(ent(I) & "," & id(I))
            End If
        Next
        SW.Close()

        updateCty = True
        Exit Function
ErrorHandler:

        updateCty = False

    End Function
    '*********************************************************
    'Sub to update the name file
    '*********************************************************
    Private Function updateName(ByVal szCode As String, ByVal szPopName As String) As Boolean
        ' Rewrites the name index into temp\name.temp, replacing the contact's line with
        ' ID,trimmed name. Here ent holds the contact ID and id holds the name, meaning everything
        ' after the first comma, which matches how SaveInfo reads names.
        On Error GoTo ErrorHandler
        Dim I As Integer
        Dim SR As System.IO.StreamReader
        Dim SW As System.IO.StreamWriter
        Dim fncheck As Object
        Dim stBuffer As String
        Dim x As Integer
        Dim ent() As String
        Dim id() As String
        Dim tmpPopName As String
        Dim tmpFn As String
        Dim arTmp() As String

        updateName = False

        tmpPopName = Trim(szPopName)
        tmpFn = System.Windows.Forms.Application.StartupPath & "\name" & modGeneral.extensionName

        x = 0

        ReDim id(x)
        ReDim ent(x)

        SR = New System.IO.StreamReader(System.Windows.Forms.Application.StartupPath & "\name" & modGeneral.extensionName)

        Do While SR.Peek <> -1
            stBuffer = SR.ReadLine
            arTmp = Split(stBuffer, ",")
            If arTmp.GetUpperBound(0) > 0 Then
                x = x + 1
                ReDim Preserve ent(x)
                ReDim Preserve id(x)
                ent(x) = TrimQuotes(arTmp(0))
                id(x) = TrimQuotes(Mid(stBuffer, InStr(stBuffer, ",") + 1))
            End If
        Loop

        SR.Close()
        SR = Nothing

        SW = New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\temp\name.temp", True)

        For I = 1 To ent.GetUpperBound(0)
            If ent(I) = szCode Then
                SW.WriteLine(szCode & "," & tmpPopName)
            Else
                SW.WriteLine(ent(I) & "," & id(I))
            End If
        Next I
        SW.Close()

        updateName = True
        Exit Function
ErrorHandler:

        updateName = False
    End Function
    ''' <summary>
    ''' Rewrites the email index, whose lines are ID,address, into temp\email.temp with this
    ''' contact's address replaced. For every other line, only the second field is kept as the
    ''' address.
    ''' </summary>
    Function updateEmail(ByVal szCode As String, ByVal stremail As String) As Boolean
        On Error GoTo ErrorHandler
        Dim I As Integer
        Dim SR As System.IO.StreamReader
        Dim SW As System.IO.StreamWriter
        Dim fncheck As Object
        Dim stBuffer As String
        Dim x As Integer
        Dim ent() As String
        Dim id() As String
        Dim tmpPopName As String
        Dim tmpFn As String
        Dim szEmailfile As String
        Dim szEmailTemp As String
        Dim arTmp() As String

        updateEmail = False

        szEmailfile = System.Windows.Forms.Application.StartupPath & "\email" & modGeneral.extensionName
        szEmailTemp = System.Windows.Forms.Application.StartupPath & "\temp\email.temp"


        x = 0

        ReDim id(x)
        ReDim ent(x)

        SR = New System.IO.StreamReader(szEmailfile)

        Do While SR.Peek <> -1
            stBuffer = SR.ReadLine
            arTmp = Split(stBuffer, ",")
            If arTmp.GetUpperBound(0) > 0 Then
                x = x + 1
                ReDim Preserve ent(x)
                ReDim Preserve id(x)
                id(x) = TrimQuotes(arTmp(0))
                ent(x) = TrimQuotes(arTmp(1))
            End If
        Loop

        SR.Close()
        SR = Nothing

        SW = New System.IO.StreamWriter(szEmailTemp, True)

        For I = 1 To id.GetUpperBound(0)
            If id(I) = szCode Then
                SW.WriteLine(szCode & "," & stremail)

            Else
                SW.WriteLine(id(I) & "," & ent(I))
            End If
        Next I
        SW.Close()

        updateEmail = True
        Exit Function
ErrorHandler:

        updateEmail = False
    End Function
    '*****************************************************************************
    'Function to add one entry into the category file
    '*****************************************************************************
    Private Function AddCat(ByVal szCode As String) As Boolean

        ' Appends country,category ID,contact ID to the live cat index, taking the country and
        ' category ID from szRowCountry and szRowCatID; returns False on any error.
        On Error GoTo ErrorHandler
        AddCat = False

        Dim szCountry As String
        Dim szCatId As String
        Dim szCountryCode As String
        Dim SW As System.IO.StreamWriter

        szCountry = szRowCountry
        ' The line format matches updateCat.
        szCatId = szRowCatID
        szCountryCode = System.Windows.Forms.Application.StartupPath & "\cat" & modGeneral.extensionName
        SW = New System.IO.StreamWriter(szCountryCode, True)
        SW.WriteLine(szCountry & "," & szCatId & "," & szCode)
        SW.Close()

        AddCat = True
        Exit Function

ErrorHandler:
        AddCat = False

    End Function
    '*****************************************************************************
    'Function to add one entry into the cty file
    '*****************************************************************************
    Private Function AddCty(ByVal szCode As String) As Boolean
        ' Appends country,contact ID to the live cty index using szRowCountry; returns False on
        ' any error.
        On Error GoTo ErrorHandler
        AddCty = False
        Dim szCountry As String
        Dim szCountryFn As String
        Dim SW As System.IO.StreamWriter

        szCountry = szRowCountry

        szCountryFn = System.Windows.Forms.Application.StartupPath & "\cty" & modGeneral.extensionName
        SW = New System.IO.StreamWriter(szCountryFn, True)
        SW.WriteLine(szCountry & "," & szCode)
        SW.Close()

        AddCty = True
        Exit Function

ErrorHandler:
        AddCty = False
    End Function
    ''' <summary>
    ''' Appends ID,name with the name trimmed, the same shape that updateName writes and SaveInfo
    ''' parses.
    ''' </summary>
    Private Function AddName(ByVal szCode As String, ByVal szPopName As String) As Boolean
        On Error GoTo ErrorHandler
        AddName = False
        Dim szProjName As String
        Dim szNameFn As String
        Dim SW As System.IO.StreamWriter

        szProjName = Trim(szPopName)

        szNameFn = System.Windows.Forms.Application.StartupPath & "\name" & modGeneral.extensionName
        SW = New System.IO.StreamWriter(szNameFn, True)


        SW.WriteLine(szCode & "," & szProjName)
        SW.Close()

        AddName = True
        Exit Function

ErrorHandler:
        AddName = False
    End Function

    ''' <summary>
    ''' Appends ID,address to the live email index, the shape updateEmail writes.
    ''' </summary>
    Private Function AddEmail(ByVal szcode As String, ByVal stremail As String) As Boolean
        On Error GoTo ErrorHandler
        AddEmail = False
        Dim szEmailfile As String
        Dim SW As System.IO.StreamWriter

        szEmailfile = System.Windows.Forms.Application.StartupPath & "\email" & modGeneral.extensionName
        SW = New System.IO.StreamWriter(szEmailfile, True)
        SW.WriteLine(szcode & "," & stremail)
        SW.Close()

        AddEmail = True
        Exit Function

ErrorHandler:
        AddEmail = False
    End Function

    '*********************************************************
    'Sub to copy temp files
    '*********************************************************
    Function copyTempFile(ByVal szId As String) As Boolean
        ' For each temp file that exists, copies it over its live counterpart and then deletes it.
        ' This covers the cat, cty, name and email index copies and the contact record, which
        ' becomes data\ID.b64. A new contact has only the record temp, so the index files stay as
        ' the Add helpers wrote them. There is no handler here, so a failed copy raises into
        ' saveData's handler.
        copyTempFile = False
        Dim tmpFn As String
        Dim szSMFn As String

        'cat
        tmpFn = System.Windows.Forms.Application.StartupPath & "\temp\cat.temp"
        szSMFn = System.Windows.Forms.Application.StartupPath & "\cat" & modGeneral.extensionName
        If FileExists(tmpFn) = True Then
            ' CopyTo with overwrite True replaces the live file, and the temp is deleted only
            ' after the copy returns.
            Dim fi As New System.IO.FileInfo(tmpFn)
            fi.CopyTo(szSMFn, True)
            fi.Delete()
        End If

        'cty
        tmpFn = System.Windows.Forms.Application.StartupPath & "\temp\cty.temp"
        szSMFn = System.Windows.Forms.Application.StartupPath & "\cty" & modGeneral.extensionName
        If FileExists(tmpFn) = True Then
            Dim fi As New System.IO.FileInfo(tmpFn)
            fi.CopyTo(szSMFn, True)
            fi.Delete()
        End If
        'name
        tmpFn = System.Windows.Forms.Application.StartupPath & "\temp\name.temp"
        szSMFn = System.Windows.Forms.Application.StartupPath & "\name" & modGeneral.extensionName
        If FileExists(tmpFn) = True Then
            Dim fi As New System.IO.FileInfo(tmpFn)
            fi.CopyTo(szSMFn, True)
            fi.Delete()
        End If

        tmpFn = System.Windows.Forms.Application.StartupPath & "\temp\email.temp"
        szSMFn = System.Windows.Forms.Application.StartupPath & "\email" & modGeneral.extensionName
        If FileExists(tmpFn) = True Then
            Dim fi As New System.IO.FileInfo(tmpFn)
            fi.CopyTo(szSMFn, True)
            fi.Delete()
        End If

        'data

        tmpFn = System.Windows.Forms.Application.StartupPath & "\temp\" & szId & ".temp"
        ' Copying the record needs the data folder to exist; LoadInfo reads records from this same
        ' path.
        szSMFn = System.Windows.Forms.Application.StartupPath & "\data\" & szId & ".b64"
        If FileExists(tmpFn) = True Then
            Dim fi As New System.IO.FileInfo(tmpFn)
            fi.CopyTo(szSMFn, True)
            fi.Delete()
        End If

        copyTempFile = True
        Exit Function
    End Function

    ''' <summary>
    ''' Order matters here: loadCountryArray fills ArCountry before loadCountry reads it. Enabling
    ''' Timer1 puts off Fillinfo and its file dialog until the first tick, which comes after Load
    ''' returns.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initial caption
        Call LoadCaption()
        'load country load
        Call loadCountryArray()

        Call loadCountry()

        'load category load
        Call loadCategory()

        ' The sorter is attached before any rows arrive, so SortListView and the column-click
        ' handler can use it.
        Me.ListView1.ListViewItemSorter = Me.lvwColumnSorter

        Me.Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Moves every checked ListView1 row to ListView2 with the chosen country, category name and
    ''' category ID, then renumbers both lists and clears the select-all box. Nothing moves until a
    ''' category is chosen, and any exception ends the handler without a message.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim I As Integer
        Dim X As Integer
        Dim cntr As Integer
        Dim tmpName As String
        Dim lv As ListViewItem
        Dim o As Short
        Dim z As Integer

        Try
            If Me.cbCategory.Text = "" Then
                MsgBox("Please select 1 category")
            Else
                cntr = Me.ListView2.Items.Count + 1
                I = ListView1.Items.Count
                ' Walking from the last row down keeps the indices of rows not yet visited valid
                ' while moved rows are removed.
                While I >= 1
                    If Me.ListView1.Items(I - 1).Checked = True Then
                        ' A name already used in ListView2 under the same category gets the first
                        ' free suffix from (1) to (50). If Ann is taken in Friends, Ann(1) is
                        ' tried, then Ann(2), and so on; when all fifty are taken, the last
                        ' candidate, Ann(50), is used.
                        If LVNameExists(Me.ListView1.Items(I - 1).SubItems(2).Text, Trim(Me.cbCategory.Text)) = True Then
                            For o = 1 To 50
                                tmpName = Me.ListView1.Items(I - 1).SubItems(2).Text & "(" & CStr(o) & ")"
                                If LVNameExists(tmpName, Trim(Me.cbCategory.Text)) = False Then Exit For
                            Next
                        Else
                            tmpName = Me.ListView1.Items(I - 1).SubItems(2).Text
                        End If
                        ' ListView2 layout: the text is the row number. SubItems 1 and 2 hold
                        ' country and category name, 3 the name, 4 to 8 email through designation,
                        ' 9 the category ID, and 10 to 13 tel2, mobile, fax and address. SaveInfo,
                        ' btnRemove and LVNameExists read these positions.
                        lv = New System.Windows.Forms.ListViewItem
                        lv.SubItems.Add(Trim(Me.cbCountry.Text))
                        lv.SubItems.Add(Trim(Me.cbCategory.Text))
                        lv.SubItems.Add(tmpName)
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(3).Text)
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(4).Text)
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(5).Text)
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(6).Text)
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(7).Text)
                        lv.SubItems.Add(findCatID(Trim(cbCategory.Text)))
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(8).Text)
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(9).Text)
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(10).Text)
                        lv.SubItems.Add(Me.ListView1.Items(I - 1).SubItems(11).Text)
                        Me.ListView2.Items.Add(lv)
                        Me.ListView1.Items(I - 1).Remove()
                        cntr = cntr + 1
                    End If
                    I = I - 1
                End While

                ' All ListView2 rows are deselected, so a later btnRemove acts only on rows the
                ' user picks.
                For z = Me.ListView2.Items.Count To 1 Step -1
                    Me.ListView2.Items(z - 1).Selected = False
                Next z

                ' ListView1 keeps its number in SubItems(1) and ListView2 keeps it in the item
                ' text; renumbering closes the gaps left by moved rows.
                If Me.ListView1.Items.Count > 0 Then
                    X = 1
                    For I = 0 To ListView1.Items.Count - 1
                        Me.ListView1.Items(I).SubItems(1).Text = X
                        X = X + 1
                    Next
                End If

                If Me.ListView2.Items.Count > 0 Then
                    X = 1
                    For I = 0 To ListView2.Items.Count - 1
                        Me.ListView2.Items(I).Text = X
                        X = X + 1
                    Next
                End If

                ' Unchecking fires chkCheck_CheckedChanged, which unchecks every row left in
                ' ListView1.
                If Me.chkCheck.Checked = True Then
                    Me.chkCheck.Checked = False
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves selected ListView2 rows back to ListView1 in ListView1's layout and drops the country,
    ''' category name and category ID (SubItems 1, 2 and 9), then renumbers both lists. A name that
    ''' btnAdd gave a suffix keeps that suffix.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim X As Integer
        Dim I As Integer
        Dim cntr As Integer
        Dim lv As ListViewItem

        cntr = Me.ListView1.Items.Count + 1
        I = Me.ListView2.Items.Count
        ' Walking in reverse again keeps indices valid while rows are removed.
        While I >= 1
            If Me.ListView2.Items(I - 1).Selected = True Then
                lv = New System.Windows.Forms.ListViewItem
                ' cntr numbers each row past the current ListView1 count, and the renumbering
                ' below rewrites it.
                lv.SubItems.Add(cntr)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(3).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(4).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(5).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(6).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(7).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(8).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(10).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(11).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(12).Text)
                lv.SubItems.Add(Me.ListView2.Items(I - 1).SubItems(13).Text)
                Me.ListView1.Items.Add(lv)
                Me.ListView2.Items(I - 1).Remove()
                cntr = cntr + 1
            End If
            I = I - 1
        End While

        If Me.ListView2.Items.Count > 0 Then
            X = 1
            For I = 0 To ListView2.Items.Count - 1
                Me.ListView2.Items(I).Text = X
                X = X + 1
            Next
        End If

        If Me.ListView1.Items.Count > 0 Then
            X = 1
            For I = 0 To ListView1.Items.Count - 1
                Me.ListView1.Items(I).SubItems(1).Text = X
                X = X + 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Refuses to continue while ListView2 is empty. Otherwise it imports the rows, reports success
    ''' or failure, and exits the application in both cases.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If Me.ListView2.Items.Count = 0 Then
            MsgBox("No address selected. Please select some addresses before continue.", MsgBoxStyle.Exclamation, modLoadResLicense.LoadAString(301))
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
        ' Closing the form triggers syncIncredi_Closed, which exits the application.
        Me.Close()
    End Sub

    Private Sub chkCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCheck.CheckedChanged
        Dim I As Integer
        Dim X As Integer
        ' Every ListView1 row's check box follows the new state of the box.
        If Me.chkCheck.Checked = True Then
            For I = 0 To Me.ListView1.Items.Count - 1
                Me.ListView1.Items(I).Checked = True
            Next
        Else
            For X = 0 To Me.ListView1.Items.Count - 1
                Me.ListView1.Items(X).Checked = False
            Next
        End If
    End Sub

    Private Sub syncIncredi_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Closed
        Application.Exit()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes this tick run once: the list is filled, then sorted by
        ' name and renumbered.
        Me.Timer1.Enabled = False
        Call Fillinfo()
        Call SortListView()
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' reorder the listview by user demands
        ' the task is to reverse the order type and 
        ' sort depending on the column clicked
        ' can be made extremely complex but we'll have
        ' some fun with this

        Dim X As Integer
        Dim Z As Integer
        Dim zOrder As Integer

        Try

            ' defines the column which you clicked for sorting as the e.column
            Select Case True
                Case e.Column = 2
                    zOrder = 2
                Case Else
                    zOrder = e.Column
            End Select

            ' Clicking the current sort column toggles its order. After SortListView the name
            ' column is current, so the first click on it sorts descending.
            Select Case zOrder

                Case lvwColumnSorter.SortColumn
                    ' if the column clicked is the one we were working with then reverse the order
                    If lvwColumnSorter.Order = SortOrder.Ascending Then
                        ' it means the order is still ascending
                        lvwColumnSorter.Order = SortOrder.Descending
                    Else
                        ' order now is descending so change
                        lvwColumnSorter.Order = SortOrder.Ascending
                    End If
                Case Else
                    ' a new column is being clicked on, start with ascending
                    lvwColumnSorter.SortColumn = zOrder
                    lvwColumnSorter.Order = SortOrder.Ascending
            End Select
            ' finaly sort by the current order
            ListView1.Sort()

            ' Each row carries its number in SubItems(1), which moves with the row during sorting,
            ' so the numbers are rewritten from top to bottom afterwards.
            X = 1
            For Z = 0 To ListView1.Items.Count - 1
                Me.ListView1.Items(Z).SubItems(1).Text = X
                X = X + 1
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sorts ListView1 ascending on column 2, the name, and rewrites the row numbers. The
    ''' SortColumn set here is the value ListView1_ColumnClick compares the clicked column against.
    ''' </summary>
    Private Sub SortListView()

        ' finaly sort by the current order
        lvwColumnSorter.SortColumn = 2
        lvwColumnSorter.Order = SortOrder.Ascending
        ListView1.Sort()

        Dim I As Integer
        I = 1
        For Z As Integer = 0 To ListView1.Items.Count - 1
            Me.ListView1.Items(Z).SubItems(1).Text = I
            I = I + 1
        Next

    End Sub
    ''' <summary>
    ''' Returns True when any ListView2 row has the given category name in SubItems(2) and the given
    ''' name in SubItems(3), both compared case-insensitively; for example, ann in friends matches a
    ''' row Ann in Friends. An empty ListView2 gives False.
    ''' </summary>
    Private Function LVNameExists(ByVal szName As String, ByVal szCatName As String) As Boolean
        Dim x As Integer
        Dim Z As Integer
        Dim y As Integer

        LVNameExists = False
        y = ListView2.Items.Count

        If ListView2.Items.Count > 0 Then
            For Z = y To 1 Step -1
                If LCase(Me.ListView2.Items(Z - 1).SubItems(2).Text) = LCase(szCatName) Then
                    If LCase(Me.ListView2.Items(Z - 1).SubItems(3).Text) = LCase(szName) Then
                        LVNameExists = True
                        Exit Function
                    End If
                End If
            Next
        End If

        LVNameExists = False

    End Function
End Class
