' Stand-in for Outlook (a host program that is not here): a contact item read from a vCard (.vcf)
' file: FN, EMAIL, TEL (TYPE=WORK, HOME, CELL, WORK+FAX), ORG, TITLE, ADR;TYPE=HOME, NOTE.
Namespace Global.Microsoft.Office.Interop.Outlook
    Public Class ContactItem
        Friend Sub New(ByVal fileName As String)
            For Each raw In File.ReadAllLines(fileName)
                Dim colon = raw.IndexOf(":"c)
                If colon < 0 Then Continue For
                Dim key = raw.Substring(0, colon).ToUpperInvariant()
                Dim value = raw.Substring(colon + 1).Replace("\n", vbCrLf).Replace("\,", ",").Replace("\;", ";")
                Dim name = key.Split(";"c)(0)
                Select Case name
                    Case "FN" : FullName = value
                    Case "EMAIL" : If Email1Address = "" Then Email1Address = value
                    Case "ORG" : CompanyName = value.TrimEnd(";"c)
                    Case "TITLE" : JobTitle = value
                    Case "NOTE" : Body = value
                    Case "ADR" : If key.Contains("HOME") Then HomeAddress = String.Join(" ", value.Split(";"c).Where(Function(p) p <> ""))
                    Case "TEL"
                        If key.Contains("FAX") Then
                            BusinessFaxNumber = value
                        ElseIf key.Contains("CELL") Then
                            MobileTelephoneNumber = value
                        ElseIf key.Contains("HOME") Then
                            HomeTelephoneNumber = value
                        Else
                            BusinessTelephoneNumber = value
                        End If
                End Select
            Next
        End Sub
        Public ReadOnly Property FullName As String = ""
        Public ReadOnly Property Email1Address As String = ""
        Public ReadOnly Property BusinessTelephoneNumber As String = ""
        Public ReadOnly Property HomeTelephoneNumber As String = ""
        Public ReadOnly Property MobileTelephoneNumber As String = ""
        Public ReadOnly Property BusinessFaxNumber As String = ""
        Public ReadOnly Property CompanyName As String = ""
        Public ReadOnly Property JobTitle As String = ""
        Public ReadOnly Property HomeAddress As String = ""
        Public ReadOnly Property Body As String = ""
    End Class
End Namespace
