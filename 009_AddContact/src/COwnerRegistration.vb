Imports System


Friend Class COwnerRegistration

    Const VALID_CHARS As String = "0123456789ABCDEFGHJKLMNPQRTUVWXY"
    Const RANDOM_LOWER As Long = 0
    Const RANDOM_UPPER As Long = 31


    Public Function GenerateKey(ByRef sRegisteredName As String, ByRef sAppChars As String) As String
        Dim sTestHash As String
        Dim sGenKey As String
        Dim lChar As Long
        Dim lLoop As Long

        Dim oMD5 As New CMD5

        ' This generates an UPPERCASE 128-bit MD5 hash for the Appname Reg Username
        sTestHash = oMD5.MD5(sRegisteredName + sAppChars)
        oMD5 = Nothing

        ' Reset key
        sGenKey = ""
        For lLoop = 1 To 16
            lChar = CLng("&H" & Mid$(sTestHash, lLoop * 2 - 1, 2)) Mod 32
            'Increment by 1 for 1 based string
            ' Select key out of valid chars
            sGenKey = sGenKey + Mid$(VALID_CHARS, lChar + 1, 1)
        Next lLoop
        ' Return key to user
        Return sGenKey

    End Function

    Public Function IsKeyOK(ByRef sKey As String, ByRef sRegisteredName As String, ByRef sAppChars As String) As Boolean

        'Returns True if the Key OK
        Dim sChkHash As String
        Dim sTestKey As String
        Dim lChar As Long
        Dim lLoop As Long

        ' Key checker

        Dim oMD5 As New CMD5
        sChkHash = oMD5.MD5(UCase(sRegisteredName) + sAppChars)
        oMD5 = Nothing

        ' Reset key
        sTestKey = ""
        For lLoop = 1 To 16
            lChar = CLng("&H" & Mid$(sChkHash, lLoop * 2 - 1, 2)) Mod 32
            'Increment by 1 for 1 based string
            ' Select key out of valid chars
            sTestKey = sTestKey + Mid$(VALID_CHARS, lChar + 1, 1)
        Next lLoop
        ' Compare with the supplied key
        Return (sTestKey = sKey)

    End Function


End Class
