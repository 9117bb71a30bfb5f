' Stand-in for EAGetMail (outside code, not available): the POP3 client, done with MailKit's
' Pop3Client. Each network step runs on a worker task while the calling thread raises OnIdle and
' OnReceivingDataStream; a handler that sets cancel stops the step.
Imports System.Net
Imports System.Threading
Imports System.Threading.Tasks
Imports MailKit
Imports MailKit.Net.Pop3
Imports MailKit.Net.Proxy
Imports MailKit.Security

Namespace Global.EAGetMail
    Public Enum ServerProtocol
        Pop3 = 0
    End Enum

    Public Enum ServerAuthType
        AuthLogin = 0
    End Enum

    Public Enum SocksProxyProtocol
        Socks4 = 0
        Socks5 = 1
        Http = 2
        HttpConnect = 2
    End Enum

    ''' <summary>The server refused a command (login, retrieve, delete ...).</summary>
    Public Class MailServerException
        Inherits Exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class MailServer
        Public Sub New(ByVal server As String, ByVal user As String, ByVal password As String, ByVal ssl As Boolean, ByVal authType As ServerAuthType, ByVal protocol As ServerProtocol)
            Me.Server = server : Me.User = user : Me.Password = password
            SSLConnection = ssl : Me.AuthType = authType : Me.Protocol = protocol
            Port = If(ssl, 995, 110)
        End Sub
        Public Property Server As String
        Public Property User As String
        Public Property Password As String
        Public Property SSLConnection As Boolean
        Public Property AuthType As ServerAuthType
        Public Property Protocol As ServerProtocol
        Public Property Port As Integer
        Public Property SocksProxyServer As String = ""
        Public Property SocksProxyPort As Integer
        Public Property SocksProxyUser As String = ""
        Public Property SocksProxyPassword As String = ""
        Public Property ProxyProtocol As SocksProxyProtocol
    End Class

    ''' <summary>A message waiting on the server.</summary>
    Public Class MailInfo
        Friend Sub New(ByVal index As Integer, ByVal size As Integer, ByVal uidl As String)
            Me.Index = index : Me.Size = size : Me.UIDL = uidl
        End Sub
        ''' <summary>0-based position in the server's list.</summary>
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Size As Integer
        Public ReadOnly Property UIDL As String
    End Class

    Public Class MailClient
        Private m_Client As Pop3Client
        Private m_Received, m_Total As Long

        Public Event OnConnected(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnSecuring(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnAuthorized(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnIdle(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnQuit(ByVal sender As Object, ByRef cancel As Boolean)
        Public Event OnReceivingDataStream(ByVal sender As Object, ByVal info As MailInfo, ByVal received As Integer, ByVal total As Integer, ByRef cancel As Boolean)

        ''' <summary>
        ''' The license code is ignored in this stub and never checked, unlike the library, which
        ''' validates the code it is given.
        ''' </summary>
        Public Sub New(ByVal licenseCode As String)
        End Sub

        ''' <summary>Connects (through the proxy when one is set) and logs on.</summary>
        Public Sub Connect(ByVal server As MailServer)
            Close()
            m_Client = New Pop3Client()
            If server.SocksProxyServer <> "" Then
                Dim cred = If(server.SocksProxyUser <> "", New NetworkCredential(server.SocksProxyUser, server.SocksProxyPassword), Nothing)
                Select Case server.ProxyProtocol
                    Case SocksProxyProtocol.Socks4 : m_Client.ProxyClient = New Socks4Client(server.SocksProxyServer, server.SocksProxyPort, cred)
                    Case SocksProxyProtocol.Socks5 : m_Client.ProxyClient = New Socks5Client(server.SocksProxyServer, server.SocksProxyPort, cred)
                    Case Else : m_Client.ProxyClient = New HttpProxyClient(server.SocksProxyServer, server.SocksProxyPort, cred)
                End Select
            End If
            Dim cancel As Boolean
            If server.SSLConnection Then
                RaiseEvent OnSecuring(Me, cancel) : Check(cancel)
            End If
            Run(Sub(ct) m_Client.Connect(server.Server, server.Port, If(server.SSLConnection, SecureSocketOptions.Auto, SecureSocketOptions.None), ct), Nothing)
            RaiseEvent OnConnected(Me, cancel) : Check(cancel)
            Run(Sub(ct) m_Client.Authenticate(server.User, server.Password, ct), Nothing)
            RaiseEvent OnAuthorized(Me, cancel) : Check(cancel)
        End Sub

        Public Function GetMailInfos() As MailInfo()
            Dim infos As MailInfo() = Nothing
            Run(Sub(ct)
                    Dim sizes = m_Client.GetMessageSizes(ct)
                    Dim uids = If(m_Client.SupportsUids, m_Client.GetMessageUids(ct), Nothing)
                    infos = Enumerable.Range(0, sizes.Count).Select(Function(i) New MailInfo(i, sizes(i), If(uids IsNot Nothing, uids(i), CStr(i + 1)))).ToArray()
                End Sub, Nothing)
            Return infos
        End Function

        ''' <summary>Downloads the whole message.</summary>
        Public Function GetMail(ByVal info As MailInfo) As Mail
            Return New Mail(Fetch(info, False))
        End Function

        ''' <summary>Downloads only the header lines of the message (load them with Mail.Load(data)).</summary>
        Public Function GetMailHeader(ByVal info As MailInfo) As Byte()
            Using ms As New IO.MemoryStream()
                Fetch(info, True).WriteTo(ms)
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>Marks the message for deletion; the server deletes it at Quit.</summary>
        Public Sub Delete(ByVal info As MailInfo)
            Run(Sub(ct) m_Client.DeleteMessage(info.Index, ct), Nothing)
        End Sub

        ''' <summary>Ends the session (deletions take effect) and disconnects.</summary>
        Public Sub Quit()
            Dim cancel As Boolean
            RaiseEvent OnQuit(Me, cancel)
            If m_Client IsNot Nothing AndAlso m_Client.IsConnected Then Run(Sub(ct) m_Client.Disconnect(True, ct), Nothing)
            Close()
        End Sub

        ''' <summary>Drops the connection without ending the session (deletions are not made).</summary>
        Public Sub Close()
            If m_Client Is Nothing Then Return
            Try
                If m_Client.IsConnected Then m_Client.Disconnect(False)
            Catch
            End Try
            m_Client.Dispose()
            m_Client = Nothing
        End Sub

        Private Function Fetch(ByVal info As MailInfo, ByVal headerOnly As Boolean) As MimeKit.MimeMessage
            Dim msg As MimeKit.MimeMessage = Nothing
            m_Received = 0 : m_Total = info.Size
            Run(Sub(ct)
                    If headerOnly Then
                        msg = New MimeKit.MimeMessage(m_Client.GetMessageHeaders(info.Index, ct))
                    Else
                        msg = m_Client.GetMessage(info.Index, ct, New Progress(Me))
                    End If
                End Sub, If(headerOnly, Nothing, info))
            Return msg
        End Function

        Private Sub Check(ByVal cancel As Boolean)
            If cancel Then
                Close()
                Throw New OperationCanceledException("The operation was cancelled.")
            End If
        End Sub

        ''' <summary>Runs one network step on a worker task; server refusals become MailServerException.</summary>
        Private Sub Run(ByVal work As Action(Of CancellationToken), ByVal info As MailInfo)
            If m_Client Is Nothing Then Throw New InvalidOperationException("Not connected.")
            Using cts As New CancellationTokenSource()
                Dim t = Task.Run(Sub() work(cts.Token))
                While Not DirectCast(t, IAsyncResult).AsyncWaitHandle.WaitOne(50)
                    Dim cancel As Boolean
                    RaiseEvent OnIdle(Me, cancel)
                    If info IsNot Nothing Then RaiseEvent OnReceivingDataStream(Me, info, CInt(Interlocked.Read(m_Received)), CInt(m_Total), cancel)
                    If cancel Then cts.Cancel()
                End While
                If t.Exception Is Nothing Then Return
                Dim ex = t.Exception.GetBaseException()
                If TypeOf ex Is Pop3CommandException OrElse TypeOf ex Is AuthenticationException OrElse TypeOf ex Is Pop3ProtocolException Then
                    Throw New MailServerException(ex.Message, ex)
                End If
                Throw ex
            End Using
        End Sub

        Private Class Progress
            Implements ITransferProgress
            Private ReadOnly m_Owner As MailClient
            Public Sub New(ByVal owner As MailClient)
                m_Owner = owner
            End Sub
            Public Sub Report(ByVal bytesTransferred As Long, ByVal totalSize As Long) Implements ITransferProgress.Report
                Interlocked.Exchange(m_Owner.m_Received, bytesTransferred)
            End Sub
            Public Sub Report(ByVal bytesTransferred As Long) Implements ITransferProgress.Report
                Interlocked.Exchange(m_Owner.m_Received, bytesTransferred)
            End Sub
        End Class
    End Class
End Namespace
