Imports MelsaNor

''' <summary>The test user's mailbox on the loopback mail server (POP3 127.0.0.1:1110, SMTP :2525), seen from outside the program.</summary>
Public Module TestMailbox
    Public Const ADDR As String = "testuser@localhost"

    ''' <summary>Empties the test mailbox and puts the given subjects in it (sent from outside the program).</summary>
    Public Sub Mailbox(ParamArray subjects() As String)
        Dim c As New EAGetMail.MailClient("")
        c.Connect(New EAGetMail.MailServer("127.0.0.1", "testuser", "testpass", False, EAGetMail.ServerAuthType.AuthLogin, EAGetMail.ServerProtocol.Pop3) With {.Port = 1110})
        For Each info In c.GetMailInfos()
            c.Delete(info)
        Next
        c.Quit()
        Dim smtp As New System.Net.Mail.SmtpClient("127.0.0.1", 2525)
        For Each s In subjects
            smtp.Send("sender@localhost", ADDR, s, "Body of " & s)
        Next
    End Sub

    ''' <summary>Subjects of the messages waiting in the test mailbox, with their UIDLs.</summary>
    Public Function ServerMail() As Dictionary(Of String, String)
        Dim c As New EAGetMail.MailClient(""), r As New Dictionary(Of String, String)
        c.Connect(New EAGetMail.MailServer("127.0.0.1", "testuser", "testpass", False, EAGetMail.ServerAuthType.AuthLogin, EAGetMail.ServerProtocol.Pop3) With {.Port = 1110})
        For Each info In c.GetMailInfos()
            Dim m As New EAGetMail.Mail("")
            m.Load(c.GetMailHeader(info))
            r(info.UIDL) = m.Subject
        Next
        c.Quit()
        Return r
    End Function
End Module
