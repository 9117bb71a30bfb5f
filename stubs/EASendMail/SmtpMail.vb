' Stand-in for EASendMail (outside code, not available): the message builder and .eml writer, done
' with MimeKit. Only the members the suite calls.
Imports System.Text
Imports System.Text.RegularExpressions
Imports MimeKit

Namespace Global.EASendMail
    <Flags>
    Public Enum ImportHtmlBodyOptions
        ImportLocalPictures = 1
    End Enum

    Public Class MailAddress
        Public Sub New(ByVal address As String)
            Dim box As MailboxAddress = Nothing
            If MailboxAddress.TryParse(If(address, "").Trim(), box) Then
                Name = If(box.Name, "") : Me.Address = box.Address
            Else
                Name = "" : Me.Address = If(address, "").Trim()
            End If
        End Sub
        Public Property Name As String
        Public Property Address As String
        Friend Function ToMailbox() As MailboxAddress
            Return New MailboxAddress(Name, Address)
        End Function
        Public Overrides Function ToString() As String
            If Name = "" Then Return Address
            Return """" & Name & """ <" & Address & ">"
        End Function
    End Class

    ''' <summary>A list of addresses; the text form separates them with "," or ";".</summary>
    Public Class AddressCollection
        Inherits List(Of MailAddress)
        Public Sub New()
        End Sub
        Public Sub New(ByVal addresses As String)
            Dim list As InternetAddressList = Nothing
            Dim text = If(addresses, "").Replace(";"c, ","c)
            If InternetAddressList.TryParse(text, list) Then
                AddRange(list.Mailboxes.Select(Function(b) New MailAddress(b.ToString())))
            Else
                AddRange(text.Split(","c).Where(Function(a) a.Trim() <> "").Select(Function(a) New MailAddress(a)))
            End If
        End Sub
        Public Overrides Function ToString() As String
            Return String.Join(", ", Me.Select(Function(a) a.ToString()))
        End Function
    End Class

    ''' <summary>Extra header lines written into the message as they are.</summary>
    Public Class HeaderCollection
        Friend ReadOnly Items As New List(Of KeyValuePair(Of String, String))
        ''' <summary>Sets the header, replacing one of the same name.</summary>
        Public Sub ReplaceHeader(ByVal name As String, ByVal value As String)
            Items.RemoveAll(Function(h) String.Equals(h.Key, name, StringComparison.OrdinalIgnoreCase))
            Items.Add(New KeyValuePair(Of String, String)(name, value))
        End Sub
    End Class

    Public Class SmtpMail
        Private m_Attachments As List(Of MimeEntity)
        Private m_Linked As List(Of MimeEntity)

        ''' <summary>
        ''' The license code is ignored in this stub and never checked, unlike the library, which
        ''' validates the code it is given; the constructor only resets the message to its empty
        ''' state.
        ''' </summary>
        Public Sub New(ByVal licenseCode As String)
            Reset()
        End Sub

        Public Property From As MailAddress
        Public Property [To] As AddressCollection
        Public Property Cc As AddressCollection
        Public Property Bcc As AddressCollection
        Public Property Headers As HeaderCollection
        Public Property Subject As String
        Public Property Charset As String
        Public Property [Date] As DateTime
        Public Property TextBody As String
        Public Property HtmlBody As String

        ''' <summary>Empties the message: no addresses, bodies or attachments, utf-8, dated now.</summary>
        Public Sub Reset()
            From = New MailAddress("") : [To] = New AddressCollection() : Cc = New AddressCollection() : Bcc = New AddressCollection()
            Headers = New HeaderCollection()
            Subject = "" : Charset = "utf-8" : [Date] = DateTime.Now : TextBody = "" : HtmlBody = ""
            m_Attachments = New List(Of MimeEntity) : m_Linked = New List(Of MimeEntity)
        End Sub

        ''' <summary>Sets the HTML body; with ImportLocalPictures each &lt;img src&gt; naming a local file (absolute, or relative to basePath's folder) is embedded and referred to by cid:.</summary>
        Public Sub ImportHtml(ByVal html As String, ByVal basePath As String, ByVal options As ImportHtmlBodyOptions)
            If (options And ImportHtmlBodyOptions.ImportLocalPictures) <> 0 Then
                Dim baseDir = If(Directory.Exists(basePath), basePath, Path.GetDirectoryName(basePath))
                html = Regex.Replace(html, "(<img\b[^>]*?\bsrc\s*=\s*[""']?)([^""'\s>]+)", Function(m) EmbedPicture(m, baseDir))
            End If
            HtmlBody = html
        End Sub

        Private Function EmbedPicture(ByVal m As Match, ByVal baseDir As String) As String
            Dim src = m.Groups(2).Value
            If src.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then src = New Uri(src).LocalPath
            If src.Contains(":/") OrElse src.StartsWith("cid:", StringComparison.OrdinalIgnoreCase) Then Return m.Value
            Dim fileName = If(Path.IsPathRooted(src), src, Path.Combine(baseDir, src))
            If Not File.Exists(fileName) Then Return m.Value
            Dim part = MakeFilePart(fileName, ContentDisposition.Inline)
            part.ContentId = MimeKit.Utils.MimeUtils.GenerateMessageId()
            m_Linked.Add(part)
            Return m.Groups(1).Value & "cid:" & part.ContentId
        End Function

        Public Sub AddAttachment(ByVal fileName As String)
            m_Attachments.Add(MakeFilePart(fileName, ContentDisposition.Attachment))
        End Sub

        ''' <summary>Reads an .eml file into this message (addresses, Bcc, subject, date, bodies, attachments).</summary>
        Public Sub LoadMessage(ByVal fileName As String)
            Reset()
            Dim msg = MimeMessage.Load(fileName)
            Dim first = msg.From.Mailboxes.FirstOrDefault()
            If first IsNot Nothing Then From = New MailAddress(first.ToString())
            [To] = ToCollection(msg.To) : Cc = ToCollection(msg.Cc) : Bcc = ToCollection(msg.Bcc)
            Subject = If(msg.Subject, "") : [Date] = msg.Date.LocalDateTime
            TextBody = If(msg.TextBody, "") : HtmlBody = If(msg.HtmlBody, "")
            For Each part In msg.BodyParts
                Dim tp = TryCast(part, TextPart)
                If tp IsNot Nothing AndAlso Not tp.IsAttachment AndAlso (tp.IsPlain OrElse tp.IsHtml) Then Continue For
                If part.IsAttachment OrElse String.IsNullOrEmpty(part.ContentId) Then m_Attachments.Add(part) Else m_Linked.Add(part)
            Next
        End Sub

        ''' <summary>Writes the message as an .eml file (with any Bcc header it holds).</summary>
        Public Sub SaveAs(ByVal fileName As String, ByVal overwrite As Boolean)
            If File.Exists(fileName) AndAlso Not overwrite Then Throw New IOException(fileName & " already exists.")
            ToMime().WriteTo(fileName)
        End Sub

        Friend Function ToMime() As MimeMessage
            Dim enc As Encoding
            Try
                enc = Encoding.GetEncoding(Charset)
            Catch
                enc = Encoding.UTF8
            End Try
            Dim msg As New MimeMessage()
            msg.Headers.Clear()
            If From.Address <> "" Then msg.From.Add(From.ToMailbox())
            msg.To.AddRange([To].Select(Function(a) a.ToMailbox()))
            msg.Cc.AddRange(Cc.Select(Function(a) a.ToMailbox()))
            msg.Bcc.AddRange(Bcc.Select(Function(a) a.ToMailbox()))
            For Each h In Headers.Items
                msg.Headers.Replace(h.Key, enc, h.Value)
            Next
            msg.Headers.Replace(HeaderId.Subject, enc, Subject)
            msg.Date = New DateTimeOffset([Date])
            msg.MessageId = MimeKit.Utils.MimeUtils.GenerateMessageId()
            msg.MimeVersion = New Version(1, 0)

            Dim text As MimeEntity = If(TextBody <> "", MakeText("plain", TextBody), Nothing)
            Dim html As MimeEntity = If(HtmlBody <> "", MakeText("html", HtmlBody), Nothing)
            If html IsNot Nothing AndAlso m_Linked.Count > 0 Then
                Dim related As New MultipartRelated() From {html}
                m_Linked.ForEach(AddressOf related.Add)
                html = related
            End If
            Dim body As MimeEntity
            If text IsNot Nothing AndAlso html IsNot Nothing Then
                body = New MultipartAlternative() From {text, html}
            Else
                body = If(If(html, text), MakeText("plain", ""))
            End If
            If m_Attachments.Count > 0 Then
                Dim mixed As New Multipart("mixed") From {body}
                m_Attachments.ForEach(AddressOf mixed.Add)
                body = mixed
            End If
            msg.Body = body
            Return msg
        End Function

        Private Function MakeText(ByVal subtype As String, ByVal content As String) As TextPart
            Dim part As New TextPart(subtype)
            Try
                part.SetText(Charset, content)
            Catch
                part.SetText("utf-8", content)
            End Try
            Return part
        End Function

        Private Shared Function MakeFilePart(ByVal fileName As String, ByVal disposition As String) As MimePart
            Return New MimePart(MimeTypes.GetMimeType(fileName)) With {
                .Content = New MimeContent(New MemoryStream(File.ReadAllBytes(fileName))),
                .ContentDisposition = New ContentDisposition(disposition),
                .ContentTransferEncoding = ContentEncoding.Base64,
                .FileName = Path.GetFileName(fileName)}
        End Function

        Private Shared Function ToCollection(ByVal list As InternetAddressList) As AddressCollection
            Dim c As New AddressCollection()
            c.AddRange(list.Mailboxes.Select(Function(b) New MailAddress(b.ToString())))
            Return c
        End Function
    End Class
End Namespace
