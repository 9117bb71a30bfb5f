''' <summary>
''' The licence of the program, bound to the USB device it runs from. Devices are read with
''' ModUSBSerial.GetUSBSerial for each removable drive that has a drive letter. CheckLicense answers
''' 1 only for an activated licence bound to the detected device, else 0 (trial). A key is accepted
''' only by the maker's licence service, which is not part of this build, so ActivateLicense refuses
''' every key: no key is made here and nothing passes the check.
''' </summary>
Public Class CLicense
    Private m_Detected As Boolean
    Private m_NumSerial As Integer
    Private m_Manu(0), m_Prod(0), m_Serial(0), m_Vid(0), m_Pid(0) As String
    Private m_Selected As Integer
    Private m_Activated As Boolean
    Private m_LicenseKey As String = ""
    Private m_BoundSerial As String = ""

    ''' <summary>The key handed to ActivateLicense.</summary>
    Public TempLicenseKey As String = ""

    ''' <summary>0 no device, -1 a device that could not be read (entry 1 holds its names), n devices found.</summary>
    Public ReadOnly Property NumSerialDetect() As Integer
        Get
            DetectUSB()
            Return m_NumSerial
        End Get
    End Property

    Private Sub DetectUSB()
        If m_Detected Then Exit Sub
        m_Detected = True
        Dim drv As System.IO.DriveInfo, n As Integer, failed As Integer
        For Each drv In System.IO.DriveInfo.GetDrives()
            Try
                If drv.DriveType = System.IO.DriveType.Removable AndAlso drv.Name Like "[A-Za-z]:*" Then
                    Dim ret As Integer = GetUSBSerial(Left(drv.Name, 1))
                    If ret = 1 Or n + failed = 0 Then
                        If ret = 1 Then n += 1 Else failed = 1
                        Dim i As Integer = If(ret = 1, n, 1)
                        ReDim Preserve m_Manu(i), m_Prod(i), m_Serial(i), m_Vid(i), m_Pid(i)
                        m_Manu(i) = g_Manufacturer : m_Prod(i) = g_Product
                        m_Serial(i) = g_SerialNumber : m_Vid(i) = g_Vid : m_Pid(i) = g_Pid
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
        m_NumSerial = If(n > 0, n, -failed)
        If n = 1 Then m_Selected = 1
    End Sub

    Private Function Item(ByVal arr() As String, ByVal i As Integer) As String
        DetectUSB()
        If i < 1 Or i > arr.GetUpperBound(0) Then Return ""
        Return arr(i)
    End Function

    Public Function GetArrManuName(ByVal i As Integer) As String
        Return Item(m_Manu, i)
    End Function

    Public Function GetArrProdName(ByVal i As Integer) As String
        Return Item(m_Prod, i)
    End Function

    Public Function GetArrSerial(ByVal i As Integer) As String
        Return Item(m_Serial, i)
    End Function

    Public Function GetArrPid(ByVal i As Integer) As String
        Return Item(m_Pid, i)
    End Function

    ''' <summary>Chooses device i (1-based) of several; only a fully read device can be chosen.</summary>
    Public Function SetSelectUSB(ByVal i As Integer) As Boolean
        If NumSerialDetect < 1 Or i < 1 Or i > m_NumSerial Then Return False
        If Trim(m_Serial(i)) = "" Or Trim(m_Vid(i)) = "" Or Trim(m_Pid(i)) = "" Then Return False
        m_Selected = i
        Return True
    End Function

    Public ReadOnly Property ManufactureName() As String
        Get
            Return Item(m_Manu, m_Selected)
        End Get
    End Property

    Public ReadOnly Property ProductName() As String
        Get
            Return Item(m_Prod, m_Selected)
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String
        Get
            Return Item(m_Serial, m_Selected)
        End Get
    End Property

    Public ReadOnly Property VID() As String
        Get
            Return Item(m_Vid, m_Selected)
        End Get
    End Property

    Public ReadOnly Property PID() As String
        Get
            Return Item(m_Pid, m_Selected)
        End Get
    End Property

    Public ReadOnly Property Activated() As Boolean
        Get
            Return m_Activated
        End Get
    End Property

    Public ReadOnly Property LicenseKey() As String
        Get
            Return m_LicenseKey
        End Get
    End Property

    ''' <summary>1 = licensed on the detected device; 0 = trial.</summary>
    Public Function CheckLicense() As Integer
        If m_Activated AndAlso SerialNumber <> "" AndAlso SerialNumber = m_BoundSerial Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Activates TempLicenseKey for the selected device. -1: no device; -2: a key that is not 16
    ''' characters; 0: the key is not accepted (the licence service that accepts keys is not here).
    ''' </summary>
    Public Function ActivateLicense() As Integer
        If SerialNumber = "" Then Return -1
        If Len(Trim(TempLicenseKey)) <> 16 Then Return -2
        Return 0
    End Function
End Class
