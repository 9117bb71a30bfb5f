' Stand-in for EAGetMail (outside code, not available): the parsed e-mail message, done with MimeKit.
' Only the members the suite calls.
Imports MimeKit
Imports MimeKit.Text

Namespace Global.EAGetMail
    Public Class MailAddress
        Public ReadOnly Property Name As String
        Public ReadOnly Property Address As String
        Friend Sub New(ByVal box As MailboxAddress)
            If box IsNot Nothing Then
                Name = If(box.Name, "")
                Address = If(box.Address, "")
            Else
                Name = "" : Address = ""
            End If
        End Sub
        ''' <summary>"Name" &lt;address&gt;, or the address alone when there is no name.</summary>
        Public Overrides Function ToString() As String
            If Name = "" Then Return Address
            Return """" & Name & """ <" & Address & ">"
        End Function
    End Class

    ''' <summary>The header lines of a message or a part.</summary>
    Public Class HeaderCollection
        Private ReadOnly m_List As HeaderList
        Friend Sub New(ByVal list As HeaderList)
            m_List = If(list, New HeaderList())
        End Sub
        ''' <summary>Value of the first header named key, "" when there is none.</summary>
        Public Function GetValueOfKey(ByVal key As String) As String
            Return If(m_List(key), "")
        End Function
        ''' <summary>One "Name: value" line per header, CRLF separated.</summary>
        Public Overrides Function ToString() As String
            Return String.Join(vbCrLf, m_List.Select(Function(h) h.Field & ": " & h.Value))
        End Function
    End Class

    ''' <summary>A part of a message other than its text and HTML bodies (attached files, embedded pictures, attached messages).</summary>
    Public Class Attachment
        Private ReadOnly m_Part As MimeEntity
        Friend Sub New(ByVal part As MimeEntity, ByVal index As Integer)
            m_Part = part
            Dim mp = TryCast(part, MimePart)
            Name = If(mp?.FileName, part.ContentType.Name)
            If String.IsNullOrEmpty(Name) Then
                Dim ext As String = Nothing
                If TypeOf part Is MessagePart Then ext = ".eml" Else MimeTypes.TryGetExtension(part.ContentType.MimeType, ext)
                Name = "attachment" & index & ext
            End If
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property ContentID As String
            Get
                Return If(m_Part.ContentId, "")
            End Get
        End Property
        Public ReadOnly Property ContentType As String
            Get
                Return m_Part.ContentType.MimeType
            End Get
        End Property
        Public ReadOnly Property Headers As HeaderCollection
            Get
                Return New HeaderCollection(m_Part.Headers)
            End Get
        End Property
        ''' <summary>Writes the decoded content to path.</summary>
        Public Sub SaveAs(ByVal path As String, ByVal overwrite As Boolean)
            If File.Exists(path) AndAlso Not overwrite Then Throw New IOException(path & " already exists.")
            Using fs = File.Create(path)
                If TypeOf m_Part Is MessagePart Then
                    DirectCast(m_Part, MessagePart).Message.WriteTo(fs)
                Else
                    DirectCast(m_Part, MimePart).Content?.DecodeTo(fs)
                End If
            End Using
        End Sub
    End Class

    Public Class Mail
        Private m_Msg As MimeMessage = New MimeMessage()

        Public Sub New(ByVal licenseCode As String)
        End Sub

        Friend Sub New(ByVal msg As MimeMessage)
            m_Msg = msg
        End Sub

        ''' <summary>Reads the .eml file at path; the flag changes nothing here (the whole message is read).</summary>
        Public Sub Load(ByVal path As String, ByVal flag As Boolean)
            m_Msg = MimeMessage.Load(path)
        End Sub

        ''' <summary>Reads a message (or only its header lines) from raw bytes.</summary>
        Public Sub Load(ByVal data As Byte())
            Using ms As New MemoryStream(data)
                m_Msg = MimeMessage.Load(ms)
            End Using
        End Sub

        Public Sub SaveAs(ByVal path As String, ByVal overwrite As Boolean)
            If File.Exists(path) AndAlso Not overwrite Then Throw New IOException(path & " already exists.")
            m_Msg.WriteTo(path)
        End Sub

        Public Sub Clear()
            m_Msg = New MimeMessage()
        End Sub

        Public ReadOnly Property Subject As String
            Get
                Return If(m_Msg.Subject, "")
            End Get
        End Property

        Public ReadOnly Property From As MailAddress
            Get
                Return New MailAddress(If(m_Msg.From.Mailboxes.FirstOrDefault(), m_Msg.Sender))
            End Get
        End Property

        Public ReadOnly Property [To] As MailAddress()
            Get
                Return m_Msg.To.Mailboxes.Select(Function(b) New MailAddress(b)).ToArray()
            End Get
        End Property

        Public ReadOnly Property Cc As MailAddress()
            Get
                Return m_Msg.Cc.Mailboxes.Select(Function(b) New MailAddress(b)).ToArray()
            End Get
        End Property

        ''' <summary>The HTML body; a message with only a text body gives that text as HTML (encoded, line
        ''' breaks kept); "" when the message has neither.</summary>
        Public ReadOnly Property HtmlBody As String
            Get
                If m_Msg.HtmlBody IsNot Nothing OrElse m_Msg.TextBody Is Nothing Then Return If(m_Msg.HtmlBody, "")
                Return New TextToHtml() With {.OutputHtmlFragment = True}.Convert(m_Msg.TextBody)
            End Get
        End Property

        ''' <summary>The plain text body; a message with only an HTML body gives that HTML's text (tags, title
        ''' and style dropped, entities decoded, a line break for each br); "" when the message has neither.</summary>
        Public ReadOnly Property TextBody As String
            Get
                If m_Msg.TextBody IsNot Nothing OrElse m_Msg.HtmlBody Is Nothing Then Return If(m_Msg.TextBody, "")
                Dim text As New System.Text.StringBuilder(), token As HtmlToken = Nothing, skip As Boolean
                Dim html As New HtmlTokenizer(New StringReader(m_Msg.HtmlBody))
                While html.ReadNextToken(token)
                    Dim tag = TryCast(token, HtmlTagToken)
                    If tag Is Nothing Then
                        If token.Kind = HtmlTokenKind.Data AndAlso Not skip Then text.Append(DirectCast(token, HtmlDataToken).Data)
                    ElseIf tag.Id = HtmlTagId.Title OrElse tag.Id = HtmlTagId.Style Then
                        skip = Not tag.IsEndTag
                    ElseIf tag.Id = HtmlTagId.Br Then
                        text.AppendLine()
                    End If
                End While
                Return text.ToString()
            End Get
        End Property

        Public ReadOnly Property Headers As HeaderCollection
            Get
                Return New HeaderCollection(m_Msg.Headers)
            End Get
        End Property

        ''' <summary>The Date header, in local time.</summary>
        Public ReadOnly Property SentDate As DateTime
            Get
                Return m_Msg.Date.LocalDateTime
            End Get
        End Property

        ''' <summary>The date of the newest Received header; the sent date when there is none.</summary>
        Public ReadOnly Property ReceivedDate As DateTime
            Get
                Dim received = m_Msg.Headers("Received")
                Dim d As DateTimeOffset
                If received IsNot Nothing AndAlso received.Contains(";") AndAlso MimeKit.Utils.DateUtils.TryParse(received.Substring(received.LastIndexOf(";"c) + 1).Trim(), d) Then
                    Return d.LocalDateTime
                End If
                Return SentDate
            End Get
        End Property

        ''' <summary>Every part that is not the text or HTML body.</summary>
        Public ReadOnly Property Attachments As Attachment()
            Get
                Dim list As New List(Of Attachment)
                For Each part In m_Msg.BodyParts
                    Dim tp = TryCast(part, TextPart)
                    If tp IsNot Nothing AndAlso Not tp.IsAttachment AndAlso (tp.IsPlain OrElse tp.IsHtml) Then Continue For
                    list.Add(New Attachment(part, list.Count))
                Next
                Return list.ToArray()
            End Get
        End Property
    End Class
End Namespace
