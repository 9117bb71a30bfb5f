''' <summary>
''' Reads identifying data of a USB drive through USB_Serial and publishes it in five public
''' globals. GetUSBSerial clears the globals, then queries the drive up to five times. From each
''' tagged reply it extracts the vid, pid, serial, manu and prod fields. It reports the outcome as a
''' Short code, and the globals keep whatever the last attempt parsed.
''' </summary>
Module ModUSBSerial
    Public g_SerialNumber As String = ""
    Public g_Pid As String = ""
    Public g_Vid As String = ""
    Public g_Manufacturer As String = ""
    Public g_Product As String = ""

    Public Function GetUSBSerial(ByVal DriveLetter_In As String) As Short
        Dim us As New USB_Serial()
        Dim dl, m As String
        Dim startpos, endpos As Integer
        Dim n As Integer

        Try
            g_SerialNumber = ""
            g_Pid = ""
            g_Vid = ""
            g_Manufacturer = ""
            g_Product = ""

            ' A blank drive letter shows a message and jumps to the label after the Try, so the
            ' function returns 0, its default value.
            If Trim(DriveLetter_In) = "" Then
                MsgBox("Invalid USB drive", MsgBoxStyle.Critical)
                GoTo errHandle
            End If

            dl = DriveLetter_In & ":"

            For n = 1 To 5
                m = us.GetSerialNumber(dl)

                startpos = InStr(m, "<vid>")
                endpos = InStr(m, "</vid>")
                g_Vid = ""
                ' Each field is the text between its opening and closing tags. For example, for m
                ' = "<vid>ABCD</vid>", startpos is 1 and endpos is 10, so Mid(m, 6, 4) gives
                ' "ABCD". A missing or misordered tag leaves the field empty.
                If startpos > 0 And endpos > startpos Then g_Vid = Mid(m, startpos + 5, endpos - startpos - 5)

                startpos = InStr(m, "<pid>")
                endpos = InStr(m, "</pid>")
                g_Pid = ""
                If startpos > 0 And endpos > startpos Then g_Pid = Mid(m, startpos + 5, endpos - startpos - 5)

                startpos = InStr(m, "<serial>")
                endpos = InStr(m, "</serial>")
                g_SerialNumber = ""
                If startpos > 0 And endpos > startpos Then g_SerialNumber = Mid(m, startpos + 8, endpos - startpos - 8)

                startpos = InStr(m, "<manu>")
                endpos = InStr(m, "</manu>")
                g_Manufacturer = ""
                If startpos > 0 And endpos > startpos Then g_Manufacturer = Mid(m, startpos + 6, endpos - startpos - 6)

                startpos = InStr(m, "<prod>")
                endpos = InStr(m, "</prod>")
                g_Product = ""
                If startpos > 0 And endpos > startpos Then g_Product = Mid(m, startpos + 6, endpos - startpos - 6)

                ' Once vid, pid and serial are all non-blank, setting n to 6 ends the loop after
                ' this pass. Manufacturer and product are not required for success.
                If Trim(g_Vid) <> "" And Trim(g_Pid) <> "" And Trim(g_SerialNumber) <> "" Then n = 6
            Next n

            ' Here m is the last reply received. The replies "-1", "-2" and "-3" are passed on as
            ' the same codes, and any other failure gives -4. Success gives 1, and an exception
            ' gives -5.
            If (Trim(g_Vid) = "" Or Trim(g_Pid) = "" Or Trim(g_SerialNumber) = "") Then 'serial not obatin
                If m = "-1" Then
                    GetUSBSerial = CType(-1, Short)
                    GoTo errHandle
                ElseIf m = "-2" Then
                    GetUSBSerial = CType(-2, Short)
                    GoTo errHandle
                ElseIf m = "-3" Then
                    GetUSBSerial = CType(-3, Short)
                    GoTo errHandle
                Else
                    GetUSBSerial = CType(-4, Short)
                    GoTo errHandle
                End If
            End If
            GetUSBSerial = CType(1, Short)
        Catch ex As Exception
            GetUSBSerial = CType(-5, Short)
        End Try
errHandle:

    End Function
End Module
