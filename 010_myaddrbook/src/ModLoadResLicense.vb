''' <summary>
''' Looks up localized text by numeric ID in .resx files whose names include the global language ID
''' szLangid. Two shared readers are kept, one for the lic file and one for the langfile. Each is
''' opened by its Init routine, which sets its flag to 1 only when the file exists and opens. The
''' Load routines return an empty string unless that flag is 1, and the Kill routines close the
''' reader. Load999String works on its own, opening, scanning and closing a separate reader for any
''' given file.
''' </summary>
Module ModLoadResLicense
    Public ResLangfile As Resources.ResXResourceReader
    Public ResLicfile As Resources.ResXResourceReader

    ''' <summary>
    ''' Resets the flag to 0 first, so a missing file or a failed open leaves lookups disabled.
    ''' </summary>
    Public Sub InitLicense()
        Try
            ll_Handle_Lic = 0

            Dim fname As String = Application.StartupPath & "\lic" & szLangid & ".resx"

            If FileExists(fname) Then
                ResLicfile = New Resources.ResXResourceReader(fname)
                ll_Handle_Lic = 1
            End If
        Catch ex As Exception
            ll_Handle_Lic = 0
        End Try
    End Sub

    Public Sub KillLicense()
        Try
            ResLicfile.Close()
            ResLicfile = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Public Function LoadLicString(ByVal pl_ResID As Long) As String
        Dim resEntry As DictionaryEntry
        Dim sValue As String

        Try
            LoadLicString = ""

            If ll_Handle_Lic <> 1 Then Exit Function

            ' The lookup is a linear scan in file order. Each key is trimmed and compared as text
            ' with the decimal form of the ID, so ID 12 matches a key " 12 " but not "012". The
            ' first match wins, and if none matches the function returns the unassigned sValue,
            ' which is Nothing.
            For Each resEntry In ResLicfile
                If Trim(resEntry.Key.ToString()) = CStr(pl_ResID) Then
                    sValue = CStr(resEntry.Value)
                    Exit For
                End If
            Next resEntry

            LoadLicString = sValue
        Catch ex As Exception
        End Try
    End Function

#Region "Language from rest of the language files"

    Public Sub InitLibraryA()
        Try
            ll_HandleA = 0

            Dim fname As String = Application.StartupPath & "\langfile" & szLangid & ".resx"

            If FileExists(fname) Then
                ResLangfile = New Resources.ResXResourceReader(fname)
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
        Catch ex As Exception
        End Try
    End Sub

    Public Function LoadAString(ByVal pl_ResID As Integer) As String
        Dim resEntry As DictionaryEntry
        Dim sValue As String

        Try
            LoadAString = ""

            If ll_HandleA <> 1 Then Exit Function

            ' Uses the same trimmed text comparison as LoadLicString, but scans the shared
            ' langfile reader.
            For Each resEntry In ResLangfile
                If Trim(resEntry.Key.ToString()) = CStr(pl_ResID) Then
                    sValue = CStr(resEntry.Value)
                    Exit For
                End If
            Next resEntry

            LoadAString = sValue
        Catch ex As Exception
        End Try
    End Function

    Public Function Load999String(ByVal sFileName As String) As String
        Dim resEntry As DictionaryEntry
        Dim ResLangfile2 As Resources.ResXResourceReader
        Dim pl_ResID As Long
        Dim ll_get999 As String

        Try
            ' Always looks up the key "999" and trims the value found. The private reader is
            ' closed after the scan, leaving the shared readers untouched.
            pl_ResID = 999

            Load999String = ""

            If FileExists(sFileName) Then
                ResLangfile2 = New Resources.ResXResourceReader(sFileName)
            Else
                Exit Function
            End If

            For Each resEntry In ResLangfile2
                If Trim(resEntry.Key.ToString()) = CStr(pl_ResID) Then
                    ll_get999 = CStr(resEntry.Value)
                    Exit For
                End If
            Next resEntry

            Load999String = Trim(ll_get999)

            ResLangfile2.Close()
            ResLangfile2 = Nothing
        Catch ex As Exception
        End Try
    End Function

#End Region

End Module
