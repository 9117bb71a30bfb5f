''' <summary>
''' Finds and maintains setting.ini and wraps key reads and writes on it. CheckINI must run first,
''' because it fills SettingPath, which every helper here except GetDataEx and SetDataX uses.
''' ReadINI and WriteINI build a new IniFile on each call and swallow its exceptions, so a failed
''' read returns Nothing and a failed write returns False. The wrapper helpers add their own On
''' Error exits on top of that.
''' </summary>
Module ModIniFile
    ''' <summary>
    ''' Empty until CheckINI runs; the [Setting] helpers pass it as the file name.
    ''' </summary>
    Public SettingPath As String = ""


    Public Function CheckINI() As Boolean
        Dim pszReturnBuffer As String
        Dim ll_N As Integer
        Dim bFileOpen As Boolean
        ' Any runtime error jumps to CheckINIErr, which closes file number 1 if it was left open
        ' and returns the False set below.
        On Error GoTo CheckINIErr
        CheckINI = False

        ' First tries the folder left after dropping the last nine characters of the startup path,
        ' so a 20-character path keeps its first 11. If setting.ini exists there, it is used as it
        ' is and no missing keys are filled. A path shorter than nine characters skips this folder.
        SettingPath = ""
        If Len(System.Windows.Forms.Application.StartupPath) >= 9 Then
            SettingPath = Left(System.Windows.Forms.Application.StartupPath, Len(System.Windows.Forms.Application.StartupPath) - 9) & "\setting.ini"
        End If
        If SettingPath <> "" AndAlso ModGeneral.FileExists(SettingPath) = True Then
            Return True
        Else
            ' Falls back to setting.ini beside the executable, which is created or completed
            ' below.
            SettingPath = System.Windows.Forms.Application.StartupPath & "\setting.ini"
        End If
        If ModGeneral.FileExists(SettingPath) = False Then
            ' Writes a full default file through VB file number 1; that number must be free here,
            ' or FileOpen fails and the error path runs.
            FileOpen(1, SettingPath, OpenMode.Output, OpenAccess.Write)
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

            ' If the file still cannot be found after writing, setup reports False.
            If ModGeneral.FileExists(SettingPath) = False Then
                Exit Function
            End If
        Else
            ' For an existing file, each key is read with an empty default and rewritten with its
            ' default only when it is blank after trimming. So "Language=  " becomes
            ' "Language=0409", while any non-blank value is kept.
            pszReturnBuffer = ReadINI("Setting", "Language", "", SettingPath)
            If Trim(pszReturnBuffer) = "" Then
                WriteINI("Setting", "Language", "0409", SettingPath)
            End If
            pszReturnBuffer = ReadINI("Setting", "Charset", "", SettingPath)
            If Trim(pszReturnBuffer) = "" Then
                WriteINI("Setting", "Charset", "0", SettingPath)
            End If
            pszReturnBuffer = ReadINI("Setting", "Country", "", SettingPath)
            If Trim(pszReturnBuffer) = "" Then
                WriteINI("Setting", "Country", "113", SettingPath)
            End If
            pszReturnBuffer = ReadINI("Skin", "SkinFile", "", SettingPath)
            If Trim(pszReturnBuffer) = "" Then
                WriteINI("Skin", "SkinFile", "Skins\default.skf", SettingPath)
            End If
            pszReturnBuffer = ReadINI("LVHeader", "Item2", "", SettingPath)
            If Trim(pszReturnBuffer) = "" Then
                WriteINI("LVHeader", "Item2", "4454.929", SettingPath)
            End If
            pszReturnBuffer = ReadINI("LVHeader", "Item3", "", SettingPath)
            If Trim(pszReturnBuffer) = "" Then
                WriteINI("LVHeader", "Item3", "4770.142", SettingPath)
            End If
            pszReturnBuffer = ReadINI("LVHeader", "Item4", "", SettingPath)
            If Trim(pszReturnBuffer) = "" Then
                WriteINI("LVHeader", "Item4", "1140.095", SettingPath)
            End If
            pszReturnBuffer = ReadINI("LVHeader", "Item5", "", SettingPath)
            If Trim(pszReturnBuffer) = "" Then
                WriteINI("LVHeader", "Item5", "1099.843", SettingPath)
            End If
        End If
        Return True
CheckINIErr:
        If bFileOpen Then FileClose(1)
        Exit Function

    End Function

    Public Function GetLanguage() As String
        On Error GoTo GetLanguageErr
        ' The empty default means a missing Language key yields "", which main treats as fatal.
        Return ReadINI("Setting", "Language", "", SettingPath)
GetLanguageErr:
        Exit Function
    End Function

    Public Function SetLanguage(ByVal lcid As String) As Boolean
        On Error GoTo SetLanguageErr
        Return WriteINI("Setting", "Language", lcid, SettingPath)
SetLanguageErr:
        Exit Function
    End Function

    Public Function GetCharset() As String
        On Error GoTo GetCharsetErr
        ' A missing Charset key reads as "0".
        Return ReadINI("Setting", "Charset", "0", SettingPath)
GetCharsetErr:
        Exit Function
    End Function

    ''' <summary>
    ''' Unlike GetString, this takes the file and section from the caller instead of using
    ''' SettingPath and [Setting].
    ''' </summary>
    Public Function GetDataEx(ByVal szFileName As String, ByVal szApp As String, ByVal sKey As String, ByVal sDefault As String) As String
        On Error GoTo GetDataExErr
        Return ReadINI(szApp, sKey, sDefault, szFileName)
GetDataExErr:
        Exit Function
    End Function

    Public Function SetDataX(ByVal szFileName As String, ByVal szApp As String, ByVal sKey As String, ByVal sValue As String) As Boolean
        On Error GoTo SetDataXErr
        Return WriteINI(szApp, sKey, sValue, szFileName)
SetDataXErr:
        Exit Function
    End Function

    Public Function GetString(ByVal sKey As String, ByVal sDefault As String) As String
        On Error GoTo GetStringErr
        Return ReadINI("Setting", sKey, sDefault, SettingPath)
GetStringErr:
        Exit Function
    End Function

    Public Function SetString(ByVal sKey As String, ByVal sValue As String) As Boolean
        On Error GoTo SetStringErr
        Return WriteINI("Setting", sKey, sValue, SettingPath)
SetStringErr:
        Exit Function
    End Function

    Public Function ReadINI(ByRef psAppName As String, ByRef psKeyName As String, Optional ByRef pvsDefault As Object = Nothing, Optional ByRef pvsFileName As Object = Nothing) As String
        Try
            ' CStr turns an omitted Nothing argument into "", so leaving out the default or the
            ' file name passes empty strings to IniFile. The ByRef arguments are copied to locals
            ' and never assigned, so the caller's variables are not changed.
            Dim oIniFile As IniFile = New IniFile(CStr(pvsFileName))
            Dim ApplicationName As String = psAppName
            Dim KeyName As String = psKeyName
            Dim DefaultValue As String = CStr(pvsDefault)
            ReadINI = oIniFile.GetString(ApplicationName, KeyName, DefaultValue)
            oIniFile = Nothing
        Catch ex As System.Exception
        End Try
    End Function

    Public Function WriteINI(ByRef psAppName As String, ByRef psKeyName As String, ByRef psValue As String, Optional ByRef pvsFileName As Object = Nothing) As Boolean
        Try
            ' True is set only after WriteString returns without throwing; any exception leaves
            ' False.
            WriteINI = False
            Dim ApplicationName As String = psAppName
            Dim KeyName As String = psKeyName
            Dim FileName As String = CStr(pvsFileName)
            Dim oIniFile As IniFile = New IniFile(FileName)
            oIniFile.WriteString(ApplicationName, KeyName, psValue)
            WriteINI = True
            oIniFile = Nothing
        Catch ex As System.Exception
        End Try
    End Function

End Module
