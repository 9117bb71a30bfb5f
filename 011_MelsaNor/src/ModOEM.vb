' Loads optional OEM branding and link settings into module-level globals, keeping the built-in
' defaults unless an OEM folder passes its checks. LoadOEMData reads an encrypted index file
' beside the executable, which names a subfolder and a program name. That folder's encrypted
' stoem2 file must repeat the same name before anything is applied. Only then are the program
' name, icon, language resource reader and optional URLs and paths filled from small per-setting
' files in that folder. GetOEMLangStr searches the reader that LoadOEMData opened, and KillOEMLang
' closes it, so lookups return text only between a successful load and the next KillOEMLang.
Imports System.IO

Module ModOEM

    Public g_OEMProgramName As String = ""
    Public g_OEMIcon As System.Drawing.Icon = Nothing
    ''' <summary>
    ''' Set to True only after both index files agree on the program name, so callers can test it to
    ''' know whether the OEM folder was accepted.
    ''' </summary>
    Public g_OEMGotOtherComp As Boolean = False
    Public g_OEMPath As String = ""
    Public g_OEMBuyLicenseURL As String = ""
    Public g_OEMLostLicenseURL As String = ""
    Public g_OEMWhatIsPath As String = ""
    Public g_OEMSupportURL As String = ""
    Public g_OEMCheckURL As String = ""
    Public g_OEMCheckURLPara As String = ""
    Public g_OEMUpdateURL As String = ""
    Public g_OEMFeaturePath As String = ""
    ''' <summary>
    ''' Opened by LoadOEMData, read by GetOEMLangStr and closed by KillOEMLang; Nothing whenever no
    ''' OEM language file is in use.
    ''' </summary>
    Public OEMResLangfile As System.Resources.ResXResourceReader = Nothing

    ''' <summary>
    ''' Any exception is swallowed by the outer Catch, leaving whatever globals were set up to that
    ''' point.
    ''' </summary>
    Public Sub LoadOEMData()
        Dim sr As StreamReader = Nothing
        Try
            ' Each setting is reset first, so a reload with no OEM files leaves them empty.
            ' g_OEMPath, g_OEMIcon and OEMResLangfile are not cleared here and keep values from an
            ' earlier call.
            g_OEMFeaturePath = ""
            g_OEMCheckURL = ""
            g_OEMCheckURLPara = ""
            g_OEMUpdateURL = ""
            g_OEMSupportURL = ""
            g_OEMWhatIsPath = ""
            g_OEMBuyLicenseURL = ""
            g_OEMLostLicenseURL = ""
            g_OEMGotOtherComp = False
            ' The default name comes from string resource 338; it is replaced only once the OEM
            ' name check passes.
            g_OEMProgramName = LoadAString(338)
            Dim strOEMFile1 As String = Application.StartupPath & "\stoem" & g_DataFileExtension
            ' With no index file there is no OEM customisation, and only the defaults above apply.
            If FileExists(strOEMFile1) = False Then Exit Sub
            Dim objStEnc As clsEncDecString = New clsEncDecString
            Dim intI As Integer = 0
            Dim strarrLine() As String
            ' The array is used from index 1: slot 0 stays empty and each non-blank line goes into
            ' the next slot. A file with a blank line between two text lines therefore ends with
            ' intI = 2, the texts in slots 1 and 2.
            ReDim strarrLine(intI)
            sr = New StreamReader(strOEMFile1)
            While sr.Peek <> -1
                ' DoEvents lets the UI keep processing messages while the file is read.
                System.Windows.Forms.Application.DoEvents()
                Dim strLine As String = Trim(sr.ReadLine)
                If strLine = "" Then

                Else
                    intI = intI + 1
                    ReDim Preserve strarrLine(intI)
                    ' Each non-blank line is decrypted on its own with the fixed key string for
                    ' this file.
                    strarrLine(intI) = objStEnc.DecryptString128Bit(strLine, "EncForStOEM.dat419")
                End If
            End While
            sr.Close()
            sr = Nothing
            If intI < 2 Then Exit Sub
            Dim t As String = Application.StartupPath & "\" & strarrLine(1)
            If FolderExists(t) = False Then Exit Sub
            Dim strOEMFile As String = Application.StartupPath & "\" & strarrLine(1) & "\stoem2" & g_DataFileExtension
            If FileExists(strOEMFile) = False Then Exit Sub
            Dim intJ As Integer = 0
            Dim strarrLine2() As String
            ReDim strarrLine2(intJ)
            sr = New StreamReader(strOEMFile)
            While sr.Peek <> -1
                Dim strLine2 As String = Trim(sr.ReadLine)
                If strLine2 = "" Then

                Else
                    intJ = intJ + 1
                    ReDim Preserve strarrLine2(intJ)
                    ' The stoem2 lines use a second fixed key, which is also used for the first
                    ' line of every per-setting file below.
                    strarrLine2(intJ) = objStEnc.DecryptString128Bit(strLine2, "EncForStOEM2.dat419")
                End If
            End While
            sr.Close()
            sr = Nothing
            If intJ < 1 Then Exit Sub
            ' The name in the index file must equal the first line of stoem2. On a mismatch the
            ' defaults stay and g_OEMGotOtherComp stays False.
            If strarrLine(2) <> strarrLine2(1) Then Exit Sub
            g_OEMProgramName = strarrLine(2)
            g_OEMGotOtherComp = True
            g_OEMPath = Application.StartupPath & "\" & strarrLine(1)
            Dim strIcon As String
            ' An optional second line in stoem2 names an icon file inside the OEM folder. If the
            ' icon fails to load, a message box is shown and loading carries on without it.
            If intJ > 1 Then
                strIcon = Application.StartupPath & "\" & strarrLine(1) & "\" & strarrLine2(2)
                If FileExists(strIcon) Then
                    Try
                        g_OEMIcon = New System.Drawing.Icon(strIcon)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Error on loading OEM icon file!")
                    End Try
                End If
            End If
            Try
                ' The language file is chosen by szLangid. If opening it throws, the reader stays
                ' Nothing and GetOEMLangStr returns an empty string.
                Dim strOEMLang As String = g_OEMPath & "\OEMLang" & szLangid & ".resx"
                If FileExists(strOEMLang) Then
                    OEMResLangfile = New System.Resources.ResXResourceReader(strOEMLang)
                End If
            Catch ex As Exception
                OEMResLangfile = Nothing
            End Try

            Dim strLine3 As String
            ' Every per-setting file has the same layout: the first non-blank line is encrypted
            ' and the second is plain text. The value is accepted only when the decrypted first
            ' line equals the second exactly; for example, if both give "abc", the setting becomes
            ' "abc". Files with fewer than two non-blank lines are ignored.
            Dim strOEMFile3 As String = Application.StartupPath & "\" & strarrLine(1) & "\BuyURL" & g_DataFileExtension
            If FileExists(strOEMFile3) Then
                ' The counter and array left from the stoem2 read are reset, so slots 1 and 2 hold
                ' this file's lines.
                intJ = 0
                ReDim strarrLine2(intJ)
                sr = New StreamReader(strOEMFile3)
                While sr.Peek <> -1
                    strLine3 = Trim(sr.ReadLine)
                    If strLine3 = "" Then

                    Else
                        intJ = intJ + 1
                        ReDim Preserve strarrLine2(intJ)
                        strarrLine2(intJ) = strLine3
                    End If
                End While
                sr.Close()
                sr = Nothing
                If intJ > 1 Then
                    Dim t3 As String = objStEnc.DecryptString128Bit(strarrLine2(1), "EncForStOEM2.dat419")
                    If t3 = strarrLine2(2) Then
                        g_OEMBuyLicenseURL = t3
                    End If
                End If
            End If

            strOEMFile3 = Application.StartupPath & "\" & strarrLine(1) & "\LostLicenseURL" & g_DataFileExtension
            If FileExists(strOEMFile3) Then
                intJ = 0
                ReDim strarrLine2(intJ)
                sr = New StreamReader(strOEMFile3)
                While sr.Peek <> -1
                    strLine3 = Trim(sr.ReadLine)
                    If strLine3 = "" Then

                    Else
                        intJ = intJ + 1
                        ReDim Preserve strarrLine2(intJ)
                        strarrLine2(intJ) = strLine3
                    End If
                End While
                sr.Close()
                sr = Nothing
                If intJ > 1 Then
                    Dim t3 As String = objStEnc.DecryptString128Bit(strarrLine2(1), "EncForStOEM2.dat419")
                    If t3 = strarrLine2(2) Then
                        g_OEMLostLicenseURL = t3
                    End If
                End If
            End If

            ' Here the accepted value is a file extension. The path becomes
            ' OEMWhat_<szLangid>.<ext> in the OEM folder, falls back to the 0409 variant, and
            ' stays empty if neither file exists.
            strOEMFile3 = Application.StartupPath & "\" & strarrLine(1) & "\WhatIsExt" & g_DataFileExtension
            If FileExists(strOEMFile3) Then
                intJ = 0
                ReDim strarrLine2(intJ)
                sr = New StreamReader(strOEMFile3)
                While sr.Peek <> -1
                    strLine3 = Trim(sr.ReadLine)
                    If strLine3 = "" Then

                    Else
                        intJ = intJ + 1
                        ReDim Preserve strarrLine2(intJ)
                        strarrLine2(intJ) = strLine3
                    End If
                End While
                sr.Close()
                sr = Nothing
                If intJ > 1 Then
                    Dim t3 As String = objStEnc.DecryptString128Bit(strarrLine2(1), "EncForStOEM2.dat419")
                    If t3 = strarrLine2(2) Then
                        If FileExists(g_OEMPath & "\OEMWhat_" & szLangid & "." & t3) Then
                            g_OEMWhatIsPath = g_OEMPath & "\OEMWhat_" & szLangid & "." & t3
                        Else
                            If FileExists(g_OEMPath & "\OEMWhat_0409." & t3) Then
                                g_OEMWhatIsPath = g_OEMPath & "\OEMWhat_0409." & t3
                            End If
                        End If
                    End If
                End If
            End If

            strOEMFile3 = Application.StartupPath & "\" & strarrLine(1) & "\SupportURL" & g_DataFileExtension
            If FileExists(strOEMFile3) Then
                intJ = 0
                ReDim strarrLine2(intJ)
                sr = New StreamReader(strOEMFile3)
                While sr.Peek <> -1
                    strLine3 = Trim(sr.ReadLine)
                    If strLine3 = "" Then

                    Else
                        intJ = intJ + 1
                        ReDim Preserve strarrLine2(intJ)
                        strarrLine2(intJ) = strLine3
                    End If
                End While
                sr.Close()
                sr = Nothing
                If intJ > 1 Then
                    Dim t3 As String = objStEnc.DecryptString128Bit(strarrLine2(1), "EncForStOEM2.dat419")
                    If t3 = strarrLine2(2) Then
                        g_OEMSupportURL = t3
                    End If
                End If
            End If

            strOEMFile3 = Application.StartupPath & "\" & strarrLine(1) & "\CheckURL" & g_DataFileExtension
            If FileExists(strOEMFile3) Then
                intJ = 0
                ReDim strarrLine2(intJ)
                sr = New StreamReader(strOEMFile3)
                While sr.Peek <> -1
                    strLine3 = Trim(sr.ReadLine)
                    If strLine3 = "" Then

                    Else
                        intJ = intJ + 1
                        ReDim Preserve strarrLine2(intJ)
                        strarrLine2(intJ) = strLine3
                    End If
                End While
                sr.Close()
                sr = Nothing
                If intJ > 1 Then
                    Dim t3 As String = objStEnc.DecryptString128Bit(strarrLine2(1), "EncForStOEM2.dat419")
                    If t3 = strarrLine2(2) Then
                        g_OEMCheckURL = t3
                    End If
                End If
            End If

            strOEMFile3 = Application.StartupPath & "\" & strarrLine(1) & "\CheckURLPara" & g_DataFileExtension
            If FileExists(strOEMFile3) Then
                intJ = 0
                ReDim strarrLine2(intJ)
                sr = New StreamReader(strOEMFile3)
                While sr.Peek <> -1
                    strLine3 = Trim(sr.ReadLine)
                    If strLine3 = "" Then

                    Else
                        intJ = intJ + 1
                        ReDim Preserve strarrLine2(intJ)
                        strarrLine2(intJ) = strLine3
                    End If
                End While
                sr.Close()
                sr = Nothing
                If intJ > 1 Then
                    Dim t3 As String = objStEnc.DecryptString128Bit(strarrLine2(1), "EncForStOEM2.dat419")
                    If t3 = strarrLine2(2) Then
                        g_OEMCheckURLPara = t3
                    End If
                End If
            End If

            strOEMFile3 = Application.StartupPath & "\" & strarrLine(1) & "\UpdateURL" & g_DataFileExtension
            If FileExists(strOEMFile3) Then
                intJ = 0
                ReDim strarrLine2(intJ)
                sr = New StreamReader(strOEMFile3)
                While sr.Peek <> -1
                    strLine3 = Trim(sr.ReadLine)
                    If strLine3 = "" Then

                    Else
                        intJ = intJ + 1
                        ReDim Preserve strarrLine2(intJ)
                        strarrLine2(intJ) = strLine3
                    End If
                End While
                sr.Close()
                sr = Nothing
                If intJ > 1 Then
                    Dim t3 As String = objStEnc.DecryptString128Bit(strarrLine2(1), "EncForStOEM2.dat419")
                    If t3 = strarrLine2(2) Then
                        g_OEMUpdateURL = t3
                    End If
                End If
            End If

            ' The three update-check settings are all-or-nothing: if any one is missing or failed
            ' its check, all three are cleared.
            If g_OEMCheckURL = "" Or g_OEMCheckURLPara = "" Or g_OEMUpdateURL = "" Then
                g_OEMCheckURL = ""
                g_OEMCheckURLPara = ""
                g_OEMUpdateURL = ""
            End If

            ' This uses the same extension and language fallback rule as WhatIsExt, but for the
            ' OEMFeature_ file.
            strOEMFile3 = Application.StartupPath & "\" & strarrLine(1) & "\FeatureExt" & g_DataFileExtension
            If FileExists(strOEMFile3) Then
                intJ = 0
                ReDim strarrLine2(intJ)
                sr = New StreamReader(strOEMFile3)
                While sr.Peek <> -1
                    strLine3 = Trim(sr.ReadLine)
                    If strLine3 = "" Then

                    Else
                        intJ = intJ + 1
                        ReDim Preserve strarrLine2(intJ)
                        strarrLine2(intJ) = strLine3
                    End If
                End While
                sr.Close()
                sr = Nothing
                If intJ > 1 Then
                    Dim t3 As String = objStEnc.DecryptString128Bit(strarrLine2(1), "EncForStOEM2.dat419")
                    If t3 = strarrLine2(2) Then
                        If FileExists(g_OEMPath & "\OEMFeature_" & szLangid & "." & t3) Then
                            g_OEMFeaturePath = g_OEMPath & "\OEMFeature_" & szLangid & "." & t3
                        Else
                            If FileExists(g_OEMPath & "\OEMFeature_0409." & t3) Then
                                g_OEMFeaturePath = g_OEMPath & "\OEMFeature_0409." & t3
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        Finally
            ' On the normal path sr is already Nothing; this only closes a reader left open when
            ' an exception jumped out mid-read.
            If sr IsNot Nothing Then sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The search compares each trimmed resource key with the decimal text of pl_ResID and returns
    ''' the first match. The result is an empty string when no reader is open or an error occurs,
    ''' and Nothing when no key matches.
    ''' </summary>
    Public Function GetOEMLangStr(ByVal pl_ResID As Long) As String
        Try
            GetOEMLangStr = ""
            If OEMResLangfile Is Nothing Then Exit Function
            ' A fresh enumerator is taken on each call, so every lookup scans from the first
            ' entry.
            Dim Enumerator As System.Collections.IDictionaryEnumerator = OEMResLangfile.GetEnumerator()
            Dim myString As String
            While Enumerator.MoveNext
                Dim entry As System.Collections.DictionaryEntry = CType(Enumerator.Current, System.Collections.DictionaryEntry)

                If Trim(entry.Key.ToString) = CStr(pl_ResID) Then
                    myString = entry.Value
                    Exit While
                End If
            End While
            GetOEMLangStr = myString
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Closes and drops the shared reader. Afterwards GetOEMLangStr returns an empty string until
    ''' LoadOEMData opens one again. Errors while closing are swallowed.
    ''' </summary>
    Public Sub KillOEMLang()
        Try
            If OEMResLangfile Is Nothing Then Exit Sub
            OEMResLangfile.Close()
            OEMResLangfile = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Module
