' Stand-in for Outlook (a host program that is not here): a contact item kept as a vCard (.vcf) file:
' FN, EMAIL, TEL (TYPE=WORK, HOME, CELL, WORK+FAX), ORG, TITLE, ADR;TYPE=HOME, NOTE. See Session.vb
' for the store layout.
Namespace Global.Microsoft.Office.Interop.Outlook
    Public Class ContactItem
        Private m_File As String

        Friend Sub New()
        End Sub

        ''' <summary>Reads the item from its .vcf file.</summary>
        Friend Sub New(ByVal fileName As String)
            m_File = fileName
            For Each raw In File.ReadAllLines(fileName)
                Dim colon = raw.IndexOf(":"c)
                If colon < 0 Then Continue For
                Dim key = raw.Substring(0, colon).ToUpperInvariant()
                Dim value = raw.Substring(colon + 1).Replace("\n", vbCrLf).Replace("\,", ",").Replace("\;", ";")
                Dim name = key.Split(";"c)(0)
                Select Case name
                    Case "FN" : FullName = value
                    ' Only the first EMAIL line is kept, in Email1Address, and later ones are
                    ' dropped; Outlook's ContactItem also has Email2Address and Email3Address,
                    ' which this stub lacks.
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
        Public Property FullName As String = ""
        Public Property Email1Address As String = ""
        Public Property BusinessTelephoneNumber As String = ""
        Public Property HomeTelephoneNumber As String = ""
        Public Property MobileTelephoneNumber As String = ""
        Public Property BusinessFaxNumber As String = ""
        Public Property CompanyName As String = ""
        Public Property JobTitle As String = ""
        Public Property HomeAddress As String = ""
        Public Property Body As String = ""

        ''' <summary>Writes the item's .vcf file (empty fields left out); a new item goes to the Contacts folder.</summary>
        Public Sub Save()
            If m_File Is Nothing Then
                m_File = Path.Combine(New [NameSpace]().GetDefaultFolder(OlDefaultFolders.olFolderContacts).Dir, Guid.NewGuid().ToString("N") & ".vcf")
            End If
            Dim lines As New List(Of String) From {"BEGIN:VCARD", "VERSION:3.0"}
            For Each p In {({"FN", FullName}), ({"EMAIL;TYPE=INTERNET", Email1Address}), ({"TEL;TYPE=WORK", BusinessTelephoneNumber}), ({"TEL;TYPE=HOME", HomeTelephoneNumber}),
                           ({"TEL;TYPE=CELL", MobileTelephoneNumber}), ({"TEL;TYPE=WORK,FAX", BusinessFaxNumber}), ({"ORG", CompanyName}), ({"TITLE", JobTitle})}
                If p(1) <> "" Then lines.Add(p(0) & ":" & Escape(p(1)))
            Next
            If HomeAddress <> "" Then lines.Add("ADR;TYPE=HOME:;;" & Escape(HomeAddress) & ";;;;")
            If Body <> "" Then lines.Add("NOTE:" & Escape(Body))
            lines.Add("END:VCARD")
            File.WriteAllLines(m_File, lines)
        End Sub

        Private Shared Function Escape(ByVal value As String) As String
            Return value.Replace(",", "\,").Replace(";", "\;").Replace(vbCrLf, "\n").Replace(vbLf, "\n")
        End Function
    End Class
End Namespace
