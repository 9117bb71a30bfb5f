''' <summary>
''' Fills module globals with the vendor id, product id, serial number, manufacturer and product of
''' the USB drive behind a drive letter. It does this by parsing tagged text returned by
''' USB_Serial.GetSerialNumber. GetUSBSerial clears the globals, then asks up to five times until
''' vendor id, product id and serial are all non-empty. It returns a status code, and callers read
''' the globals afterwards.
''' </summary>
Module ModUSBSerial
    Public g_SerialNumber As String = ""
    Public g_Pid As String = ""
    Public g_Vid As String = ""
    Public g_Manufacturer As String = ""
    Public g_Product As String = ""
    ''' <summary>
    ''' Return codes: 1 on success; -1, -2 or -3 when the last reply was exactly that text; -4 for
    ''' any other failure; -5 on an exception. A blank drive letter shows a message and returns 0,
    ''' the Int16 default.
    ''' </summary>
    Public Function GetUSBSerial(ByVal DriveLetter_In As String) As Int16
        Dim Wmi As New USB_Serial
        Try
            g_SerialNumber = ""
            g_Pid = ""
            g_Vid = ""
            g_Manufacturer = ""
            g_Product = ""
            If Trim(DriveLetter_In) = "" Then
                MsgBox("Invalid USB drive", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                Exit Function
            End If
            Dim Ret As String
            Dim Pos1, Pos2 As Integer
            ' A colon is appended here, so callers pass just the letter, for example "E".
            Dim DriveLetter As String = DriveLetter_In & ":"
            Dim iLoop As Integer
            For iLoop = 1 To 5
                Ret = Wmi.GetSerialNumber(DriveLetter)
                Pos1 = InStr(Ret, "<vid>")
                Pos2 = InStr(Ret, "</vid>")
                g_Vid = ""
                If Pos1 > 0 And Pos2 > Pos1 Then
                    ' Pos1 + 5 skips the five characters of "<vid>". For "<vid>ABCD</vid>", Pos1 =
                    ' 1 and Pos2 = 10, so Mid takes 4 characters from position 6, giving "abcd"
                    ' after LCase.
                    g_Vid = LCase(Mid(Ret, Pos1 + 5, Pos2 - Pos1 - 5))
                End If
                Pos1 = InStr(Ret, "<pid>")
                Pos2 = InStr(Ret, "</pid>")
                g_Pid = ""
                If Pos1 > 0 And Pos2 > Pos1 Then
                    g_Pid = LCase(Mid(Ret, Pos1 + 5, Pos2 - Pos1 - 5))
                End If
                Pos1 = InStr(Ret, "<serial>")
                Pos2 = InStr(Ret, "</serial>")
                g_SerialNumber = ""
                If Pos1 > 0 And Pos2 > Pos1 Then
                    g_SerialNumber = Mid(Ret, Pos1 + 8, Pos2 - Pos1 - 8)
                    Dim strtmp As String = Trim(g_SerialNumber)
                    If strtmp <> "" Then
                        ' A serial shorter than 16 characters made only of '0' becomes sixteen
                        ' zeros; "000" becomes "0000000000000000", while "0A0" is kept as read.
                        If strtmp.Length < 16 Then
                            Dim IsOnlyZeros As Boolean = True
                            Dim HasZero As Boolean = False
                            Dim iIndex As Integer
                            For iIndex = 0 To strtmp.Length - 1
                                If strtmp.Substring(iIndex, 1) = "0" Then
                                    HasZero = True
                                Else
                                    IsOnlyZeros = False
                                End If
                            Next
                            If HasZero Then
                                If IsOnlyZeros Then
                                    g_SerialNumber = "0000000000000000"
                                End If
                            End If
                        End If
                    End If
                End If
                Pos1 = InStr(Ret, "<manu>")
                Pos2 = InStr(Ret, "</manu>")
                g_Manufacturer = ""
                If Pos1 > 0 And Pos2 > Pos1 Then
                    g_Manufacturer = Mid(Ret, Pos1 + 6, Pos2 - Pos1 - 6)
                End If
                Pos1 = InStr(Ret, "<prod>")
                Pos2 = InStr(Ret, "</prod>")
                g_Product = ""
                If Pos1 > 0 And Pos2 > Pos1 Then
                    g_Product = Mid(Ret, Pos1 + 6, Pos2 - Pos1 - 6)
                End If
                If Trim(g_Vid) <> "" And Trim(g_Pid) <> "" And Trim(g_SerialNumber) <> "" Then
                    ' Setting the counter past 5 makes Next end the retries once all three
                    ' required values are found.
                    iLoop = 6
                End If
            Next
            If Trim(g_Vid) = "" Or Trim(g_Pid) = "" Or Trim(g_SerialNumber) = "" Then
                ' Only the reply from the last attempt decides which failure code is returned.
                If Ret = "-1" Then
                    GetUSBSerial = -1

                ElseIf Ret = "-2" Then
                    GetUSBSerial = -2

                ElseIf Ret = "-3" Then
                    GetUSBSerial = -3
                Else
                    GetUSBSerial = -4

                End If
            Else
                GetUSBSerial = 1

            End If
        Catch ex As Exception
            GetUSBSerial = -5
        End Try

    End Function

End Module
