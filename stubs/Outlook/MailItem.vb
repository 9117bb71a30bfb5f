' Stand-in for Outlook (a host program that is not here): a mail item kept as an .eml file (read and
' written with MimeKit), its attachments and recipients. See Session.vb for the store layout.
Imports MimeKit

Namespace Global.Microsoft.Office.Interop.Outlook
    Public Enum OlMailRecipientType
        olTo = 1
        olCC = 2
        olBCC = 3
    End Enum

    Public Class Recipient
        Friend Sub New(ByVal box As MailboxAddress, ByVal type As OlMailRecipientType)
            Name = If(box.Name <> "", box.Name, box.Address) : Address = box.Address : Me.Type = type
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Address As String
        Public ReadOnly Property Type As OlMailRecipientType
    End Class

    Public Class Attachment
        Friend Data As Byte()
        Friend Sub New(ByVal fileName As String, ByVal data As Byte())
            Me.FileName = fileName : DisplayName = fileName : Me.Data = data
        End Sub
        Public ReadOnly Property FileName As String
        Public Property DisplayName As String
        Public Sub SaveAsFile(ByVal path As String)
            File.WriteAllBytes(path, Data)
        End Sub
    End Class

    ''' <summary>The attachments of an item; Item is 1-based.</summary>
    Public Class Attachments
        Implements IEnumerable
        Friend ReadOnly List As New List(Of Attachment)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Object) As Attachment
            Get
                Return List(CInt(index) - 1)
            End Get
        End Property
        ''' <summary>Attaches a copy of the file source (type and position change nothing here).</summary>
        Public Function Add(ByVal source As Object, Optional ByVal type As Object = Nothing, Optional ByVal position As Object = Nothing, Optional ByVal displayName As Object = Nothing) As Attachment
            ' Source is read only as a file path; Outlook's Attachments.Add also takes an Outlook
            ' item as source.
            Dim att As New Attachment(Path.GetFileName(CStr(source)), File.ReadAllBytes(CStr(source)))
            If displayName IsNot Nothing AndAlso CStr(displayName) <> "" Then att.DisplayName = CStr(displayName)
            List.Add(att)
            Return att
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class _MailItem
        Private m_File As String

        Friend Sub New()
            ReceivedTime = DateTime.Now
        End Sub

        ''' <summary>Reads the item from its .eml file.</summary>
        Friend Sub New(ByVal fileName As String)
            m_File = fileName
            Dim msg = MimeMessage.Load(fileName)
            Dim from = msg.From.Mailboxes.FirstOrDefault()
            SenderEmailAddress = If(from?.Address, "") : SenderName = If(from?.Name, "")
            Subject = If(msg.Subject, "")
            [To] = Join(msg.To) : CC = Join(msg.Cc) : BCC = Join(msg.Bcc)
            ReceivedTime = msg.Date.LocalDateTime
            HTMLBody = If(msg.HtmlBody, "") : Body = If(msg.TextBody, "")
            For Each part In msg.Attachments.OfType(Of MimePart)()
                Using ms As New MemoryStream()
                    part.Content.DecodeTo(ms)
                    Attachments.List.Add(New Attachment(If(part.FileName, "attachment"), ms.ToArray()))
                End Using
            Next
        End Sub

        ''' <summary>The .eml file's name; "" until the item is saved.</summary>
        Public ReadOnly Property EntryID As String
            Get
                Return If(m_File Is Nothing, "", Path.GetFileName(m_File))
            End Get
        End Property
        Public ReadOnly Property Size As Integer
            Get
                Return If(m_File Is Nothing, 0, CInt(New FileInfo(m_File).Length))
            End Get
        End Property
        ''' <summary>
        ''' SenderEmailAddress and SenderName can be set here, and Save writes them to the From
        ''' header; in Outlook both properties are read-only.
        ''' </summary>
        Public Property SenderEmailAddress As String = ""
        Public Property SenderName As String = ""
        Public Property Subject As String = ""
        ''' <summary>Addresses separated by "; ".</summary>
        Public Property [To] As String = ""
        ''' <summary>
        ''' CC and BCC, like To, hold mailboxes in Name &lt;address&gt; form joined by "; " when
        ''' read from a file; in Outlook these properties hold display names.
        ''' </summary>
        Public Property CC As String = ""
        Public Property BCC As String = ""
        Public Property ReceivedTime As DateTime
        Public Property HTMLBody As String = ""
        Public Property Body As String = ""
        Public ReadOnly Property Attachments As New Attachments()

        ''' <summary>
        ''' Each read builds a new 0-based list from To, CC and BCC, so adding to or removing from
        ''' it changes nothing on the item; Outlook's Recipients is a 1-based collection whose Add
        ''' and Remove change the item's recipients.
        ''' </summary>
        Public ReadOnly Property Recipients As List(Of Recipient)
            Get
                Dim list As New List(Of Recipient)
                list.AddRange(Parse([To]).Mailboxes.Select(Function(b) New Recipient(b, OlMailRecipientType.olTo)))
                list.AddRange(Parse(CC).Mailboxes.Select(Function(b) New Recipient(b, OlMailRecipientType.olCC)))
                list.AddRange(Parse(BCC).Mailboxes.Select(Function(b) New Recipient(b, OlMailRecipientType.olBCC)))
                Return list
            End Get
        End Property

        ''' <summary>Writes the item's .eml file; a new item goes to the Drafts folder.</summary>
        Public Sub Save()
            If m_File Is Nothing Then
                m_File = Path.Combine(New [NameSpace]().GetDefaultFolder(OlDefaultFolders.olFolderDrafts).Dir, Guid.NewGuid().ToString("N") & ".eml")
            End If
            Dim msg As New MimeMessage()
            If SenderEmailAddress <> "" Then msg.From.Add(New MailboxAddress(SenderName, SenderEmailAddress))
            msg.To.AddRange(Parse([To])) : msg.Cc.AddRange(Parse(CC)) : msg.Bcc.AddRange(Parse(BCC))
            msg.Subject = Subject
            msg.Date = New DateTimeOffset(ReceivedTime)
            Dim bb As New BodyBuilder() With {.HtmlBody = If(HTMLBody <> "", HTMLBody, Nothing), .TextBody = If(Body <> "", Body, Nothing)}
            For Each att In Attachments.List
                bb.Attachments.Add(att.DisplayName, att.Data)
            Next
            msg.Body = bb.ToMessageBody()
            msg.WriteTo(m_File)
        End Sub

        ''' <summary>Moves the item's file into folder (saving it first) and returns the moved item.</summary>
        Public Function Move(ByVal folder As MAPIFolder) As Object
            If m_File Is Nothing Then Save()
            Dim target = Path.Combine(folder.Dir, Path.GetFileName(m_File))
            File.Move(m_File, target)
            m_File = target
            Return Me
        End Function

        Private Shared Function Parse(ByVal addresses As String) As InternetAddressList
            Dim list As InternetAddressList = Nothing
            If Not InternetAddressList.TryParse(If(addresses, "").Replace(";"c, ","c), list) Then list = New InternetAddressList()
            Return list
        End Function

        Private Shared Function Join(ByVal list As InternetAddressList) As String
            Return String.Join("; ", list.Mailboxes.Select(Function(b) b.ToString()))
        End Function
    End Class

    Public Class MailItem
        Inherits _MailItem
        Friend Sub New()
        End Sub
        Friend Sub New(ByVal fileName As String)
            MyBase.New(fileName)
        End Sub
    End Class
End Namespace
