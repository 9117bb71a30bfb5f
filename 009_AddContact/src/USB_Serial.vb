' Maps a drive letter to the USB device behind it and reads that device's identity through Windows
' SetupAPI, configuration manager and USB hub IOCTL calls. FindDiskDevice is the first step for
' both public functions: it matches the drive's storage device number against every present disk
' interface, then walks up the device tree. From there it takes the disk's parent instance ID and
' builds a device path for the node above that parent. GetSerialNumber asks that hub for its port
' count and resolves each port's driver key name to an instance ID until one equals the disk's
' parent, then reads the device descriptor and string descriptors from that port. When VID, PID or
' serial is still missing, it parses them out of the instance ID instead. Each helper opens and
' closes its own handles and unmanaged buffers, so no state is kept between calls.
Imports System.Text
Imports System.Runtime.InteropServices

Public Class USB_Serial

#Region "Constants"
    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const FILE_SHARE_READ As Integer = &H1
    Private Const FILE_SHARE_WRITE As Integer = &H2

    Private Const OPEN_EXISTING As Integer = 3

    ''' <summary>
    ''' CreateFile and SetupDiGetClassDevs results are compared against this after ToInt32, so a
    ''' failed open or an invalid device info set shows up as -1.
    ''' </summary>
    Private Const INVALID_HANDLE_VALUE As Integer = -1

    ''' <summary>
    ''' Descriptor type codes that GetDeviceDescriptor and GetStringDescriptor shift into the high
    ''' byte of the setup packet's wValue.
    ''' </summary>
    Private Const USB_DEVICE_DESCRIPTOR_TYPE As Integer = &H1
    Private Const USB_STRING_DESCRIPTOR_TYPE As Integer = &H3

    Private Const IOCTL_USB_GET_DESCRIPTOR_FROM_NODE_CONNECTION As Integer = &H220410
    Private Const IOCTL_STORAGE_GET_DEVICE_NUMBER As Integer = &H2D1080

    Private Const IOCTL_USB_GET_NODE_CONNECTION_DRIVERKEY_NAME As Integer = &H220420
    Private Const IOCTL_USB_GET_NODE_INFORMATION As Integer = &H220408
    Private Const IOCTL_USB_GET_NODE_CONNECTION_INFORMATION_EX As Integer = &H220448

    ''' <summary>
    ''' The disk GUID selects the interfaces FindDiskDevice enumerates; the hub GUID is appended, in
    ''' braces, to a hub device ID to form the path that the hub functions open.
    ''' </summary>
    Private Const GUID_DEVINTERFACE_DISK As String = "53f56307-b6bf-11d0-94f2-00a0c91efb8b"
    Private Const GUID_DEVINTERFACE_USB_HUB As String = "f18a0e88-c30c-11d0-8815-00a0c906bed8"
    Private Const SPDRP_DRIVER As Integer = &H9
    Private Const SPDRP_DEVICEDESC As Integer = &H0
    Private Const REG_SZ As Integer = 1
    Private Const DIGCF_ALLCLASSES As Integer = &H4
    Private Const DIGCF_PRESENT As Integer = &H2
    Private Const DIGCF_DEVICEINTERFACE As Integer = &H10

    Private Const REGSTR_KEY_USB As String = "USB"

    ''' <summary>
    ''' MAXIMUM_USB_STRING_LENGTH bounds the characters marshaled into
    ''' USB_STRING_DESCRIPTOR.bString. BUFFER_SIZE serves as the byte size of the unmanaged IOCTL
    ''' buffers, the character capacity of the inline path and key name strings, and the instance ID
    ''' StringBuilder capacity.
    ''' </summary>
    Private Const MAXIMUM_USB_STRING_LENGTH As Integer = 255
    Private Const BUFFER_SIZE As Integer = 2048

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Only UsbHub, value 0, is used, as the node type written into the USB_NODE_INFORMATION
    ''' request in GetPortCount.
    ''' </summary>
    Private Enum USB_HUB_NODE
        UsbHub
        UsbMIParent
    End Enum

    ''' <summary>
    ''' Members take the default values 0 through 8 in order, so DeviceConnected is 1;
    ''' GetDriverKeyName compares the returned ConnectionStatus against it and gives up on ports
    ''' with any other status.
    ''' </summary>
    Private Enum USB_CONNECTION_STATUS
        NoDeviceConnected
        DeviceConnected
        DeviceFailedEnumeration
        DeviceGeneralFailure
        DeviceCausedOvercurrent
        DeviceNotEnoughPower
        DeviceNotEnoughBandwidth
        DeviceHubNestedTooDeeply
        DeviceInLegacyHub
    End Enum

#End Region

#Region "Structures"

    ''' <summary>
    ''' cbSize must be set to Marshal.SizeOf of this structure before each
    ''' SetupDiEnumDeviceInterfaces call, which FindDiskDevice does on every loop pass.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure SP_DEVICE_INTERFACE_DATA
        Dim cbSize As Integer
        Dim InterfaceClassGuid As System.Guid
        Dim Flags As Integer
        Dim Reserved As IntPtr
    End Structure

    ''' <summary>
    ''' Filled by SetupDiGetDeviceInterfaceDetail and SetupDiEnumDeviceInfo; DevInst is the device
    ''' node handle handed to CM_Get_Parent, and cbSize is reset before each use.
    ''' </summary>
    Private Structure SP_DEVINFO_DATA
        Dim cbSize As Integer
        Dim ClassGuid As System.Guid
        Dim DevInst As IntPtr
        Dim Reserved As Integer
    End Structure

    ''' <summary>
    ''' DevicePath is marshaled inline as up to BUFFER_SIZE characters and goes straight to
    ''' GetDeviceNumber for comparison.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> Private Structure SP_DEVICE_INTERFACE_DETAIL_DATA
        Dim cbSize As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=BUFFER_SIZE)> Dim DevicePath As String
    End Structure

    ''' <summary>
    ''' GetDeviceNumber folds DeviceType and DeviceNumber into one integer and ignores
    ''' PartitionNumber, so every partition of one disk yields the same value.
    ''' </summary>
    Private Structure STORAGE_DEVICE_NUMBER
        Dim DeviceType As Integer
        Dim DeviceNumber As Integer
        Dim PartitionNumber As Integer
    End Structure

    ''' <summary>
    ''' Request header at the start of the descriptor IOCTL buffer: the port number followed by an
    ''' 8-byte setup packet, 12 bytes in all under default layout. The returned descriptor bytes
    ''' begin right after it.
    ''' </summary>
    Private Structure USB_DESCRIPTOR_REQUEST
        Dim ConnectionIndex As Integer
        Dim SetupPacket As USB_SETUP_PACKET
    End Structure

    ''' <summary>
    ''' Byte-packed so the 18 bytes line up with the descriptor as returned; the i-fields are string
    ''' descriptor indexes, and GetSerialNumber treats 0 as no string.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Private Structure USB_DEVICE_DESCRIPTOR
        Dim bLength As Byte
        Dim bDescriptorType As Byte
        Dim bcdUSB As Short
        Dim bDeviceClass As Byte
        Dim bDeviceSubClass As Byte
        Dim bDeviceProtocol As Byte
        Dim bMaxPacketSize0 As Byte
        Dim idVendor As Short
        Dim idProduct As Short
        Dim bcdDevice As Short
        Dim iManufacturer As Byte
        Dim iProduct As Byte
        Dim iSerialNumber As Byte
        Dim bNumConfigurations As Byte
    End Structure

    ''' <summary>
    ''' bRemoveAndPowerMask is marshaled as a fixed array of BUFFER_SIZE \ 32 = 64 bytes; only
    ''' bNumberOfPorts is read, by GetPortCount.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Private Structure USB_HUB_DESCRIPTOR
        Dim bDescriptorLength As Byte
        Dim bDescriptorType As Byte
        Dim bNumberOfPorts As Byte
        Dim wHubCharacteristics As Short
        Dim bPowerOnToPowerGood As Byte
        Dim bHubControlCurrent As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=BUFFER_SIZE \ 32)> Dim bRemoveAndPowerMask() As Byte
    End Structure

    Private Structure USB_HUB_INFORMATION
        Dim HubDescriptor As USB_HUB_DESCRIPTOR
        Dim HubIsBusPowered As Byte
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> Private Structure USB_NODE_CONNECTION_DRIVERKEY_NAME
        Dim ConnectionIndex As Integer
        Dim ActualLength As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=BUFFER_SIZE)> Dim DriverKeyName As String
    End Structure

    ''' <summary>
    ''' Byte-packed, so DeviceAddress and the integers after it sit directly behind the preceding
    ''' byte fields with no padding. ConnectionIndex is the input, and ConnectionStatus is the only
    ''' output field read.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Private Structure USB_NODE_CONNECTION_INFORMATION_EX
        Dim ConnectionIndex As Integer
        Dim DeviceDescriptor As USB_DEVICE_DESCRIPTOR
        Dim CurrentConfigurationValue As Byte
        Dim Speed As Byte
        Dim DeviceIsHub As Byte
        Dim DeviceAddress As Short
        Dim NumberOfOpenPipes As Integer
        Dim ConnectionStatus As Integer
    End Structure

    Private Structure USB_NODE_INFORMATION
        Dim NodeType As Integer
        Dim HubInformation As USB_HUB_INFORMATION
    End Structure

    ''' <summary>
    ''' wValue carries the descriptor type in its high byte and the descriptor index in its low
    ''' byte; wLength is the number of bytes allowed for the returned descriptor.
    ''' </summary>
    Private Structure USB_SETUP_PACKET
        Dim bmRequest As Byte
        Dim bRequest As Byte
        Dim wValue As Short
        Dim wIndex As Short
        Dim wLength As Short
    End Structure

    ''' <summary>
    ''' Read from just after the 12-byte request header in the IOCTL buffer; bString starts after
    ''' the two header bytes and holds at most MAXIMUM_USB_STRING_LENGTH characters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> Private Structure USB_STRING_DESCRIPTOR
        Dim bLength As Byte
        Dim bDescriptorType As Byte
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXIMUM_USB_STRING_LENGTH)> Dim bString As String
    End Structure

#End Region

#Region "Methods"

    ''' <summary>
    ''' CM_Get_Parent replaces pdnDevInst with the parent node of dnDevInst; FindDiskDevice calls it
    ''' twice to climb from the disk to its hub.
    ''' </summary>
    Private Declare Auto Function CM_Get_Parent Lib "setupapi.dll" (ByRef pdnDevInst As IntPtr, ByVal dnDevInst As IntPtr, ByVal ulFlags As Integer) As Integer

    Private Declare Auto Function CM_Get_Device_ID Lib "setupapi.dll" (ByVal pdnDevInst As IntPtr, ByVal Buffer As IntPtr, ByVal BufferLen As Integer, ByVal ulFlags As Integer) As Integer

    Private Declare Auto Function CreateFile Lib "kernel32" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr

    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As Boolean

    Private Declare Unicode Function DeviceIoControl Lib "kernel32" (ByVal hDevice As IntPtr, ByVal dwIoControlCode As Integer, ByVal lpInBuffer As IntPtr, ByVal nInBufferSize As Integer, ByVal lpOutBuffer As IntPtr, ByVal nOutBufferSize As Integer, ByRef lpBytesReturned As Integer, ByVal lpOverlapped As IntPtr) As Boolean

    ''' <summary>
    ''' Two overloads: this one filters by interface class GUID for disk interfaces. The next takes
    ''' the class GUID as an Integer and the Enumerator as a string, which FindInstanceIDByKeyName
    ''' uses to list devices under the enumerator name "USB".
    ''' </summary>
    Private Declare Auto Function SetupDiGetClassDevs Lib "setupapi.dll" (ByRef ClassGuid As Guid, ByVal Enumerator As Integer, ByVal hwndParent As IntPtr, ByVal Flags As Integer) As IntPtr

    Private Declare Auto Function SetupDiGetClassDevs Lib "setupapi.dll" (ByRef ClassGuid As Integer, ByVal Enumerator As String, ByVal hwndParent As IntPtr, ByVal Flags As Integer) As IntPtr

    Private Declare Auto Function SetupDiEnumDeviceInterfaces Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As Guid, ByVal MemberIndex As Integer, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean

    Private Declare Auto Function SetupDiGetDeviceInterfaceDetail Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByRef DeviceInterfaceDetailData As SP_DEVICE_INTERFACE_DETAIL_DATA, ByVal DeviceInterfaceDetailDataSize As Integer, ByRef RequiredSize As Integer, ByRef DeviceInfoData As SP_DEVINFO_DATA) As Boolean

    Private Declare Auto Function SetupDiGetDeviceInstanceId Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByRef DeviceInfoData As SP_DEVINFO_DATA, ByVal DeviceInstanceId As StringBuilder, ByVal DeviceInstanceIdSize As Integer, ByRef RequiredSize As Integer) As Boolean

    Private Declare Auto Function SetupDiEnumDeviceInfo Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByVal MemberIndex As Integer, ByRef DeviceInfoData As SP_DEVINFO_DATA) As Boolean

    Private Declare Auto Function SetupDiGetDeviceRegistryProperty Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByRef DeviceInfoData As SP_DEVINFO_DATA, ByVal iProperty As Integer, ByRef PropertyRegDataType As Integer, ByVal PropertyBuffer As IntPtr, ByVal PropertyBufferSize As Integer, ByRef RequiredSize As Integer) As Boolean

    Private Declare Function SetupDiDestroyDeviceInfoList Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr) As Boolean

#End Region

#Region "Functiones"

    ''' <summary>
    ''' Returns True only when the drive resolves to a present disk whose parent device's instance
    ''' ID starts with "USB\". A drive that cannot be opened, has no matching disk interface, or has
    ''' a parent with another prefix gives False.
    ''' </summary>
    Public Function CheckIsUSB(ByVal DriveLetter As String) As Boolean

        Dim InstanceID As String = ""
        Dim HubDevicePath As String = ""

        '找到磁碟設備
        If Not FindDiskDevice(DriveLetter, HubDevicePath, InstanceID) Then
            Return False
        End If

        If Not InstanceID.StartsWith("USB\") Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns "-1" when the drive's disk is not found, "-2" when its parent is not a "USB\"
    ''' device, and "-3" when the hub reports no ports or cannot be queried. Otherwise it returns a
    ''' string of &lt;vid&gt;, &lt;pid&gt;, &lt;manu&gt;, &lt;prod&gt; and &lt;serial&gt; tags for
    ''' the values found, which is empty when neither the hub query nor the instance ID parsing
    ''' yields anything.
    ''' </summary>
    Public Function GetSerialNumber(ByVal DriveLetter As String) As String

        Dim InstanceID As String
        Dim HubDevicePath As String
        Dim PortCount As Integer

        Dim SerialNumber As String = ""
        Dim Manufacturer As String = ""
        Dim Product As String = ""
        Dim DeviceVID As String = ""
        Dim DevicePID As String = ""
        Dim result As String = ""

        InstanceID = ""
        HubDevicePath = ""

        '找到磁碟設備
        If Not FindDiskDevice(DriveLetter, HubDevicePath, InstanceID) Then
            Return "-1"
        End If

        If Not InstanceID.StartsWith("USB\") Then
            Return "-2"
        End If

        '取得連接埠個數
        PortCount = GetPortCount(HubDevicePath)
        If PortCount = 0 Then
            Return "-3"
        End If

        '讀取序號
        Dim FullDeviceString As String = LCase(InstanceID)

        '尋找每個連接埠對應的 InstanceID, 比較那一埠跟要讀取的 InstanceID 相符
        For PortNumber As Integer = 1 To PortCount
            If FindInstanceIDByKeyName(GetDriverKeyName(HubDevicePath, PortNumber)) = InstanceID Then
                '取得 device descriptor
                Dim DeviceDescriptor As USB_DEVICE_DESCRIPTOR
                ' A failed descriptor request returns an all-zero descriptor, so every field test
                ' below is skipped for that port.
                DeviceDescriptor = GetDeviceDescriptor(HubDevicePath, PortNumber)
                'vendor ID
                If DeviceDescriptor.idVendor > 0 Then
                    ' Hex gives no leading zeros, so four zeros are prefixed and the last four
                    ' characters kept: idVendor &H781 gives "781", then "0000781", then "0781".
                    DeviceVID = "0000" & Hex(DeviceDescriptor.idVendor)
                    DeviceVID = LCase(Microsoft.VisualBasic.Right(DeviceVID, 4))
                    result = "<vid>" & DeviceVID & "</vid>"
                End If

                'product ID
                If DeviceDescriptor.idProduct > 0 Then

                    ' Same four-digit lowercase padding as the vendor ID.
                    DevicePID = "0000" & Hex(DeviceDescriptor.idProduct)
                    DevicePID = LCase(Microsoft.VisualBasic.Right(DevicePID, 4))
                    result = result & "<pid>" & DevicePID & "</pid>"
                End If

                'manufacturer name
                If DeviceDescriptor.iManufacturer > 0 Then
                    Manufacturer = GetStringDescriptor(HubDevicePath, PortNumber, DeviceDescriptor.iManufacturer)
                    result = result & "<manu>" & Manufacturer & "</manu>"
                End If

                'product name
                If DeviceDescriptor.iProduct > 0 Then
                    Product = GetStringDescriptor(HubDevicePath, PortNumber, DeviceDescriptor.iProduct)
                    result = result & "<prod>" & Product & "</prod>"
                End If

                'serial number
                If DeviceDescriptor.iSerialNumber > 0 Then
                    SerialNumber = GetStringDescriptor(HubDevicePath, PortNumber, DeviceDescriptor.iSerialNumber)
                    SerialNumber = LCase(SerialNumber)
                    result = result & "<serial>" & SerialNumber & "</serial>"
                    ' The loop ends early only when the matching port reports a serial string
                    ' index; otherwise the remaining ports are still checked.
                    Exit For
                End If
            End If
        Next PortNumber

        ' When any of VID, PID or serial is blank after the hub query, all three are rebuilt from
        ' the instance ID, while Manufacturer and Product keep whatever the descriptors gave.
        If Trim(DevicePID) = "" Or Trim(DeviceVID) = "" Or Trim(SerialNumber) = "" Then
            Dim i As Integer
            SerialNumber = ""
            DevicePID = ""
            DeviceVID = ""
            'For USB BUG Replace Serial Path
            i = InStr(FullDeviceString, "vid_")
            If i > 0 Then
                DeviceVID = Mid(FullDeviceString, i + 4, 4)
                i = InStr(FullDeviceString, "pid_")
                If i > 0 Then
                    DevicePID = Mid(FullDeviceString, i + 4, 4)
                    ' The backslash search starts after pid_, so the backslash after usb is not
                    ' taken as the start of the serial.
                    Dim slashpos As Integer = InStr(i + 4, FullDeviceString, "\")
                    If slashpos > 0 Then
                        Dim SerLen As Integer = FullDeviceString.Length - slashpos
                        If SerLen > 0 Then
                            SerialNumber = Mid(FullDeviceString, slashpos + 1, SerLen)
                        End If
                    End If
                End If
            End If
            ' result is replaced only when all three parsed parts are non-blank; otherwise it
            ' keeps the tags built from the descriptors, which may lack some of them.
            If Not Trim(DevicePID) = "" And Not Trim(DeviceVID) = "" And Not Trim(SerialNumber) = "" Then
                result = "<vid>" & DeviceVID & "</vid>"
                result = result & "<pid>" & DevicePID & "</pid>"
                result = result & "<manu>" & Manufacturer & "</manu>"
                result = result & "<prod>" & Product & "</prod>"
                result = result & "<serial>" & SerialNumber & "</serial>"
            End If
        End If

        Return result

    End Function

    ''' <summary>
    ''' Opens the path with no access rights and no sharing, asks the storage driver for its device
    ''' number, and returns DeviceType shifted left 8 bits plus DeviceNumber; type 7 with number 1
    ''' gives 7 * 256 + 1 = 1793. Returns -1 when the path cannot be opened or the IOCTL fails,
    ''' which FindDiskDevice treats as not found.
    ''' </summary>
    Private Function GetDeviceNumber(ByVal DevicePath As String) As Integer

        Dim DeviceHandle As IntPtr
        Dim DeviceNumber As Integer = -1
        Dim BytesReturned As Integer
        Dim dwSize As Integer
        Dim Buffer As IntPtr
        Dim sdn As STORAGE_DEVICE_NUMBER

        '開啟磁碟裝置
        DeviceHandle = CreateFile(DevicePath.TrimEnd("\"c), 0, 0, Nothing, OPEN_EXISTING, 0, Nothing)

        '如果不是 -1，表示找到
        If DeviceHandle.ToInt32 <> INVALID_HANDLE_VALUE Then

            '初始化
            BytesReturned = 0
            ' sdn is zeroed only so Marshal.SizeOf can measure the 12-byte structure for the
            ' output buffer.
            sdn = Nothing
            dwSize = Marshal.SizeOf(sdn)

            Buffer = Marshal.AllocHGlobal(dwSize)

            If DeviceIoControl(DeviceHandle, IOCTL_STORAGE_GET_DEVICE_NUMBER, IntPtr.Zero, 0, Buffer, dwSize, BytesReturned, IntPtr.Zero) Then

                '取得結構的 Device Number
                sdn = Marshal.PtrToStructure(Buffer, GetType(STORAGE_DEVICE_NUMBER))
                DeviceNumber = (sdn.DeviceType << 8) + sdn.DeviceNumber

            End If

            '釋放空間
            Marshal.FreeHGlobal(Buffer)

            '關閉控制代碼
            CloseHandle(DeviceHandle)

        End If

        '傳回結果
        Return DeviceNumber

    End Function

    ''' <summary>
    ''' Resolves a drive to its disk interface by matching storage device numbers, then sets
    ''' InstanceID to the disk node's parent ID and HubDevicePath to a path for the parent's parent.
    ''' Returns False, leaving both ByRef values unchanged, when the drive's number cannot be read
    ''' or no present disk interface matches.
    ''' </summary>
    Private Function FindDiskDevice(ByVal DriveLetter As String, ByRef HubDevicePath As String, ByRef InstanceID As String) As Boolean

        Dim Result As Boolean = False
        Dim DeviceNumber As Integer
        Dim DeviceGuid As Guid
        Dim DeviceInfoSet As IntPtr
        Dim MemberIndex As Integer
        Dim DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA
        Dim DeviceInfoData As SP_DEVINFO_DATA
        Dim DeviceInterfaceDetailData As SP_DEVICE_INTERFACE_DETAIL_DATA
        Dim RequiredSize As Integer
        Dim BufferSize As Integer
        Dim Parent As IntPtr
        Dim Buffer As IntPtr
        Dim ParentDeviceID As String
        Dim Success As Boolean

        '找到硬碟的設備編號
        DeviceNumber = GetDeviceNumber("\\.\" & DriveLetter.TrimEnd("\"c))

        If DeviceNumber < 0 Then Return Result

        '定義 GUID 建立 Disk Information Tree
        DeviceGuid = New Guid(GUID_DEVINTERFACE_DISK)
        ' DIGCF_DEVICEINTERFACE with DIGCF_PRESENT limits the set to disk interfaces of devices
        ' currently attached; passing Nothing for the Integer Enumerator applies no enumerator
        ' filter.
        DeviceInfoSet = SetupDiGetClassDevs(DeviceGuid,
            Nothing,
            IntPtr.Zero,
            DIGCF_DEVICEINTERFACE Or DIGCF_PRESENT)

        If DeviceInfoSet.ToInt32() <> INVALID_HANDLE_VALUE Then

            MemberIndex = 0
            ' MemberIndex walks the set from 0; the loop ends when SetupDiEnumDeviceInterfaces
            ' fails past the last member, or at the first device number match.
            Do
                '查佪資訊
                DeviceInterfaceData = Nothing
                DeviceInterfaceData.cbSize = Marshal.SizeOf(DeviceInterfaceData)
                Success = SetupDiEnumDeviceInterfaces(DeviceInfoSet,
                    IntPtr.Zero,
                    DeviceGuid,
                    MemberIndex,
                    DeviceInterfaceData)

                If Success Then

                    '初始化
                    DeviceInfoData = Nothing
                    DeviceInfoData.cbSize = Marshal.SizeOf(DeviceInfoData)
                    DeviceInterfaceDetailData = Nothing
                    ' cbSize is the header size SetupAPI checks, 4 plus one character, e.g. 4 + 2
                    ' = 6 with two-byte characters, not the size of the whole structure.
                    DeviceInterfaceDetailData.cbSize = 4 + Marshal.SystemDefaultCharSize
                    BufferSize = BUFFER_SIZE
                    RequiredSize = 0

                    If SetupDiGetDeviceInterfaceDetail(DeviceInfoSet,
                        DeviceInterfaceData,
                        DeviceInterfaceDetailData,
                        BufferSize,
                        RequiredSize,
                        DeviceInfoData) Then

                        '比較裝置編號
                        If GetDeviceNumber(DeviceInterfaceDetailData.DevicePath) = DeviceNumber Then

                            '取得父節點
                            CM_Get_Parent(Parent, DeviceInfoData.DevInst, 0)

                            '找到其 USB 的 instance ID
                            Buffer = Marshal.AllocHGlobal(BufferSize)
                            CM_Get_Device_ID(Parent,
                                Buffer,
                                BufferSize,
                                0)
                            InstanceID = Marshal.PtrToStringAuto(Buffer)

                            '取得父節點
                            CM_Get_Parent(Parent, Parent, 0)

                            '取得 Instance Name 與 Hub Device Path
                            CM_Get_Device_ID(Parent,
                                Buffer,
                                BufferSize,
                                0)

                            ParentDeviceID = Marshal.PtrToStringAuto(Buffer)

                            Marshal.FreeHGlobal(Buffer)

                            '組成 HUB 的裝置路徑
                            HubDevicePath = "\\.\" & _
                                ParentDeviceID.Replace("\", "#") & _
                                "#{" & GUID_DEVINTERFACE_USB_HUB & "}"

                            Result = True
                            Exit Do

                        End If

                    End If

                End If

                MemberIndex += 1

            Loop Until Success = False

        End If

        ' Reached on every path out of the If, including after Exit Do, so the set is destroyed
        ' whether or not a match was found.
        SetupDiDestroyDeviceInfoList(DeviceInfoSet)

        Return Result

    End Function

    ''' <summary>
    ''' Opens the hub and, for one port, first confirms through the connection information IOCTL
    ''' that a device is connected, then asks for that connection's driver key name. Returns "" when
    ''' the hub cannot be opened, either IOCTL fails, or the port's status is anything but
    ''' DeviceConnected.
    ''' </summary>
    Private Function GetDriverKeyName(ByVal HubPath As String, ByVal PortNumber As Integer) As String

        Dim DriverKeyName As String = ""
        Dim DeviceHandle As IntPtr

        '取得連接埠控制代碼
        DeviceHandle = CreateFile(HubPath, _
                GENERIC_WRITE, _
                FILE_SHARE_WRITE, _
                IntPtr.Zero, _
                OPEN_EXISTING, _
                0, _
                IntPtr.Zero)

        If DeviceHandle.ToInt32() <> INVALID_HANDLE_VALUE Then

            Dim Buffer As IntPtr
            Dim NameBuffer As IntPtr
            Dim Information As USB_NODE_CONNECTION_INFORMATION_EX
            Dim NameStructure As USB_NODE_CONNECTION_DRIVERKEY_NAME

            Dim BufferSize As Integer = Marshal.SizeOf(GetType(USB_NODE_CONNECTION_INFORMATION_EX))  '儲存結果的空間大小
            Dim BytesReturned As Integer    '傳回數量，一般不會超過空間大小

            '配置存放結果的空間
            Buffer = Marshal.AllocHGlobal(BufferSize)

            '設定查詢資訊
            Information = Nothing
            Information.ConnectionIndex = PortNumber
            ' The same unmanaged buffer serves as input and output: ConnectionIndex tells the
            ' driver which port to describe, and the reply overwrites it in place.
            Marshal.StructureToPtr(Information, Buffer, True)

            '執行 I/O Control 呼叫，如果成功就將資訊存入
            If DeviceIoControl(DeviceHandle, _
                IOCTL_USB_GET_NODE_CONNECTION_INFORMATION_EX, _
                Buffer, _
                BufferSize, _
                Buffer, _
                BufferSize, _
                BytesReturned, _
                IntPtr.Zero) Then

                '取出結構
                Information = Marshal.PtrToStructure(Buffer, GetType(USB_NODE_CONNECTION_INFORMATION_EX))

                '確定資訊是連接狀態 
                If Information.ConnectionStatus = USB_CONNECTION_STATUS.DeviceConnected Then

                    '配置名稱資訊結構
                    NameStructure = Nothing
                    ' ConnectionIndex again selects the port; the key name comes back in the same
                    ' buffer, inline, as up to BUFFER_SIZE characters.
                    NameStructure.ConnectionIndex = PortNumber

                    '設定資料空間大小
                    BufferSize = Marshal.SizeOf(NameStructure)

                    '配置傳回結構空間
                    NameBuffer = Marshal.AllocHGlobal(BufferSize)

                    Marshal.StructureToPtr(NameStructure, NameBuffer, True)

                    '執行控制呼叫
                    If DeviceIoControl(DeviceHandle, _
                        IOCTL_USB_GET_NODE_CONNECTION_DRIVERKEY_NAME, _
                        NameBuffer, _
                        BufferSize, _
                        NameBuffer, _
                        BufferSize, _
                        BytesReturned, _
                        IntPtr.Zero) Then

                        '取得結構傳回的 Driver Key Name
                        NameStructure = Marshal.PtrToStructure(NameBuffer, _
                            GetType(USB_NODE_CONNECTION_DRIVERKEY_NAME))
                        DriverKeyName = NameStructure.DriverKeyName

                    End If

                    '釋放出空間
                    Marshal.FreeHGlobal(NameBuffer)

                End If

            End If

            ' Buffer is freed whether or not the IOCTLs succeed; NameBuffer is freed inside the
            ' connected branch where it was allocated.
            Marshal.FreeHGlobal(Buffer)

            CloseHandle(DeviceHandle)

        End If

        '傳回結果
        Return DriverKeyName

    End Function

    ''' <summary>
    ''' Returns the hub descriptor's bNumberOfPorts, or 0 when the hub path cannot be opened or the
    ''' node information IOCTL fails, which GetSerialNumber reports as "-3".
    ''' </summary>
    Private Function GetPortCount(ByVal HubDevicePath As String) As Integer

        Dim PortCount As Integer = 0

        '取得 HUB 控制代碼
        Dim DeviceHandle As IntPtr = CreateFile(HubDevicePath, _
            GENERIC_WRITE, _
            FILE_SHARE_WRITE, _
            IntPtr.Zero, _
            OPEN_EXISTING, _
            0, _
            IntPtr.Zero)

        '如果 HUB Open OK 時
        If DeviceHandle.ToInt32() <> INVALID_HANDLE_VALUE Then

            Dim BytesReturned As Integer = 0
            Dim Information As USB_NODE_INFORMATION
            Dim BufferSize As Integer
            Dim Buffer As IntPtr

            '建立查詢結構
            Information = Nothing
            ' NodeType is set before the call, and the request structure doubles as the output
            ' buffer, as in GetDriverKeyName.
            Information.NodeType = USB_HUB_NODE.UsbHub

            '設定控制大小
            BufferSize = Marshal.SizeOf(Information)

            '資訊儲存空間
            Buffer = Marshal.AllocHGlobal(BufferSize)
            Marshal.StructureToPtr(Information, Buffer, True)

            '下達控制
            If DeviceIoControl(DeviceHandle, _
                IOCTL_USB_GET_NODE_INFORMATION, _
                Buffer, _
                BufferSize, _
                Buffer, _
                BufferSize, _
                BytesReturned, _
                IntPtr.Zero) Then

                '取得傳回資訊結構
                Information = Marshal.PtrToStructure(Buffer, GetType(USB_NODE_INFORMATION))
                PortCount = Information.HubInformation.HubDescriptor.bNumberOfPorts

            End If

            '釋放結構
            Marshal.FreeHGlobal(Buffer)

            '關閉 HUB 
            CloseHandle(DeviceHandle)

        End If

        '傳回埠
        Return PortCount

    End Function

    ''' <summary>
    ''' Lists every present device under the "USB" enumerator, reads each one's SPDRP_DRIVER
    ''' registry property, and returns the instance ID of the first whose driver key equals
    ''' DriverKeyName. Returns "" if none matches or the set cannot be built.
    ''' </summary>
    Private Function FindInstanceIDByKeyName(ByVal DriverKeyName As String) As String

        Dim FoundInstanceID As String = ""
        Dim DeviceInfoClass As String = REGSTR_KEY_USB

        '取得所有 USB 裝置
        Dim DeviceInfoSet As IntPtr = SetupDiGetClassDevs(Nothing, _
            DeviceInfoClass, _
            IntPtr.Zero, _
            DIGCF_ALLCLASSES _
                Or DIGCF_PRESENT)

        '如果大於 -1 表示存在
        If DeviceInfoSet.ToInt32() <> INVALID_HANDLE_VALUE Then

            ' One BUFFER_SIZE unmanaged buffer is reused for every device's driver property and
            ' freed after the loop.
            Dim Buffer As IntPtr = Marshal.AllocHGlobal(BUFFER_SIZE)
            Dim LocalKeyName As String
            Dim Success As Boolean
            Dim DeviceInfoData As SP_DEVINFO_DATA
            Dim MemberIndex As Integer
            Dim Result As Integer
            Dim DataType As Integer
            Dim RequiredSize As Integer
            Dim InstanceIDBuilder As StringBuilder

            MemberIndex = 0

            '列舉所有的成員比較 Driver Key Name
            Do

                DeviceInfoData = Nothing
                DeviceInfoData.cbSize = Marshal.SizeOf(DeviceInfoData)
                Success = SetupDiEnumDeviceInfo(DeviceInfoSet, MemberIndex, DeviceInfoData)

                If Success Then

                    Result = 0
                    DataType = REG_SZ
                    ' LocalKeyName is reset each pass, so a device whose driver property cannot be
                    ' read is compared as "" rather than with the previous device's key.
                    LocalKeyName = ""
                    If SetupDiGetDeviceRegistryProperty(DeviceInfoSet, _
                        DeviceInfoData, _
                        SPDRP_DRIVER, _
                        DataType, _
                        Buffer, _
                        BUFFER_SIZE, _
                        Result) Then

                        LocalKeyName = Marshal.PtrToStringAuto(Buffer)

                    End If

                    '比較傳入的 Device Key Name 與所找到的相符時取得實體 ID
                    If LocalKeyName = DriverKeyName Then

                        ' The StringBuilder capacity and the size passed to
                        ' SetupDiGetDeviceInstanceId are both BUFFER_SIZE characters.
                        RequiredSize = BUFFER_SIZE
                        InstanceIDBuilder = New StringBuilder(RequiredSize)

                        SetupDiGetDeviceInstanceId(DeviceInfoSet, _
                            DeviceInfoData, _
                            InstanceIDBuilder, _
                            RequiredSize, _
                            Result)

                        FoundInstanceID = InstanceIDBuilder.ToString()

                        Exit Do

                    End If

                End If

                ' The loop ends when SetupDiEnumDeviceInfo fails past the last member, or at the
                ' first key name match.
                MemberIndex += 1

            Loop Until Success = False

            Marshal.FreeHGlobal(Buffer)

            SetupDiDestroyDeviceInfoList(DeviceInfoSet)

        End If

        Return FoundInstanceID

    End Function

    ''' <summary>
    ''' Asks the hub for the device descriptor of the device on one port and returns it, or a zeroed
    ''' descriptor if the hub cannot be opened or the request fails.
    ''' </summary>
    Private Function GetDeviceDescriptor(ByVal HubPath As String, ByVal PortNumber As Integer) As USB_DEVICE_DESCRIPTOR

        Dim DeviceDescriptor As New USB_DEVICE_DESCRIPTOR
        Dim SetupPacket As New USB_DESCRIPTOR_REQUEST

        '取得 HUB 控制代碼
        Dim DeviceHandle As IntPtr = CreateFile(HubPath, _
            GENERIC_WRITE, _
            FILE_SHARE_WRITE, _
            IntPtr.Zero, _
            OPEN_EXISTING, _
            0, _
            IntPtr.Zero)

        If DeviceHandle.ToInt32() <> INVALID_HANDLE_VALUE Then

            Dim Buffer As IntPtr
            Dim BufferSize As Integer
            Dim Result As Integer

            '配置獲取 USB 設備描述資訊空間
            BufferSize = BUFFER_SIZE

            '設定結構
            SetupPacket = Nothing
            SetupPacket.ConnectionIndex = PortNumber
            ' wValue puts descriptor type 1 in the high byte with index 0, giving 1 << 8 = 256.
            SetupPacket.SetupPacket.wValue = USB_DEVICE_DESCRIPTOR_TYPE << 8
            ' wLength is the space left after the 12-byte request header: 2048 - 12 = 2036.
            SetupPacket.SetupPacket.wLength = BufferSize - Marshal.SizeOf(SetupPacket)

            Buffer = Marshal.AllocHGlobal(BUFFER_SIZE)
            Marshal.StructureToPtr(SetupPacket, Buffer, True)

            If DeviceIoControl(DeviceHandle, _
                IOCTL_USB_GET_DESCRIPTOR_FROM_NODE_CONNECTION, _
                Buffer, _
                BufferSize, _
                Buffer, _
                BufferSize, _
                Result, _
                IntPtr.Zero) Then

                '設定指標
                Dim pUsbDescRequest As IntPtr
                ' The reply starts immediately after the request header, so the descriptor is read
                ' from Buffer plus SizeOf(SetupPacket).
                pUsbDescRequest = New IntPtr(Buffer.ToInt32 + Marshal.SizeOf(SetupPacket))
                '取得 Device Descriptor
                DeviceDescriptor = Marshal.PtrToStructure(pUsbDescRequest, GetType(USB_DEVICE_DESCRIPTOR))

            End If

            Marshal.FreeHGlobal(Buffer)

            CloseHandle(DeviceHandle)

        End If

        Return DeviceDescriptor

    End Function

    ''' <summary>
    ''' Requests string descriptor Index from the device on one port and returns its text, or ""
    ''' when the hub cannot be opened or the request fails. GetSerialNumber passes the nonzero
    ''' iManufacturer, iProduct or iSerialNumber indexes.
    ''' </summary>
    Private Function GetStringDescriptor(ByVal HubPath As String, ByVal PortNumber As Integer, ByVal Index As Integer) As String

        Dim Result As String = ""
        Dim SetupPacket As New USB_DESCRIPTOR_REQUEST

        '取得 HUB 控制代碼
        Dim DeviceHandle As IntPtr = CreateFile(HubPath, _
            GENERIC_WRITE, _
            FILE_SHARE_WRITE, _
            IntPtr.Zero, _
            OPEN_EXISTING, _
            0, _
            IntPtr.Zero)

        Dim Buffer As IntPtr
        Dim BufferSize As Integer
        Dim BytesReturned As Integer
        Dim DescriptorRequest As IntPtr
        Dim StringDescriptor As New USB_STRING_DESCRIPTOR

        If DeviceHandle.ToInt32() <> INVALID_HANDLE_VALUE Then

            '配置獲取 USB 設備描述資訊空間
            BufferSize = BUFFER_SIZE

            SetupPacket = Nothing
            SetupPacket.ConnectionIndex = PortNumber
            ' Type 3 goes in the high byte and the string index in the low byte: index 2 gives 3 *
            ' 256 + 2 = 770.
            SetupPacket.SetupPacket.wValue = (USB_STRING_DESCRIPTOR_TYPE << 8) + Index
            SetupPacket.SetupPacket.wLength = BufferSize - Marshal.SizeOf(SetupPacket)
            SetupPacket.SetupPacket.wIndex = 1033

            '設定指標
            Dim tmp_buffer As String = New String(vbNullChar, BUFFER_SIZE \ Marshal.SystemDefaultCharSize)
            Buffer = Marshal.StringToHGlobalAuto(tmp_buffer)
            Marshal.StructureToPtr(SetupPacket, Buffer, True)

            If DeviceIoControl(DeviceHandle, _
                IOCTL_USB_GET_DESCRIPTOR_FROM_NODE_CONNECTION, _
                Buffer, _
                BufferSize, _
                Buffer, _
                BufferSize, _
                BytesReturned, _
                IntPtr.Zero) Then

                '設定指標
                DescriptorRequest = New IntPtr(Buffer.ToInt32 + Marshal.SizeOf(SetupPacket))
                '取得 String Descriptor
                StringDescriptor = Marshal.PtrToStructure(DescriptorRequest, GetType(USB_STRING_DESCRIPTOR))
                Result = StringDescriptor.bString

            End If

            Marshal.FreeHGlobal(Buffer)

            CloseHandle(DeviceHandle)

        End If

        Return Result

    End Function

#End Region

End Class
