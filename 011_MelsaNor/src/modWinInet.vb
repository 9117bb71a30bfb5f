' UrlPost sends one HTTP request through WinINet and returns the response body as a string. It
' splits the URL into host and path, and picks GET or POST depending on whether post data is
' supplied. It then opens a session, a connection and a request in that order, with each handle
' feeding the next call. After reading the body it fetches the status code and text into ByRef
' parameters. The three handles are closed at the end on every path.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module modWininet
    Private Const INTERNET_FLAG_EXISTING_CONNECT As Integer = &H20000000
    Private Const INTERNET_FLAG_HYPERLINK As Short = &H400S
    Private Const INTERNET_FLAG_IGNORE_CERT_CN_INVALID As Short = &H1000S
    Private Const INTERNET_FLAG_IGNORE_CERT_DATE_INVALID As Short = &H2000S
    Private Const INTERNET_FLAG_IGNORE_REDIRECT_TO_HTTP As Short = &H8000S
    Private Const INTERNET_FLAG_IGNORE_REDIRECT_TO_HTTPS As Short = &H4000S
    Private Const INTERNET_FLAG_KEEP_CONNECTION As Integer = &H400000
    Private Const INTERNET_FLAG_NEED_FILE As Short = &H10S
    Private Const INTERNET_FLAG_NO_AUTH As Integer = &H40000
    Private Const INTERNET_FLAG_NO_AUTO_REDIRECT As Integer = &H200000
    Private Const INTERNET_FLAG_NO_CACHE_WRITE As Integer = &H4000000
    Private Const INTERNET_FLAG_NO_COOKIES As Integer = &H80000
    Private Const INTERNET_FLAG_NO_UI As Short = &H200S
    Private Const INTERNET_FLAG_PASSIVE As Integer = &H8000000
    Private Const INTERNET_FLAG_PRAGMA_NOCACHE As Short = &H100S
    Private Const INTERNET_FLAG_RAW_DATA As Integer = &H40000000
    ''' <summary>
    ''' The hex literal only fits an Integer by using its sign bit, so this constant is negative in
    ''' VB; that is the 32-bit pattern the API expects.
    ''' </summary>
    Private Const INTERNET_FLAG_RELOAD As Integer = &H80000000
    Private Const INTERNET_FLAG_RESYNCHRONIZE As Short = &H800S
    Private Const INTERNET_FLAG_SECURE As Integer = &H800000
    ''' <summary>
    ''' These info levels make HttpQueryInfo return the numeric status (such as 200) and the reason
    ''' phrase of the response.
    ''' </summary>
    Private Const HTTP_QUERY_STATUS_CODE As Short = 19
    Private Const HTTP_QUERY_STATUS_TEXT As Short = 20
    Private Const INTERNET_SERVICE_HTTP As Short = 3
    Private Const INTERNET_OPEN_TYPE_PRECONFIG As Short = 0

    ''' <summary>
    ''' The Alias names point at the ANSI entry points, so String arguments are marshalled as ANSI
    ''' text, and a returned handle of zero means the call failed.
    ''' </summary>
    Public Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal sAgent As String, ByVal lAccessType As Integer, ByVal sProxyName As String, ByVal sProxyBypass As String, ByVal lFlags As Integer) As Integer
    Public Declare Function InternetConnect Lib "wininet.dll" Alias "InternetConnectA" (ByVal hInternetSession As Integer, ByVal sServerName As String, ByVal nServerPort As Short, ByVal sUsername As String, ByVal sPassword As String, ByVal lService As Integer, ByVal lFlags As Integer, ByVal lContext As Integer) As Integer
    Public Declare Function HttpOpenRequest Lib "wininet.dll" Alias "HttpOpenRequestA" (ByVal hHttpSession As Integer, ByVal sVerb As String, ByVal sObjectName As String, ByVal sVersion As String, ByVal sReferer As String, ByVal something As Integer, ByVal lFlags As Integer, ByVal lContext As Integer) As Integer
    Public Declare Function HttpSendRequest Lib "wininet.dll" Alias "HttpSendRequestA" (ByVal hHttpRequest As Integer, ByVal sHeaders As String, ByVal lHeadersLength As Integer, ByVal sOptional As String, ByVal lOptionalLength As Integer) As Integer
    ''' <summary>
    ''' The String buffer is filled by the API and copied back by the marshaller; lNumberOfBytesRead
    ''' is ByRef so the caller learns how much of the buffer is real data.
    ''' </summary>
    Public Declare Function InternetReadFile Lib "wininet.dll" (ByVal hFile As Integer, ByVal sBuffer As String, ByVal lNumBytesToRead As Integer, ByRef lNumberOfBytesRead As Integer) As Integer
    Public Declare Function HttpQueryInfo Lib "wininet.dll" Alias "HttpQueryInfoA" (ByVal hHttpRequest As Integer, ByVal lInfoLevel As Integer, ByRef sBuffer As Object, ByRef lBufferLength As Integer, ByRef lIndex As Integer) As Short
    Public Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInet As Integer) As Short

    ''' <summary>
    ''' These port numbers are passed directly as the nServerPort argument, and UrlPost also uses
    ''' the HTTPS value to turn on SSL.
    ''' </summary>
    Public Enum INTERNET_DEF As Integer
        INTERNET_DEFAULT_HTTP_PORT = 80
        INTERNET_DEFAULT_HTTPS_PORT = 443
    End Enum

    ''' <summary>
    ''' Empty post data means a GET; non-empty data is sent as a form-encoded POST body. stUser and
    ''' stPass default to Nothing for anonymous access.
    ''' </summary>
    Public Function UrlPost(ByRef stURL As String, ByRef stPostData As String, ByRef stStatusCode As String, ByRef stStatusText As String, Optional ByRef lgInternet As INTERNET_DEF = INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Optional ByRef stUser As String = Nothing, Optional ByRef stPass As String = Nothing) As String
        Dim bDoLoop As Boolean
        Dim hConnect, hOpen, hRequest, lFlags, lBytesRead, lRet As Integer
        Dim stHeader, stMethod, stOptional As String
        Dim stBuffer As New VB6.FixedLengthString(2048)
        Dim stServer, stObject As String
        Dim vAgent As Object = "MelsaNor_App"

        If InStr(1, stURL, "/") > 0 Then
            stServer = Replace(stURL, "http://", vbNullString)
            stServer = Replace(stServer, "https://", vbNullString)
            stObject = stServer
            stServer = Left(stServer, InStr(1, stServer, "/") - 1)
            stObject = Mid(stObject, InStr(1, stObject, "/") + 1)
        Else
            stServer = stURL
            stObject = vbNullString
        End If

        If stPostData <> vbNullString Then
            stOptional = stPostData
            stMethod = "POST"
            ' The header string ends in CRLF, as a WinINet header list requires, and its character
            ' count is passed next to it in HttpSendRequest.
            stHeader = "Content-Type: application/x-www-form-urlencoded" & vbCrLf
        Else
            stOptional = vbNullString
            stMethod = "GET"
            stHeader = vbNullString
        End If

        ' Only port 443 selects the secure flag; every other port, custom ones included, gets the
        ' reload flag, which forces a fetch from the server instead of the cache.
        If lgInternet = INTERNET_DEF.INTERNET_DEFAULT_HTTPS_PORT Then
            lFlags = INTERNET_FLAG_SECURE
        Else
            lFlags = INTERNET_FLAG_RELOAD
        End If

        ' The preconfig access type takes proxy settings from the system configuration, so no
        ' proxy name or bypass list is passed.
        hOpen = InternetOpen(vAgent, INTERNET_OPEN_TYPE_PRECONFIG, vbNullString, vbNullString, 0)
        If hOpen <> 0 Then
            hConnect = InternetConnect(hOpen, stServer, lgInternet, stUser, stPass, INTERNET_SERVICE_HTTP, 0, 0)
            hRequest = HttpOpenRequest(hConnect, stMethod, stObject, "HTTP/1.0", vbNullString, 0, lFlags, 0)
            lRet = HttpSendRequest(hRequest, stHeader, Len(stHeader), stOptional, Len(stOptional))

            bDoLoop = True
            ' stHeader is reused from here on to collect the response body, so the value UrlPost
            ' returns is the body and not the request header.
            stHeader = vbNullString
            Do While bDoLoop
                ' Assigning an empty string pads the fixed-length buffer back to 2048 spaces, so
                ' every read asks for up to 2048 characters.
                stBuffer.Value = vbNullString
                bDoLoop = InternetReadFile(hRequest, stBuffer.Value, Len(stBuffer.Value), lBytesRead)
                stHeader = stHeader & Left(stBuffer.Value, lBytesRead)
                ' The loop ends when InternetReadFile returns zero or reports zero bytes. A
                ' 5000-byte body arrives as 2048, 2048 and 904 bytes, and a fourth read returns 0.
                If lBytesRead = 0 Then
                    bDoLoop = False
                End If
            Loop

            ' Each status buffer is pre-sized to 1024 spaces with its length set to 1024, and the
            ' call writes the real length back. "200" leaves lBytesRead at 3, so Left trims the
            ' padding.
            stStatusCode = Space(1024)
            lBytesRead = 1024
            ' From here on, errors raised by the query calls are ignored, so the status strings
            ' keep whatever value they last held.
            On Error Resume Next
            HttpQueryInfo(hRequest, HTTP_QUERY_STATUS_CODE, stStatusCode, lBytesRead, 0)
            stStatusCode = Left(stStatusCode, lBytesRead)

            stStatusText = Space(1024)
            lBytesRead = 1024
            HttpQueryInfo(hRequest, HTTP_QUERY_STATUS_TEXT, stStatusText, lBytesRead, 0)
            stStatusText = Left(stStatusText, lBytesRead)
        End If

        ' If InternetOpen failed, hConnect and hRequest are still zero from their declaration;
        ' errors from closing them are suppressed.
        On Error Resume Next
        InternetCloseHandle(hOpen)
        InternetCloseHandle(hConnect)
        InternetCloseHandle(hRequest)
        On Error GoTo 0

        ' When the session could not be opened, stHeader was never assigned, so an empty result
        ' comes back and the status parameters are left untouched.
        UrlPost = stHeader
    End Function

End Module
