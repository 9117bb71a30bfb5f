' Loads UI and license strings from .resx files in the startup folder. InitLibraryA and
' InitLicense each open one shared ResXResourceReader named from szLangid, so "0409" gives
' langfile0409.resx and lic0409.resx. Each sets its flag to 1 only when its reader opened, and the
' Load functions return "" while the flag is 0. Lookups scan the entries and match the trimmed key
' against the decimal text of the ID. szLangid must be set before the Init calls.
Imports System.Resources
Module ModLoadResLicense

    Public ResLangfile As ResXResourceReader
    Public ResLicfile As ResXResourceReader

    Public Sub InitLicense()
        Dim strLicFile As String
        Try
            ' Reset first so a missing file or a failed open leaves lookups disabled.
            ll_Handle_Lic = 0
            strLicFile = System.Windows.Forms.Application.StartupPath & "\lic" & szLangid & ".resx"
            If ModGeneral.FileExists(strLicFile) = True Then
                ResLicfile = New ResXResourceReader(strLicFile)
                ll_Handle_Lic = 1
            End If
        Catch ex As Exception
            ll_Handle_Lic = 0
        End Try
    End Sub

    Public Sub KillLicense()
        Try
            ' If no reader was opened, Close throws on Nothing and the empty Catch ends the call.
            ResLicfile.Close()
            ResLicfile = Nothing
        Catch
        End Try
    End Sub

    Public Function LoadLicString(ByVal pl_ResID As Long) As String

        Dim mid As DictionaryEntry
        Dim sData As String
        Dim iRetVal As Short

        Try
            LoadLicString = ""
            If ll_Handle_Lic = 1 Then
                For Each mid In ResLicfile
                    ' For ID 1001, the entry whose key trims to "1001" is used and CStr converts
                    ' its value to text; the first match ends the scan.
                    If Trim(mid.Key.ToString()) = CStr(pl_ResID) Then
                        sData = CStr(mid.Value)
                        Exit For
                    End If
                Next
                LoadLicString = sData
            End If
        Catch ex As Exception

        End Try
    End Function

    'For library A
    Public Sub InitLibraryA()
        Dim strLangFile As String
        Try
            ll_HandleA = 0
            strLangFile = System.Windows.Forms.Application.StartupPath & "\langfile" & szLangid & ".resx"
            If ModGeneral.FileExists(strLangFile) = True Then
                ResLangfile = New ResXResourceReader(strLangFile)
                ll_HandleA = 1
            End If
        Catch ex As Exception
            ll_HandleA = 0
        End Try
    End Sub

    Public Sub KillLibraryA()
        Try
            ResLangfile.Close()
            ResLangfile = Nothing
        Catch
        End Try
    End Sub

    Public Function LoadAString(ByVal pl_ResID As Integer) As String
        Dim mid As DictionaryEntry
        Dim sData As String
        Try
            LoadAString = ""
            If ll_HandleA = 1 Then
                For Each mid In ResLangfile
                    If Trim(mid.Key.ToString()) = CStr(pl_ResID) Then
                        sData = CStr(mid.Value)
                        Exit For
                    End If
                Next
                LoadAString = sData
            End If
        Catch ex As Exception

        End Try

    End Function

    Public Function Load999String(ByVal sFileName As String) As String
        Dim pl_ResID As Long
        Dim mid As DictionaryEntry
        Dim sData As String
        Dim iRetVal As Integer

        Dim ResLangfile999 As ResXResourceReader
        Try

            ' Reads key 999 from the named file with its own local reader, apart from the shared
            ' ones. A missing file returns "", and the found value is trimmed.
            pl_ResID = 999
            Load999String = ""
            If ModGeneral.FileExists(sFileName) = True Then
                ResLangfile999 = New ResXResourceReader(sFileName)
            Else
                Exit Function
            End If
            For Each mid In ResLangfile999
                If Trim(mid.Key.ToString()) = CStr(pl_ResID) Then
                    sData = CStr(mid.Value)
                    Exit For
                End If
            Next
            Load999String = Trim(sData)

            ResLangfile999.Close()
            ResLangfile999 = Nothing
        Catch ex As Exception

        End Try
    End Function


End Module
