' Reads localized strings from .resx files beside the executable: one license file and one general
' language file, each picked by the current language id. The Init routines open a shared reader
' and set a flag to 1 only when the file exists. The Load functions return an empty string unless
' that flag is 1, so Init must run before Load, and Kill after the last lookup. Each lookup walks
' the entries in order, compares the trimmed key text with the id written as a decimal string, and
' takes the first match. Load999String opens a caller-given file just for key 999 and closes it
' again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module ModLoadResLicense
    ' Resource ids of the outgoing-server logon window (frmLogonSmtp).
    Public Const CAPTION_OK As Integer = 143
    Public Const CAPTION_CANCEL As Integer = 144
    Public Const CAPTION_LOGONSMTP As Integer = 191
    Public Const LOGONSMTP_LOGONINFO As Integer = 153
    Public Const LOGONSMTP_LOGONNAME As Integer = 154
    Public Const LOGONSMTP_LOGONPASSWORD As Integer = 155
    Public Const LOGONSMTP_SAMEACCOUNTASINCOMING As Integer = 657
    Public Const LOGONSMTP_LOGONAS As Integer = 658
    Public ResLangfile As System.Resources.ResXResourceReader
    Public ResLicfile As System.Resources.ResXResourceReader

    Sub InitLicense()
        Try
            ' Clear the flag first so that a missing file or a failed open leaves license lookups
            ' disabled.
            ll_Handle_Lic = 0
            Dim szFileName As String

            ' For example, if szLangid holds 07, the path ends in \lic07.resx.
            szFileName = System.Windows.Forms.Application.StartupPath & "\lic" & szLangid & ".resx"
            If FileExists(szFileName) = True Then
                ResLicfile = New System.Resources.ResXResourceReader(szFileName)
                ll_Handle_Lic = 1
            End If

        Catch excSQ As Exception
            ll_Handle_Lic = 0
        End Try
    End Sub
    Sub KillLicense()
        Try
            ' If no reader was opened, Close throws and the empty Catch swallows it, so calling
            ' this twice has no further effect.
            ResLicfile.Close()
            ResLicfile = Nothing
        Catch exc As Exception
        End Try

    End Sub
    Function LoadLicString(ByVal pl_ResID As Long) As String
        Try

            Dim sTemp As String

            LoadLicString = ""
            If ll_Handle_Lic <> 1 Then Exit Function

            Dim nk As DictionaryEntry

            ' Scans the whole file on every call, because nothing is cached.
            For Each nk In ResLicfile

                ' An id of 153 matches the key " 153 " after trimming, but not "0153".
                If (VB.Trim(nk.Key.ToString)) = CStr(pl_ResID) Then
                    sTemp = CStr(nk.Value)
                    Exit For
                End If
            Next
            ' When no key matches, sTemp is still Nothing, so the function returns Nothing instead
            ' of "".
            LoadLicString = sTemp

        Catch excSQ As Exception
        End Try

    End Function
    Sub InitLibraryA()
        Try
            ll_HandleA = 0
            Dim szFileName As String

            szFileName = System.Windows.Forms.Application.StartupPath & "\langfile" & szLangid & ".resx"
            If FileExists(szFileName) = True Then
                ResLangfile = New System.Resources.ResXResourceReader(szFileName)
                ll_HandleA = 1
            End If

        Catch excSQ As Exception
            ll_HandleA = 0
        End Try
    End Sub
    Sub KillLibraryA()
        Try
            ResLangfile.Close()
            ResLangfile = Nothing
        Catch exc As Exception
        End Try

    End Sub
    Function LoadAString(ByVal pl_ResID As Integer) As String
        Try
            Dim sTemp As String

            LoadAString = ""
            ' The general language file works the same way and is gated by its own flag.
            If ll_HandleA <> 1 Then Exit Function

            Dim nk As DictionaryEntry

            For Each nk In ResLangfile

                If (VB.Trim(nk.Key.ToString)) = CStr(pl_ResID) Then
                    sTemp = CStr(nk.Value)
                    Exit For
                End If
            Next
            LoadAString = sTemp

        Catch excSQ As Exception
        End Try

    End Function

    Function Load999String(ByVal sFileName As String) As String
        Try
            Dim sTemp As String
            Dim ResLanguage As System.Resources.ResXResourceReader
            Dim lID As Long
            lID = 999

            Load999String = ""
            If FileExists(sFileName) = True Then
                ResLanguage = New System.Resources.ResXResourceReader(sFileName)
            Else
                Exit Function
            End If

            Dim nk As DictionaryEntry

            For Each nk In ResLanguage

                If (VB.Trim(nk.Key.ToString)) = CStr(lID) Then
                    sTemp = CStr(nk.Value)
                    Exit For
                End If
            Next

            ' VB.Trim turns a Nothing result into "", so a missing key 999 gives an empty string
            ' here.
            Load999String = VB.Trim(sTemp)
            ResLanguage.Close()
            ResLanguage = Nothing
        Catch excSQ As Exception
        End Try

    End Function

End Module
