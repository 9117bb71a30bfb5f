' Stand-in for EASendMail (outside code, not available): the SMTP client, done with MailKit's
' SmtpClient. Each network step runs on a worker task while the calling thread raises OnIdle and
' OnSendingDataStream; a handler that sets cancel stops the sending (SmtpTerminatedException).
Imports System.Net
Imports System.Threading
Imports System.Threading.Tasks
Imports MailKit
Imports MailKit.Net.Proxy
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MimeKit

Namespace Global.EASendMail
    Public Enum SmtpConnectType
        ''' <summary>Plain connection, switched to TLS when the server offers STARTTLS (the default).</summary>
        ConnectTryTLS = 0
        ''' <summary>SSL from the start on port 465, STARTTLS on any other port.</summary>
        ConnectSSLAuto = 1
    End Enum

    Public Enum SocksProxyProtocol
        Socks4 = 0
        Socks5 = 1
        HttpConnect = 2
    End Enum

    ''' <summary>The server refused a command; ErrorMessage is its reply.</summary>
    Public Class SmtpServerException
        Inherits Exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Public ReadOnly Property ErrorMessage As String
            Get
                Return Message
            End Get
        End Property
    End Class

    ''' <summary>Sending was stopped by an event handler.</summary>
    Public Class SmtpTerminatedException
        Inherits Exception
        Public Sub New()
            MyBase.New("The operation was terminated.")
        End Sub
    End Class

    Public Class SmtpServer
        Public Sub New(ByVal server As String)
            Me.Server = server
        End Sub
        Public Property Server As String
        Public Property Port As Integer = 25
        Public Property User As String = ""
        Public Property Password As String = ""
        ''' <summary>Envelope sender; the message's From when empty.</summary>
        Public Property MailFrom As String = ""
        Public Property ConnectType As SmtpConnectType
        Public Property SocksProxyServer As String = ""
        Public Property SocksProxyPort As Integer
        Public Property SocksProxyUser As String = ""
        Public Property SocksProxyPassword As String = ""
        Public Property ProxyProtocol As SocksProxyProtocol
    End Class

    Public Class SmtpClient
        Private m_Client As MailKit.Net.Smtp.SmtpClient
        Private m_Sent, m_Total As Long

        Public Event OnConnected(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnSecuring(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnAuthorized(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnIdle(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnSendingDataStream(ByVal sender As Object, ByVal sent As Integer, ByVal total As Integer, ByRef cancel As Boolean)

        ''' <summary>Connects, logs on when User is set, sends mail to its To, Cc and Bcc, and disconnects.</summary>
        Public Sub SendMail(ByVal server As SmtpServer, ByVal mail As SmtpMail)
            Quit()
            Dim msg = mail.ToMime()
            Dim sender = If(server.MailFrom <> "", MailboxAddress.Parse(server.MailFrom), msg.From.Mailboxes.FirstOrDefault())
            Dim rcpts = msg.To.Mailboxes.Concat(msg.Cc.Mailboxes).Concat(msg.Bcc.Mailboxes).ToList()
            m_Client = New MailKit.Net.Smtp.SmtpClient()
            If server.SocksProxyServer <> "" Then
                Dim cred = If(server.SocksProxyUser <> "", New NetworkCredential(server.SocksProxyUser, server.SocksProxyPassword), Nothing)
                Select Case server.ProxyProtocol
                    Case SocksProxyProtocol.Socks4 : m_Client.ProxyClient = New Socks4Client(server.SocksProxyServer, server.SocksProxyPort, cred)
                    Case SocksProxyProtocol.Socks5 : m_Client.ProxyClient = New Socks5Client(server.SocksProxyServer, server.SocksProxyPort, cred)
                    Case Else : m_Client.ProxyClient = New HttpProxyClient(server.SocksProxyServer, server.SocksProxyPort, cred)
                End Select
            End If
            Dim cancel As Boolean
            If server.ConnectType = SmtpConnectType.ConnectSSLAuto Then
                RaiseEvent OnSecuring(Me, cancel) : Check(cancel)
            End If
            Run(Sub(ct) m_Client.Connect(server.Server, server.Port, If(server.ConnectType = SmtpConnectType.ConnectSSLAuto, SecureSocketOptions.Auto, SecureSocketOptions.StartTlsWhenAvailable), ct), False)
            RaiseEvent OnConnected(Me, cancel) : Check(cancel)
            If server.User <> "" Then
                Run(Sub(ct) m_Client.Authenticate(server.User, server.Password, ct), False)
                RaiseEvent OnAuthorized(Me, cancel) : Check(cancel)
            End If
            m_Sent = 0 : m_Total = 0
            Run(Sub(ct) m_Client.Send(msg, sender, rcpts, ct, New Progress(Me)), True)
            Quit()
        End Sub

        ''' <summary>Ends the session and disconnects, when connected.</summary>
        Public Sub Quit()
            If m_Client Is Nothing Then Return
            Try
                If m_Client.IsConnected Then m_Client.Disconnect(True)
            Catch
            End Try
            m_Client.Dispose()
            m_Client = Nothing
        End Sub

        Private Sub Check(ByVal cancel As Boolean)
            If cancel Then
                Quit()
                Throw New SmtpTerminatedException()
            End If
        End Sub

        ''' <summary>Runs one network step on a worker task; server refusals become SmtpServerException.</summary>
        Private Sub Run(ByVal work As Action(Of CancellationToken), ByVal sending As Boolean)
            Using cts As New CancellationTokenSource()
                Dim t = Task.Run(Sub() work(cts.Token))
                While Not DirectCast(t, IAsyncResult).AsyncWaitHandle.WaitOne(50)
                    Dim cancel As Boolean
                    RaiseEvent OnIdle(Me, cancel)
                    If sending Then RaiseEvent OnSendingDataStream(Me, CInt(Interlocked.Read(m_Sent)), CInt(Interlocked.Read(m_Total)), cancel)
                    If cancel Then cts.Cancel()
                End While
                If t.Exception Is Nothing Then
                    If t.IsCanceled Then Quit() : Throw New SmtpTerminatedException()
                    Return
                End If
                Dim ex = t.Exception.GetBaseException()
                Quit()
                If TypeOf ex Is OperationCanceledException Then Throw New SmtpTerminatedException()
                If TypeOf ex Is SmtpCommandException OrElse TypeOf ex Is SmtpProtocolException OrElse TypeOf ex Is AuthenticationException Then
                    Throw New SmtpServerException(ex.Message, ex)
                End If
                Throw ex
            End Using
        End Sub

        Private Class Progress
            Implements ITransferProgress
            Private ReadOnly m_Owner As SmtpClient
            Public Sub New(ByVal owner As SmtpClient)
                m_Owner = owner
            End Sub
            Public Sub Report(ByVal bytesTransferred As Long, ByVal totalSize As Long) Implements ITransferProgress.Report
                Interlocked.Exchange(m_Owner.m_Sent, bytesTransferred)
                Interlocked.Exchange(m_Owner.m_Total, totalSize)
            End Sub
            Public Sub Report(ByVal bytesTransferred As Long) Implements ITransferProgress.Report
                Interlocked.Exchange(m_Owner.m_Sent, bytesTransferred)
            End Sub
        End Class
    End Class
End Namespace
