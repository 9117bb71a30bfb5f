''' <summary>
''' Keeps setting.ini in the startup folder readable and writable through IniFile. CheckINI first
''' writes a complete default file when none exists, then re-reads eight keys in the Setting, Skin
''' and LVHeader sections and writes the default for any blank value. It returns True only when
''' every write succeeds. Any write failure, or an error, stops it early with False, and the error
''' path closes file number 1 if it is still open. The language, charset and string accessors call
''' ReadINI or WriteINI with the "Setting" section of that file, while GetDataEx and SetDataX take
''' the file from the caller. ReadINI swallows exceptions and returns Nothing, and WriteINI returns
''' False on any exception.
''' </summary>
Module ModIniFile

    Public Function CheckINI() As Boolean
        ' Check for INI settings file and create one if not found.
        On Error GoTo The_Error
        Dim bFileOpen As Boolean
        CheckINI = False
        If FileExists(Application.StartupPath & "\setting.ini") = False Then
            FileOpen(1, Application.StartupPath & "\setting.ini", OpenMode.Output)
            bFileOpen = True
            PrintLine(1, "[Setting]")
            PrintLine(1, "Language=0409")
            PrintLine(1, "Charset=0")
            PrintLine(1, "Country=113")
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
            If FileExists(Application.StartupPath & "\setting.ini") = False Then Exit Function
        End If
        Dim t As String, poption As Boolean
        'Language
        t = ReadINI("Setting", "Language", "", Application.StartupPath & "\setting.ini")
        If Trim(t) = "" Then
            poption = WriteINI("Setting", "Language", "0409", Application.StartupPath & "\setting.ini")
            If Not poption Then Exit Function
        End If
        'Charset
        t = ReadINI("Setting", "Charset", "", Application.StartupPath & "\setting.ini")
        If Trim(t) = "" Then
            poption = WriteINI("Setting", "Charset", "0", Application.StartupPath & "\setting.ini")
            If Not poption Then Exit Function
        End If
        t = ReadINI("Setting", "Country", "", Application.StartupPath & "\setting.ini")
        If Trim(t) = "" Then
            poption = WriteINI("Setting", "Country", "113", Application.StartupPath & "\setting.ini")
            If Not poption Then Exit Function
        End If
        t = ReadINI("Skin", "SkinFile", "", Application.StartupPath & "\setting.ini")
        If Trim(t) = "" Then
            poption = WriteINI("Skin", "SkinFile", "Skins\default.skf", Application.StartupPath & "\setting.ini")
            If Not poption Then Exit Function
        End If
        'LVHeader
        t = ReadINI("LVHeader", "Item2", "", Application.StartupPath & "\setting.ini")
        If Trim(t) = "" Then
            poption = WriteINI("LVHeader", "Item2", "4454.929", Application.StartupPath & "\setting.ini")
            If Not poption Then Exit Function
        End If
        t = ReadINI("LVHeader", "Item3", "", Application.StartupPath & "\setting.ini")
        If Trim(t) = "" Then
            poption = WriteINI("LVHeader", "Item3", "4770.142", Application.StartupPath & "\setting.ini")
            If Not poption Then Exit Function
        End If
        t = ReadINI("LVHeader", "Item4", "", Application.StartupPath & "\setting.ini")
        If Trim(t) = "" Then
            poption = WriteINI("LVHeader", "Item4", "1140.095", Application.StartupPath & "\setting.ini")
            If Not poption Then Exit Function
        End If
        t = ReadINI("LVHeader", "Item5", "", Application.StartupPath & "\setting.ini")
        If Trim(t) = "" Then
            poption = WriteINI("LVHeader", "Item5", "1099.843", Application.StartupPath & "\setting.ini")
            If Not poption Then Exit Function
        End If

        Return True

The_Error:
        If bFileOpen Then FileClose(1)

    End Function
    Public Function GetLanguage() As String
        ' Get the LanguageType from ini file.
        On Error GoTo The_Error
        GetLanguage = ReadINI("Setting", "Language", "", Application.StartupPath & "\setting.ini")

The_Error:
    End Function
    Public Function SetLanguage(ByVal lcid As String) As Boolean
        ' Set The LanguageType in ini file
        On Error GoTo The_Error
        SetLanguage = WriteINI("Setting", "Language", lcid, Application.StartupPath & "\setting.ini")

The_Error:

    End Function
    Public Function GetCharset() As String
        ' Get the Charset from ini file.
        On Error GoTo The_Error
        GetCharset = ReadINI("Setting", "Charset", "0", Application.StartupPath & "\setting.ini")

The_Error:
    End Function

    Public Function GetDataEx(ByVal szFileName As String, ByVal szApp As String, ByVal sKey As String, ByVal sDefault As String) As String
        ' Usage:
        ' query = GetData("param.ini","IP", "IP1", "0.0.0.0")
        ' Get the String Data from ini file.
        On Error GoTo The_Error
        GetDataEx = ReadINI(szApp, sKey, sDefault, szFileName)
The_Error:

    End Function
    Public Function SetDataX(ByVal szFileName As String, ByVal szApp As String, ByVal sKey As String, ByVal sValue As String) As Boolean
        ' Write string into the ini file.
        On Error GoTo The_Error
        SetDataX = WriteINI(szApp, sKey, sValue, szFileName)
The_Error:

    End Function
    Public Function GetString(ByVal sKey As String, ByVal sDefault As String) As String
        ' Get the String Data from ini file.
        On Error GoTo The_Error
        GetString = ReadINI("Setting", sKey, sDefault, Application.StartupPath & "\setting.ini")
The_Error:

    End Function
    Public Function SetString(ByVal sKey As String, ByVal sValue As String) As Boolean
        ' Write string into the ini file.
        On Error GoTo The_Error
        SetString = WriteINI("Setting", sKey, sValue, Application.StartupPath & "\setting.ini")
The_Error:

    End Function
    Public Function ReadINI(ByRef psAppName As String, ByRef psKeyName As String, Optional ByRef pvsDefault As Object = Nothing, Optional ByRef pvsFileName As Object = Nothing) As String
        ' Note: this func is called by Function GetDataEx() And Function GetString() in This file.
        Dim oFile As IniFile
        Dim m_sDefault As String
        Dim m_sFileName As String
        Dim sTemp As String
        Try
            oFile = New IniFile(CType(pvsFileName, String))
            sTemp = oFile.GetString(psAppName, psKeyName, CType(pvsDefault, String))
            ReadINI = sTemp
            oFile = Nothing
        Catch ex As Exception

        End Try
    End Function
    Public Function WriteINI(ByRef psAppName As String, ByRef psKeyName As String, ByRef psValue As String, Optional ByRef pvsFileName As Object = Nothing) As Boolean
        ' Note: this func is called by Function SetDataX() in This file.
        Dim oFile As IniFile
        Dim m_sFileName As String

        Try
            WriteINI = False
            m_sFileName = CType(pvsFileName, String)
            oFile = New IniFile(m_sFileName)
            oFile.WriteString(psAppName, psKeyName, psValue)
            WriteINI = True
            oFile = Nothing
        Catch ex As Exception

        End Try
    End Function

End Module
