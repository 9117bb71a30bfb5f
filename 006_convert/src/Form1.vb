' Converts an address book from an older folder layout into a newer one, once, after the form
' starts. Load builds both folder paths and arms Timer1. Its first tick loads the country table,
' then walks the old cat.dat and passes each info ID to saveData. saveData skips IDs already in
' the new name list. Otherwise it turns the old addr<id>.b64 into a new <id>.b64, adds the
' category when needed, and appends one line each to the new name, email, cat and cty lists. The
' module-level arrays are shared state, so the country table must be filled before any record is
' saved.
Option Strict Off
Option Explicit On

Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Folder of the old address book, built in Form1_Load. The conversion reads cat.dat,
    ''' category.dat and the addr&lt;id&gt;.b64 records under it.
    ''' </summary>
    Public abc As String
    ''' <summary>
    ''' Folder of the new address book. saveData and the Add functions create or append their files
    ''' under it.
    ''' </summary>
    Public abc2 As String

    ''' <summary>
    ''' Left position, in pixels, of the Label3 marker inside Panel1. It is reset to 1 before each
    ''' conversion loop and advanced by ShowStatusNStop.
    ''' </summary>
    Private ProgressVal As Integer

    ' The old book's cat.dat, name.dat and category.dat entries and the country table, from index 1.
    Dim oldArCat_Cty(), oldArCat_CatID(), oldarCat_infoID() As String
    Dim oldArName_Name(), oldArName_ID() As String
    ''' <summary>
    ''' Shared by LoadOldCategory, writeOldCategory and AddCategory. Each of them clears the pair
    ''' with ReDim before reading, so one call's contents replace the previous call's.
    ''' </summary>
    Dim oldArCategory_Name(), oldArCategory_ID() As String
    ''' <summary>
    ''' Filled by loadCountryArray, which must run before findCountryName. Until then both arrays
    ''' are Nothing, and the lookup falls into its Catch.
    ''' </summary>
    Dim ArCountry_Name(), ArCountry_ID() As String

    ''' <summary>
    ''' Process entry point. Windows Forms needs the single-threaded apartment that STAThread sets.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    ''' <summary>
    ''' Only prepares the two folder paths and arms Timer1. The conversion itself starts on the
    ''' first tick, after Load has returned.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Application.DoEvents()
        Dim Drives() As String

        Drives = IO.Directory.GetLogicalDrives()

        ' Example: with the program in D:\Apps, abc becomes D:\Program\mymail\myaddrbook, and abc2
        ' uses the same drive letter with its own folder. Only the first character of StartupPath
        ' is kept, so both books are looked for on the program's drive.
        abc = Strings.Left(Application.StartupPath, 1) & ":" & "\Program\mymail" & "\" & "myaddrbook"
        abc2 = Strings.Left(Application.StartupPath, 1) & ":" & "\MelsaNorProgram\mymail" & "\" & "myaddrbook"

        ' Timer1_Tick switches the timer off again, so the conversion runs once.
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Converts one record. It looks the ID up in the new name list; if the ID is absent, it loads
    ''' the old record into propInfo, writes the new record file, and then registers the record in
    ''' the new category, name, email, cat and cty lists. The name line added at the end is what
    ''' later lookups find, so an ID appearing more than once in cat.dat is converted only the first
    ''' time, once the cat list exists.
    ''' </summary>
    Private Function saveData(ByVal szinfoID As String, ByVal szPath As String)

        ' The record folder is created on the first call. CreateDirectory also creates abc2 itself
        ' if it is missing.
        If FolderExists(abc2 & "\data") <> True Then
            IO.Directory.CreateDirectory(abc2 & "\data\")
        End If

        Dim szPathInfo As String

        Dim szNameExist As Boolean
        Dim szinfoExist As Boolean
        Dim szCatExist As Boolean
        Dim szEmailExist As Boolean
        Dim szCtyExist As Boolean

        ' New record names drop the old "addr" prefix. ID 17 is read from ...\data\addr17.b64 and
        ' written to abc2\data\17.b64.
        szPathInfo = abc2 & "\data\" & szinfoID & ".b64"

        ' The cat list is created by AddCat for the first converted record, so that record skips
        ' this lookup. From then on, infoIDFound searches the new name list.
        If FileExists(abc2 & "\cat" & extensionName) = True Then
            szinfoExist = infoIDFound(szinfoID)
        End If

        ' Empty Then branch: an ID already in the name list is left untouched.
        If szinfoExist = True Then
        Else
            'get data
            If LoadInfo(szinfoID, szPath) <> True Then
                ' LoadInfo returns False when the old file is missing or reading fails. The record
                ' is then skipped without writing anything.
                Exit Function
            End If
            'find country name
            Dim szCtyName As String
            ' The old record stores a country ID, which is replaced here by the name from the
            ' country table. An ID not in the table yields Nothing, so country= is written empty
            ' and the cat and cty lines get an empty first field.
            szCtyName = findCountryName(propInfo.dwCountry)
            'add data

            Dim objInfo As New IO.StreamWriter(szPathInfo, True)
            ' The writer is opened in append mode (True), which creates the file when it is
            ' missing. The keys mirror those LoadInfo reads, except country, which now holds the
            ' name instead of the ID.
            objInfo.WriteLine("[Setting]")
            objInfo.WriteLine("infoid=" & szinfoID)
            objInfo.WriteLine("infoname=" & propInfo.szName)
            objInfo.WriteLine("country=" & szCtyName)
            objInfo.WriteLine("category=" & propInfo.szCategory)
            objInfo.WriteLine("tel1=" & propInfo.szTelNo1)
            objInfo.WriteLine("ext1=" & propInfo.szExt1)
            objInfo.WriteLine("tel2=" & propInfo.szTelNo2)
            objInfo.WriteLine("ext2=" & propInfo.szExt2)
            objInfo.WriteLine("mobile=" & propInfo.szMobile)
            objInfo.WriteLine("fax=" & propInfo.szFaxNo)
            objInfo.WriteLine("company=" & propInfo.szCompany)
            objInfo.WriteLine("designation=" & propInfo.szDesignation)
            objInfo.WriteLine("addr=" & propInfo.szAddr)
            objInfo.WriteLine("notes=" & propInfo.szNotes)
            objInfo.WriteLine("mail=" & propInfo.szMail)
            objInfo.Close()

            ' A category ID enters the new category list only once. catIDFound checks an existing
            ' list; when the list is absent, catIDFound2 creates it empty and reports not found,
            ' so AddCategory runs.
            If FileExists(abc2 & "\category" & extensionName) = True Then
                szCatExist = catIDFound(propInfo.szCategory)
            End If
            If szCatExist = True Then
            Else
                If catIDFound2(propInfo.szCategory) = True Then
                Else
                    ' AddCategory copies the matching entry from the old category.dat. The name,
                    ' email, cat and cty lines are appended afterwards whatever the category
                    ' outcome.
                    AddCategory(propInfo.szCategory)
                End If
            End If

            'add name & info id
            AddName(szinfoID, Trim(propInfo.szName))

            'add email
            AddEmail(Trim(propInfo.szMail), szinfoID)

            'add cat
            AddCat(szCtyName, Trim(propInfo.szCategory), szinfoID)

            'add cty
            AddCty(szCtyName, szinfoID)

        End If

    End Function

    ''' <summary>
    ''' Fills the shared propInfo from the old record under szPath and returns True. Any runtime
    ''' error jumps to exitFunc, and the function keeps its default False.
    ''' </summary>
    Private Function LoadInfo(ByVal szId As String, ByVal szPath As String) As Boolean
        'clear cache for all parameters 
        On Error GoTo exitFunc
        Dim bSuccess As Boolean

        bSuccess = False

        Dim strAddrPath As String
        Dim tempStr As String

        ' Example: a szPath ending in myaddrbook and ID 17 give myaddrbook\data\addr17.b64.
        strAddrPath = szPath & "\data\addr" & szId & ".b64"

        ' clearCache runs before the existence check, so a missing file leaves propInfo as
        ' clearCache left it.
        clearCache()

        ' Dir returns an empty string when nothing matches. The attribute mask lets read-only,
        ' hidden and archive files match as well as normal ones.
        tempStr = Dir(strAddrPath, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.Archive)
        If tempStr = "" Then
            'does't exist
            Exit Function
        End If

        ' Each field is read from section Setting with an empty default, so a missing key gives an
        ' empty string. dwCountry receives the stored country ID, which saveData later turns into
        ' a name.
        propInfo.szId = ReadINI("Setting", "infoid", "", strAddrPath)
        propInfo.szName = ReadINI("Setting", "infoname", "", strAddrPath)
        propInfo.szCategory = ReadINI("Setting", "category", "", strAddrPath)
        propInfo.dwCountry = ReadINI("Setting", "country", "", strAddrPath)
        propInfo.szTelNo1 = ReadINI("Setting", "tel1", "", strAddrPath)
        propInfo.szExt1 = ReadINI("Setting", "ext1", "", strAddrPath)
        propInfo.szTelNo2 = ReadINI("Setting", "tel2", "", strAddrPath)
        propInfo.szExt2 = ReadINI("Setting", "ext2", "", strAddrPath)
        propInfo.szMobile = ReadINI("Setting", "mobile", "", strAddrPath)
        propInfo.szFaxNo = ReadINI("Setting", "fax", "", strAddrPath)
        propInfo.szCompany = ReadINI("Setting", "company", "", strAddrPath)
        propInfo.szDesignation = ReadINI("Setting", "designation", "", strAddrPath)
        propInfo.szAddr = ReadINI("Setting", "addr", "", strAddrPath)
        propInfo.szNotes = ReadINI("Setting", "notes", "", strAddrPath)
        propInfo.szMail = ReadINI("Setting", "mail", "", strAddrPath)

        LoadInfo = True
        Exit Function

exitFunc:
        Exit Function
    End Function

    ''' <summary>
    ''' Main conversion driver. It reads the old cat.dat into the three oldArCat arrays, then calls
    ''' saveData for each info ID in file order while moving the progress marker. Afterwards it
    ''' shows the completion message and calls Application.Exit.
    ''' </summary>
    Private Function loadOldCat(ByVal strpath As String) As Boolean
        loadOldCat = False
        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        strArFile = strpath & "\cat.dat"

        ' Index 0 stays an empty placeholder. Entries start at 1, so the loop below runs from 1 to
        ' the upper bound.
        ReDim oldArCat_Cty(ArTempLength)
        ReDim oldArCat_CatID(ArTempLength)
        ReDim oldarCat_infoID(ArTempLength)

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            ' Fields are comma-separated, and TrimQuotesOld drops each field's first and last
            ' character. Example: "3","7","17" gives 3, category 7 and info ID 17. Lines with no
            ' comma, such as blank ones, are skipped.
            textArray = Split(tempStr, ",")
            If textArray.GetUpperBound(0) > 0 Then
                ArTempLength = ArTempLength + 1
                ReDim Preserve oldArCat_Cty(ArTempLength)
                ReDim Preserve oldArCat_CatID(ArTempLength)
                ReDim Preserve oldarCat_infoID(ArTempLength)

                oldArCat_Cty(ArTempLength) = TrimQuotesOld(textArray(0))
                oldArCat_CatID(ArTempLength) = TrimQuotesOld(textArray(1))
                oldarCat_infoID(ArTempLength) = TrimQuotesOld(textArray(2))
            End If
        Loop
        sReader.Close()
        sReader = Nothing
        ' Puts the marker back at the left edge of Panel1 before the loop starts moving it.
        ProgressVal = 1
        Panel1.Visible = True
        Label3.Left = 1


        ' An upper bound of 0 means no usable line was read. No record is converted, but the
        ' completion message still shows.
        If oldarCat_infoID.GetUpperBound(0) > 0 Then
            For i = 1 To oldarCat_infoID.GetUpperBound(0)
                Label5.Text = ""
                ' Shows the old file name of the record being converted.
                Label5.Text = "addr" & oldarCat_infoID(i) & ".b64"
                saveData(oldarCat_infoID(i), strpath)
                ' Called after every record to move the marker and let the form repaint through
                ' DoEvents.
                ShowStatusNStop()
            Next
        End If

        MsgBox("Address book has been converted.", MsgBoxStyle.OkOnly, "Convert Address book")
        Application.Exit()

        loadOldCat = True

    End Function

    ''' <summary>
    ''' Same driver as loadOldCat, but it walks the old name.dat, whose lines hold the ID first and
    ''' the name second. It sends each ID to saveData without updating Label5.
    ''' </summary>
    Private Function LoadOldName(ByVal strPath As String) As Boolean
        LoadOldName = False
        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        strArFile = strPath & "\name.dat"

        ReDim oldArName_Name(ArTempLength)
        ReDim oldArName_ID(ArTempLength)

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            textArray = Split(tempStr, ",")
            If textArray.GetUpperBound(0) > 0 Then
                ArTempLength = ArTempLength + 1
                ReDim Preserve oldArName_Name(ArTempLength)
                ReDim Preserve oldArName_ID(ArTempLength)

                oldArName_ID(ArTempLength) = TrimQuotesOld(textArray(0))
                oldArName_Name(ArTempLength) = TrimQuotesOld(textArray(1))
            End If
        Loop
        sReader.Close()
        sReader = Nothing
        ProgressVal = 1
        Panel1.Visible = True
        Label3.Left = 1

        If oldArName_Name.GetUpperBound(0) > 0 Then
            For i = 1 To oldArName_Name.GetUpperBound(0)
                saveData(oldArName_ID(i), strPath)
                ShowStatusNStop()
            Next
        End If
        MsgBox("Address book has been converted.", MsgBoxStyle.OkOnly, "Convert Address book")
        Application.Exit()

        LoadOldName = True

    End Function

    ''' <summary>
    ''' Reads the old category.dat into oldArCategory_ID and oldArCategory_Name, with the ID in the
    ''' first field. It converts nothing itself.
    ''' </summary>
    Private Function LoadOldCategory(ByVal strPath As String) As Boolean
        LoadOldCategory = False
        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        strArFile = strPath & "\category.dat"

        ReDim oldArCategory_Name(ArTempLength)
        ReDim oldArCategory_ID(ArTempLength)

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            textArray = Split(tempStr, ",")
            If textArray.GetUpperBound(0) > 0 Then
                ArTempLength = ArTempLength + 1
                ReDim Preserve oldArCategory_Name(ArTempLength)
                ReDim Preserve oldArCategory_ID(ArTempLength)

                oldArCategory_ID(ArTempLength) = TrimQuotesOld(textArray(0))
                oldArCategory_Name(ArTempLength) = TrimQuotesOld(textArray(1))
            End If
        Loop
        sReader.Close()
        sReader = Nothing

        LoadOldCategory = True
    End Function

    ''' <summary>
    ''' Reads a category list under strPath with the ID in the first field. It then appends each
    ''' entry to tempAddr\categoryTemp beside the program, reversed to name then ID, which is the
    ''' order catIDFound reads.
    ''' </summary>
    Private Function writeOldCategory(ByVal strPath As String)
        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        strArFile = strPath & "\category" & extensionName

        ReDim oldArCategory_Name(ArTempLength)
        ReDim oldArCategory_ID(ArTempLength)

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            textArray = Split(tempStr, ",")
            If textArray.GetUpperBound(0) > 0 Then
                ArTempLength = ArTempLength + 1
                ReDim Preserve oldArCategory_Name(ArTempLength)
                ReDim Preserve oldArCategory_ID(ArTempLength)

                oldArCategory_ID(ArTempLength) = TrimQuotesOld(textArray(0))
                oldArCategory_Name(ArTempLength) = TrimQuotesOld(textArray(1))
            End If
        Loop
        sReader.Close()
        sReader = Nothing

        ' The temp folder is created on first use.
        If FolderExists(Application.StartupPath & "\tempAddr") <> True Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\tempAddr\")
        End If
        Dim tempPath As String
        tempPath = Application.StartupPath & "\tempAddr\categoryTemp" & extensionName
        ' Append mode means a second call adds the same entries again after the first ones.
        Dim objFile As IO.StreamWriter = New IO.StreamWriter(tempPath, True)

        For i = 1 To oldArCategory_ID.GetUpperBound(0)
            objFile.WriteLine(oldArCategory_Name(i) & "," & oldArCategory_ID(i))
        Next

        objFile.Close()
    End Function

    ''' <summary>
    ''' Reports whether a file exists at the path. A directory with that name gives False.
    ''' </summary>
    Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim objFile As New IO.FileInfo(FileFullPath)

        FileExists = objFile.Exists
    End Function

    ''' <summary>
    ''' A file at that path gives False; only directories count.
    ''' </summary>
    Function FolderExists(ByVal FolderPath As String) As Boolean

        Dim objFolder As New IO.DirectoryInfo(FolderPath)
        FolderExists = objFolder.Exists
    End Function


    ''' <summary>
    ''' Drops the first and last character, whatever they are. Example: the five-character field
    ''' "abc" with its quotes gives abc. An empty input leaves the result unassigned, so Nothing is
    ''' returned.
    ''' </summary>
    Public Function TrimQuotesOld(ByVal szString As String) As String
        If Len(szString) > 0 Then
            TrimQuotesOld = Mid$(szString, 2, Len(szString) - 2)
        End If
    End Function

    ''' <summary>
    ''' The country table sits beside the program, one name a line as WriteCountryFile writes it; a
    ''' country's ID is its line number from 1.
    ''' </summary>
    Public Function loadCountryArray()
        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        ' Read from the program's own folder, not from either address book folder.
        strArFile = Application.StartupPath & "\country" & extensionName

        ReDim ArCountry_Name(ArTempLength)
        ReDim ArCountry_ID(ArTempLength)

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            ' Blank lines are skipped and do not advance the count, so IDs number only the
            ' non-blank lines. Example: the lines Norway, an empty line, Sweden give Norway ID 1
            ' and Sweden ID 2.
            If Trim(tempStr) <> "" Then
                ArTempLength = ArTempLength + 1

                ReDim Preserve ArCountry_Name(ArTempLength)
                ReDim Preserve ArCountry_ID(ArTempLength)

                ArCountry_Name(ArTempLength) = Trim(tempStr)
                ArCountry_ID(ArTempLength) = CStr(ArTempLength)
            End If
        Loop
        sReader.Close()
        sReader = Nothing
    End Function

    ''' <summary>
    ''' Linear search of the country table by ID string, returning the name of the first match. With
    ''' no match, the result is left unassigned and Nothing is returned. An exception, such as the
    ''' table not yet being loaded, is shown in a message box and also returns Nothing.
    ''' </summary>
    Private Function findCountryName(ByVal szCtyID As String)
        Dim intcount As Integer

        Try
            For intcount = 1 To ArCountry_ID.GetUpperBound(0)
                If ArCountry_ID(intcount) = szCtyID Then
                    findCountryName = ArCountry_Name(intcount)
                    Exit Function
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Appends to the new category list the old entry whose ID equals szCatID. An ID absent from
    ''' the old list writes nothing, yet the function still returns True; an error anywhere returns
    ''' False.
    ''' </summary>
    Private Function AddCategory(ByVal szCatID As String) As Boolean
        On Error GoTo exitFunc
        Dim strPath As String

        strPath = abc2 & "\category" & extensionName
        If FileExists(strPath) <> True Then
            'then create category list
            Dim objNew As New IO.StreamWriter(strPath, True)
            objNew.Close()
        End If


        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        ' Reads from the old book folder on every call, not from the new one.
        strArFile = abc & "\category.dat"

        ReDim oldArCategory_Name(ArTempLength)
        ReDim oldArCategory_ID(ArTempLength)

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            textArray = Split(tempStr, ",")
            If textArray.GetUpperBound(0) > 0 Then
                ArTempLength = ArTempLength + 1
                ReDim Preserve oldArCategory_Name(ArTempLength)
                ReDim Preserve oldArCategory_ID(ArTempLength)

                oldArCategory_ID(ArTempLength) = TrimQuotesOld(textArray(0))
                oldArCategory_Name(ArTempLength) = TrimQuotesOld(textArray(1))
            End If
        Loop
        sReader.Close()
        sReader = Nothing

        Dim objWrite As New IO.StreamWriter(strPath, True)
        Dim intCount As Integer

        For intCount = 1 To oldArCategory_ID.GetUpperBound(0)
            If szCatID = oldArCategory_ID(intCount) Then
                ' The order is name then ID, the reverse of the old file, matching how catIDFound
                ' and catIDFound2 split the list.
                objWrite.WriteLine(oldArCategory_Name(intCount) & "," & oldArCategory_ID(intCount))
                Exit For
            End If
        Next
        objWrite.Close()
        Return True
exitFunc:
    End Function

    ''' <summary>
    ''' Appends id,name unquoted to the new name list, which infoIDFound searches to detect records
    ''' already converted. Returns True, or False on any error.
    ''' </summary>
    Private Function AddName(ByVal szCode As String, ByVal strName As String) As Boolean
        On Error GoTo exitFunc
        Dim szPathName As String
        Dim objName As IO.StreamWriter

        szPathName = abc2 & "\name" & extensionName
        objName = New IO.StreamWriter(szPathName, True)

        objName.WriteLine(szCode & "," & strName)
        objName.Close()
        Return True

exitFunc:
    End Function

    ''' <summary>
    ''' The line order is info ID, then address. An empty address still writes a line.
    ''' </summary>
    Private Function AddEmail(ByVal strEmail As String, ByVal strInfoId As String) As Boolean
        On Error GoTo exitFunc

        Dim szPathEmail As String
        Dim objEmail As IO.StreamWriter

        szPathEmail = abc2 & "\email" & extensionName

        objEmail = New IO.StreamWriter(szPathEmail, True)
        objEmail.WriteLine(strInfoId & "," & strEmail)
        objEmail.Close()
        Return True

exitFunc:
    End Function

    ''' <summary>
    ''' The line holds the country name, the category ID and the info ID, the same field order as
    ''' the old cat.dat.
    ''' </summary>
    Private Function AddCat(ByVal strCountry As String, ByVal strCatID As String, ByVal strInfoID As String) As Boolean
        On Error GoTo exitFunc

        Dim szPathCat As String
        Dim objCat As IO.StreamWriter
        szPathCat = abc2 & "\cat" & extensionName

        objCat = New IO.StreamWriter(szPathCat, True)
        objCat.WriteLine(strCountry & "," & strCatID & "," & strInfoID)
        objCat.Close()
        Return True

exitFunc:
    End Function

    ''' <summary>
    ''' Writes one country name and info ID line per converted record. Returns False on any error.
    ''' </summary>
    Private Function AddCty(ByVal strCountry As String, ByVal strInfoID As String) As Boolean
        On Error GoTo exitFunc

        Dim szPathCty As String
        Dim objCty As IO.StreamWriter

        szPathCty = abc2 & "\cty" & extensionName

        objCty = New IO.StreamWriter(szPathCty, True)
        objCty.WriteLine(strCountry & "," & strInfoID)
        objCty.Close()

        Return True

exitFunc:
    End Function

    Private Function copyCategory()
        Dim szFromPath As String
        Dim szToPath As String

        szFromPath = Application.StartupPath & "\tempAddr\categoryTemp" & extensionName
        szToPath = abc2 & "\category" & extensionName

    End Function

    ''' <summary>
    ''' Scans the new name list for an entry whose first field, after TrimQuotes, equals strInfoID.
    ''' It creates an empty list when none exists, so the first lookup returns False.
    ''' </summary>
    Private Function infoIDFound(ByVal strInfoID As String) As Boolean
        infoIDFound = False
        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        strArFile = abc2 & "\name" & extensionName

        If FileExists(strArFile) <> True Then
            'then create category list
            Dim objNew As New IO.StreamWriter(strArFile, True)
            objNew.Close()
        End If

        ' Element 0 is an unused placeholder, so the search runs from index 1.
        Dim ArNameID(ArTempLength) As String
        Dim ArNameName(ArTempLength) As String

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            textArray = Split(tempStr, ",")
            If textArray.GetUpperBound(0) > 0 Then
                ArTempLength = ArTempLength + 1
                ReDim Preserve ArNameName(ArTempLength)
                ReDim Preserve ArNameID(ArTempLength)

                ArNameID(ArTempLength) = TrimQuotes(textArray(0))
                ArNameName(ArTempLength) = TrimQuotes(textArray(1))
            End If
        Loop
        sReader.Close()
        sReader = Nothing

        For intcount = 1 To ArNameName.GetUpperBound(0)
            If strInfoID = ArNameID(intcount) Then
                infoIDFound = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Scans the new category list, whose lines are name then ID, and reports whether any ID equals
    ''' szCatID. It creates the list empty when it is missing.
    ''' </summary>
    Private Function catIDFound(ByVal szCatID As String) As Boolean
        catIDFound = False
        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        strArFile = abc2 & "\category" & extensionName

        If FileExists(strArFile) <> True Then
            'then create category list
            Dim objNew As New IO.StreamWriter(strArFile, True)
            objNew.Close()
        End If

        Dim ArCategoryID(ArTempLength) As String
        Dim ArCategoryName(ArTempLength) As String

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            textArray = Split(tempStr, ",")
            If textArray.GetUpperBound(0) > 0 Then
                ArTempLength = ArTempLength + 1
                ReDim Preserve ArCategoryName(ArTempLength)
                ReDim Preserve ArCategoryID(ArTempLength)

                ArCategoryName(ArTempLength) = TrimQuotes(textArray(0))
                ArCategoryID(ArTempLength) = TrimQuotes(textArray(1))
            End If
        Loop
        sReader.Close()
        sReader = Nothing

        For intcount = 1 To ArCategoryID.GetUpperBound(0)
            If szCatID = ArCategoryID(intcount) Then
                catIDFound = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Same scan as catIDFound over the same file, including creating it when absent.
    ''' </summary>
    Private Function catIDFound2(ByVal szCatID As String) As Boolean
        catIDFound2 = False
        Dim strArFile As String

        Dim sReader As IO.StreamReader
        Dim textArray() As String
        Dim tempStr As String
        Dim ArTempLength As Integer

        ArTempLength = 0

        strArFile = abc2 & "\category" & extensionName

        If FileExists(strArFile) <> True Then
            'then create category list
            Dim objNew As New IO.StreamWriter(strArFile, True)
            objNew.Close()
        End If

        Dim ArCategoryID(ArTempLength) As String
        Dim ArCategoryName(ArTempLength) As String

        sReader = New IO.StreamReader(strArFile)
        Do While sReader.Peek <> -1
            tempStr = sReader.ReadLine
            textArray = Split(tempStr, ",")
            If textArray.GetUpperBound(0) > 0 Then
                ArTempLength = ArTempLength + 1
                ReDim Preserve ArCategoryName(ArTempLength)
                ReDim Preserve ArCategoryID(ArTempLength)

                ArCategoryName(ArTempLength) = TrimQuotes(textArray(0))
                ArCategoryID(ArTempLength) = TrimQuotes(textArray(1))
            End If
        Loop
        sReader.Close()
        sReader = Nothing

        For intcount = 1 To ArCategoryID.GetUpperBound(0)
            If szCatID = ArCategoryID(intcount) Then
                catIDFound2 = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Moves Label3 two pixels right on each call and wraps it to 1 once it passes Panel1's width.
    ''' Example: with a width of 100, the positions run 3, 5, …, 99, then back to 1. The result is
    ''' never set to True, and errors are ignored.
    ''' </summary>
    Private Function ShowStatusNStop() As Boolean
        On Error Resume Next
        ShowStatusNStop = False

        ' Lets the form repaint and handle input between records, since the conversion runs on the
        ' UI thread.
        Application.DoEvents()

        ProgressVal = ProgressVal + 2

        If ProgressVal > Panel1.Width Then
            ProgressVal = 1
        End If

        Label3.Left = ProgressVal

    End Function

    ''' <summary>
    ''' Disabling the timer first keeps the tick from firing again while the long conversion pumps
    ''' messages through DoEvents. The country table is loaded before loadOldCat because saveData
    ''' looks country names up in it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False
        loadCountryArray()
        loadOldCat(abc)
    End Sub
End Class
