' Makes sure the program's settings file and data files exist with usable defaults, and wraps
' reading and writing INI keys. CheckINI either writes a complete setting.ini from scratch or,
' when it exists, reads each expected key and writes its default only where the value is blank; it
' then creates the category, cat, cty, name and email files and the data folder when absent. The
' Get and Set helpers pin the file to setting.ini beside the executable and pass through to
' ReadINI and WriteINI, the only members here that construct an IniFile. Errors are swallowed, so
' failures show up as default return values rather than exceptions.
Option Strict Off
Option Explicit On
Imports System.IO
Module ModIniFile

	''' <summary>
	''' Any runtime error jumps to errHandle and skips the final assignment, so the result stays
	''' False; otherwise the result is True unless a default-key write in the existing-file branch
	''' failed.
	''' </summary>
	Public Function CheckINI() As Boolean
		On Error GoTo errHandle
        CheckINI = False
        Dim ft As StreamWriter
        ' bWritten starts True and is combined with each WriteINI result using And. Because And
        ' does not short-circuit, every missing key is still written after an earlier write fails,
        ' and one failure is enough to make the final result False.
        Dim bWritten As Boolean = True
        ' Set only between FileOpen and FileClose, so the error handler knows whether file number
        ' 1 is still open and must be closed.
        Dim bFileOpen As Boolean
        If Not FileExists(Application.StartupPath & "\setting.ini") Then
            ' File number 1 is fixed, and OpenMode.Output creates the file. The keys and defaults
            ' written below must match those restored key by key in the existing-file branch, or
            ' the two paths would leave different settings.
            FileOpen(1, Application.StartupPath & "\setting.ini", OpenMode.Output)
            bFileOpen = True
            PrintLine(1, "[Setting]")
            PrintLine(1, "Language=0409")
            PrintLine(1, "Charset=0")
            PrintLine(1, "Country=Malaysia")
            PrintLine(1, "")
            PrintLine(1, "[LVHeader]")
            PrintLine(1, "Item2=4454.929")
            PrintLine(1, "Item3=4770.142")
            PrintLine(1, "Item4=1140.095")
            PrintLine(1, "Item5=1099.843")

            PrintLine(1, "")
            PrintLine(1, "[Skin]")
            PrintLine(1, "SkinFile=Skins\default.skf")
            FileClose(1)
            bFileOpen = False

            ' If the file is still absent after writing, the function exits with False before any
            ' data file or folder is created.
            If Not FileExists(Application.StartupPath & "\setting.ini") Then
                Exit Function
            End If
        Else
            ' Existing file: each block reads one key with an empty default and, if the trimmed
            ' value is blank, writes the same default the new-file branch uses, leaving non-blank
            ' values untouched. For example, a line "Country=   " trims to "" and gets Malaysia
            ' written, while Language=0411 is kept as it is.
            Dim sKey, sSection, sDefault, sFilename, sReadString As String
            sSection = "Setting"
            sKey = "Language"
            sDefault = ""
            sFilename = Application.StartupPath & "\setting.ini"
            sReadString = ReadINI(sSection, sKey, sDefault, sFilename)

            If Trim(sReadString) = "" Then
                sSection = "Setting"
                sKey = "Language"
                sDefault = "0409"
                sFilename = Application.StartupPath & "\setting.ini"
                bWritten = WriteINI(sSection, sKey, sDefault, sFilename) And bWritten
            End If

            sSection = "Setting"
            sKey = "Charset"
            sDefault = ""
            sFilename = Application.StartupPath & "\setting.ini"
            sReadString = ReadINI(sSection, sKey, sDefault, sFilename)

            If Trim(sReadString) = "" Then
                sSection = "Setting"
                sKey = "Charset"
                sDefault = "0"
                sFilename = Application.StartupPath & "\setting.ini"
                bWritten = WriteINI(sSection, sKey, sDefault, sFilename) And bWritten
            End If

            sSection = "Setting"
            sKey = "Country"
            sDefault = ""
            sFilename = Application.StartupPath & "\setting.ini"
            sReadString = ReadINI(sSection, sKey, sDefault, sFilename)

            If Trim(sReadString) = "" Then
                sSection = "Setting"
                sKey = "Country"
                sDefault = "Malaysia"
                sFilename = Application.StartupPath & "\setting.ini"
                bWritten = WriteINI(sSection, sKey, sDefault, sFilename) And bWritten
            End If

            sSection = "Skin"
            sKey = "SkinFile"
            sDefault = ""
            sFilename = Application.StartupPath & "\setting.ini"
            sReadString = ReadINI(sSection, sKey, sDefault, sFilename)

            If Trim(sReadString) = "" Then
                sSection = "Skin"
                sKey = "SkinFile"
                sDefault = "Skins\default.skf"
                sFilename = Application.StartupPath & "\setting.ini"
                bWritten = WriteINI(sSection, sKey, sDefault, sFilename) And bWritten
            End If

            ' The Skin and LVHeader keys are checked in a different order than the new-file branch
            ' writes them. This is harmless because each key is read and repaired independently.
            sSection = "LVHeader"
            sKey = "Item2"
            sDefault = ""
            sFilename = Application.StartupPath & "\setting.ini"
            sReadString = ReadINI(sSection, sKey, sDefault, sFilename)

            If Trim(sReadString) = "" Then
                sSection = "LVHeader"
                sKey = "Item2"
                sDefault = "4454.929"
                sFilename = Application.StartupPath & "\setting.ini"
                bWritten = WriteINI(sSection, sKey, sDefault, sFilename) And bWritten
            End If

            sSection = "LVHeader"
            sKey = "Item3"
            sDefault = ""
            sFilename = Application.StartupPath & "\setting.ini"
            sReadString = ReadINI(sSection, sKey, sDefault, sFilename)

            If Trim(sReadString) = "" Then
                sSection = "LVHeader"
                sKey = "Item3"
                sDefault = "4770.142"
                sFilename = Application.StartupPath & "\setting.ini"
                bWritten = WriteINI(sSection, sKey, sDefault, sFilename) And bWritten
            End If

            sSection = "LVHeader"
            sKey = "Item4"
            sDefault = ""
            sFilename = Application.StartupPath & "\setting.ini"
            sReadString = ReadINI(sSection, sKey, sDefault, sFilename)

            If Trim(sReadString) = "" Then
                sSection = "LVHeader"
                sKey = "Item4"
                sDefault = "1140.095"
                sFilename = Application.StartupPath & "\setting.ini"
                bWritten = WriteINI(sSection, sKey, sDefault, sFilename) And bWritten
            End If

            sSection = "LVHeader"
            sKey = "Item5"
            sDefault = ""
            sFilename = Application.StartupPath & "\setting.ini"
            sReadString = ReadINI(sSection, sKey, sDefault, sFilename)

            If Trim(sReadString) = "" Then
                sSection = "LVHeader"
                sKey = "Item5"
                sDefault = "1099.843"
                sFilename = Application.StartupPath & "\setting.ini"
                bWritten = WriteINI(sSection, sKey, sDefault, sFilename) And bWritten
            End If
        End If

        ' Declare category file
        Dim sCategoryfile, sCatfile, sCtyfile, sNamefile As String
        ' All four names share the extension held in extensionName. Each file below is created
        ' only if absent, so existing contents are never replaced.
        sCategoryfile = Application.StartupPath & "\category" & extensionName
        sCatfile = Application.StartupPath & "\cat" & extensionName
        sCtyfile = Application.StartupPath & "\cty" & extensionName
        sNamefile = Application.StartupPath & "\name" & extensionName

        ' A new category file is seeded with seven lines, each a display name and a six-digit code
        ' separated by a comma. An existing file is left as it is, even if it is empty.
        If Not FileExists(sCategoryfile) Then
            ft = New StreamWriter(sCategoryfile, True)
            ft.WriteLine("My Friend(s),000001")
            ft.WriteLine("My Family,000002")
            ft.WriteLine("My Business,000003")
            ft.WriteLine("My Hot Contacts,000004")
            ft.WriteLine("My Supplier(s),000005")
            ft.WriteLine("My Customer(s),000006")
            ft.WriteLine("My Favorites,000007")
            ft.Close()
        End If

        ' A StreamWriter in append mode on a missing path creates the file. Closing it at once
        ' leaves an empty file that later code can open.
        If Not FileExists(sCatfile) Then
            ft = New StreamWriter(sCatfile, True)
            ft.Close()
        End If

        If Not FileExists(sCtyfile) Then
            ft = New StreamWriter(sCtyfile, True)
            ft.Close()
        End If

        If Not FileExists(sNamefile) Then
            ft = New StreamWriter(sNamefile, True)
            ft.Close()
        End If

        If Not FileExists(Application.StartupPath & "\email" & extensionName) Then
            ft = New StreamWriter(Application.StartupPath & "\email" & extensionName, True)
            ft.Close()
        End If

        If Not FileExists(Application.StartupPath & "\email" & extensionName) Then
            ft = New StreamWriter(Application.StartupPath & "\email" & extensionName, True)
            ft.Close()
        End If

        ' common folder for portable myaddrbook (data folder)
        If Not FolderExists(Application.StartupPath & "\data") Then
            Directory.CreateDirectory(Application.StartupPath & "\data\")
        End If

        ' Reached only if no earlier step raised an error; a failed key write still gives False.
        CheckINI = bWritten

' Normal flow also falls through this label. bFileOpen is True here only if an error occurred
' while the new setting.ini was being written, in which case file number 1 is closed.
errHandle:
        If bFileOpen Then FileClose(1)

	End Function

    ''' <summary>
    ''' Passes an empty default, unlike GetCharset, so a missing Language key comes back as whatever
    ''' ReadINI yields for that default. On error the result is Nothing.
    ''' </summary>
    Public Function GetLanguage() As String
        On Error GoTo errHandle

        Dim sSection, sKey, sDefault, sFilename As String
        sSection = "Setting"
        sKey = "Language"
        sDefault = ""
        sFilename = Application.StartupPath & "\setting.ini"
        GetLanguage = ReadINI(sSection, sKey, sDefault, sFilename)

errHandle:

    End Function

    ''' <summary>
    ''' The lcid text is written verbatim with no check of its form. The result is WriteINI's
    ''' success flag, or False if an error is raised first.
    ''' </summary>
    Public Function SetLanguage(ByVal lcid As String) As Boolean
        On Error GoTo errHandle

        Dim sSection, sKey, sFilename As String
        sSection = "Setting"
        sKey = "Language"
        sFilename = Application.StartupPath & "\setting.ini"
        SetLanguage = WriteINI(sSection, sKey, lcid, sFilename)

errHandle:

    End Function

    ''' <summary>
    ''' Falls back to "0", the same value CheckINI writes for a blank Charset.
    ''' </summary>
    Public Function GetCharset() As String
        On Error GoTo errHandle

        Dim sSection, sKey, sDefault, sFilename As String
        sSection = "Setting"
        sKey = "Charset"
        sDefault = "0"
        sFilename = Application.StartupPath & "\setting.ini"
        GetCharset = ReadINI(sSection, sKey, sDefault, sFilename)

errHandle:

    End Function

    ''' <summary>
    ''' Reads from any file and section. Its arguments come in the order file, section, key,
    ''' default, unlike ReadINI, which takes section, key, default, file.
    ''' </summary>
    Public Function GetDataEx(ByVal szFileName As String, ByVal szApp As String, ByVal sKey As String, ByVal sDefault As String) As String
        On Error GoTo errHandle

        GetDataEx = ReadINI(szApp, sKey, sDefault, szFileName)

errHandle:

    End Function

    ''' <summary>
    ''' Writes to any file and section, with the file first. The result is True only if WriteINI
    ''' completed.
    ''' </summary>
    Public Function SetDataX(ByVal szFileName As String, ByVal szApp As String, ByVal sKey As String, ByVal sValue As String) As Boolean
        On Error GoTo errHandle

        SetDataX = WriteINI(szApp, sKey, sValue, szFileName)

errHandle:

    End Function

    ''' <summary>
    ''' Reads any key from the Setting section of setting.ini, using the caller's default.
    ''' </summary>
    Public Function GetString(ByVal sKey As String, ByVal sDefault As String) As String
        On Error GoTo errHandle

        Dim sSection, sFilename As String

        sSection = "Setting"
        sFilename = Application.StartupPath & "\setting.ini"
        GetString = ReadINI(sSection, sKey, sDefault, sFilename)

errHandle:

    End Function

    ''' <summary>
    ''' Writes any key into the Setting section of setting.ini, and returns WriteINI's success flag.
    ''' </summary>
    Public Function SetString(ByVal sKey As String, ByVal sValue As String) As Boolean
        On Error GoTo errHandle

        Dim sSection, sFilename As String
        sSection = "Setting"
        sFilename = Application.StartupPath & "\setting.ini"

        SetString = WriteINI(sSection, sKey, sValue, sFilename)

errHandle:

    End Function

    ''' <summary>
    ''' The ByRef arguments are only copied into locals, so the caller's variables are not changed.
    ''' If any exception is thrown, it is caught before ReadINI is assigned, and the caller receives
    ''' Nothing.
    ''' </summary>
    Public Function ReadINI(ByRef psAppName As String, ByRef psKeyName As String, Optional ByRef pvsDefault As Object = Nothing, Optional ByRef pvsFileName As Object = Nothing) As String
        Try
            Dim sAppName, sKeyName, sDefault, sResult As String
            Dim oIniFileWorker As New IniFile(CStr(pvsFileName))

            sAppName = psAppName
            sKeyName = psKeyName
            sDefault = CStr(pvsDefault)
            sResult = oIniFileWorker.GetString(sAppName, sKeyName, sDefault)
            ReadINI = sResult
            oIniFileWorker = Nothing
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' WriteINI is set to True only after WriteString returns without throwing. Any exception
    ''' leaves the False assigned at the start.
    ''' </summary>
    Public Function WriteINI(ByRef psAppName As String, ByRef psKeyName As String, ByRef psValue As String, Optional ByRef pvsFileName As Object = Nothing) As Boolean
        Try
            Dim sAppName, sKeyName, sFileName As String
            Dim oIni As IniFile

            WriteINI = False
            sAppName = psAppName
            sKeyName = psKeyName
            sFileName = CStr(pvsFileName)
            oIni = New IniFile(sFileName)
            oIni.WriteString(sAppName, sKeyName, psValue)
            WriteINI = True
            oIni = Nothing
        Catch ex As Exception

        End Try
    End Function

End Module
