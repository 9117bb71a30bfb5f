' Maps a drive letter to the USB device that holds it and reads that device's identifiers.
' FindDiskDevice matches the drive's storage device number against every present disk, then climbs
' the device tree to get the disk's parent instance ID and an openable path for the hub above it.
' GetSerialNumber takes those two values and queries the hub port by port. GetPortCount bounds the
' loop, and GetDriverKeyName with FindInstanceIDByKeyName picks out the port whose device has the
' disk's parent ID. GetDeviceDescriptor and GetStringDescriptor then read the vendor, product and
' serial data, and a fallback parses them from the instance ID instead. The class has no fields,
' so nothing carries over between calls, and each helper releases the handles, info sets and
' unmanaged buffers it creates before returning.
Imports System.Runtime.InteropServices
Imports System.Text
Public Class USB_Serial
    ''' <summary>
    ''' The hub helpers open a hub with write access and write sharing, while GetDeviceNumber opens
    ''' a volume or disk with zero access, which is enough for the storage number query.
    ''' </summary>
    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const FILE_SHARE_READ As Integer = &H1
    Private Const FILE_SHARE_WRITE As Integer = &H2
    Private Const OPEN_EXISTING As Integer = 3
    ''' <summary>
    ''' Doubles as the failure sentinel: it is compared with the handles from CreateFile and
    ''' SetupDiGetClassDevs, and GetDeviceNumber returns it when no number could be read, which
    ''' FindDiskDevice detects with its &lt; 0 test.
    ''' </summary>
    Private Const INVALID_HANDLE_VALUE As Integer = -1

    Private Const USB_DEVICE_DESCRIPTOR_TYPE As Integer = &H1
    Private Const USB_STRING_DESCRIPTOR_TYPE As Integer = &H3

    ''' <summary>
    ''' Control codes for DeviceIoControl. The USB codes go to a hub handle with a port index in the
    ''' input buffer, and the storage code goes to a volume or disk handle.
    ''' </summary>
    Private Const IOCTL_USB_GET_DESCRIPTOR_FROM_NODE_CONNECTION As Integer = &H220410
    Private Const IOCTL_STORAGE_GET_DEVICE_NUMBER As Integer = &H2D1080
    Private Const IOCTL_USB_GET_NODE_CONNECTION_DRIVERKEY_NAME As Integer = &H220420
    Private Const IOCTL_USB_GET_NODE_INFORMATION As Integer = &H220408
    Private Const IOCTL_USB_GET_NODE_CONNECTION_INFORMATION_EX As Integer = &H220448

    ''' <summary>
    ''' Interface class GUIDs. The disk one selects the set enumerated in FindDiskDevice, and the
    ''' hub one is appended to a hub's device ID to build a path that CreateFile can open.
    ''' </summary>
    Private Const GUID_DEVINTERFACE_DISK As String = "53f56307-b6bf-11d0-94f2-00a0c91efb8b"
    Private Const GUID_DEVINTERFACE_USB_HUB As String = "f18a0e88-c30c-11d0-8815-00a0c906bed8"

    ''' <summary>
    ''' Property codes for SetupDiGetDeviceRegistryProperty. Only SPDRP_DRIVER is read, giving the
    ''' driver key name that FindInstanceIDByKeyName compares with a hub port's key.
    ''' </summary>
    Private Const SPDRP_DRIVER As Integer = &H9
    Private Const SPDRP_DEVICEDESC As Integer = &H0
    Private Const REG_SZ As Integer = 1

    ''' <summary>
    ''' Flags for SetupDiGetClassDevs, combined with Or. DIGCF_PRESENT limits both enumerations in
    ''' this class to attached devices.
    ''' </summary>
    Private Const DIGCF_ALLCLASSES As Integer = &H4
    Private Const DIGCF_PRESENT As Integer = &H2
    Private Const DIGCF_DEVICEINTERFACE As Integer = &H10

    ''' <summary>
    ''' Enumerator name passed to SetupDiGetClassDevs so that only devices under the USB enumerator
    ''' are listed.
    ''' </summary>
    Private Const REGSTR_KEY_USB As String = "USB"

    ''' <summary>
    ''' Character capacity of the marshalled string descriptor text in USB_STRING_DESCRIPTOR.
    ''' </summary>
    Private Const MAXIMUM_USB_STRING_LENGTH As Integer = 255
    ''' <summary>
    ''' Byte size of the descriptor request, device ID and registry property buffers, and the
    ''' character capacity of the inline device path and driver key name strings.
    ''' </summary>
    Private Const BUFFER_SIZE As Integer = 2048

#Region "Structures & Enumerations"

    ''' <summary>
    ''' cbSize must hold the marshalled size before each SetupDiEnumDeviceInterfaces call, which
    ''' FindDiskDevice sets on every pass.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SP_DEVICE_INTERFACE_DATA
        Public cbSize As Integer
        Public InterfaceClassGuid As Guid
        Public Flags As Integer
        Public Reserved As IntPtr
    End Structure

    ''' <summary>
    ''' Holds the device path inline. The API is told only the fixed header size through cbSize,
    ''' while the marshalled structure leaves room for up to BUFFER_SIZE characters of path.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure SP_DEVICE_INTERFACE_DETAIL_DATA
        Public cbSize As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=BUFFER_SIZE)> Public DevicePath As String
    End Structure

    ''' <summary>
    ''' DevInst is the device-tree node that is handed to CM_Get_Parent. cbSize must be filled in
    ''' before the structure is passed to an API.
    ''' </summary>
    Private Structure SP_DEVINFO_DATA
        Public cbSize As Integer
        Public ClassGuid As Guid
        Public DevInst As IntPtr
        Public Reserved As Integer
    End Structure

    ''' <summary>
    ''' Filled by the storage number query. GetDeviceNumber packs DeviceType and DeviceNumber into
    ''' one integer for comparison.
    ''' </summary>
    Private Structure STORAGE_DEVICE_NUMBER
        ' FILE_DEVICE_DISK is the only type we are concerned about
        Public DeviceType As Integer
        Public DeviceNumber As Integer
        Public PartitionNumber As Integer
    End Structure

    ''' <summary>
    ''' The setup packet inside a descriptor request. wValue carries the descriptor type in its high
    ''' byte and the index in its low byte, and wLength gives the room left for the reply. With
    ''' default packing it marshals to 8 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure USB_SETUP_PACKET
        Public bmRequest As Byte
        Public bRequest As Byte
        Public wValue As Short
        Public wIndex As Short
        Public wLength As Short
    End Structure

    ''' <summary>
    ''' With the 4-byte ConnectionIndex, this request marshals to 12 bytes, and the hub writes the
    ''' returned descriptor right after it in the same buffer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure USB_DESCRIPTOR_REQUEST
        Public ConnectionIndex As Integer
        Public SetupPacket As USB_SETUP_PACKET
    End Structure

    ''' <summary>
    ''' Pack:=1 puts the fields at the byte offsets of a USB device descriptor, so the structure can
    ''' be read straight from the reply bytes. idVendor and idProduct are signed Shorts here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure USB_DEVICE_DESCRIPTOR
        Public bLength As Byte
        Public bDescriptorType As Byte
        Public bcdUSB As Short
        Public bDeviceClass As Byte
        Public bDeviceSubClass As Byte
        Public bDeviceProtocol As Byte
        Public bMaxPacketSize0 As Byte
        Public idVendor As Short
        Public idProduct As Short
        Public bcdDevice As Short
        Public iManufacturer As Byte
        Public iProduct As Byte
        Public iSerialNumber As Byte
        Public bNumConfigurations As Byte
    End Structure

    ''' <summary>
    ''' ConnectionIndex selects the hub port, and the driver fills ActualLength and the key name in
    ''' place.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure USB_NODE_CONNECTION_DRIVERKEY_NAME
        Public ConnectionIndex As Integer
        Public ActualLength As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=BUFFER_SIZE)> Public DriverKeyName As String
    End Structure

    ''' <summary>
    ''' Packed hub descriptor. Only bNumberOfPorts is read, by GetPortCount.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure USB_HUB_DESCRIPTOR
        Public bDescriptorLength As Byte
        Public bDescriptorType As Byte
        Public bNumberOfPorts As Byte
        Public wHubCharacteristics As Short
        Public bPowerOnToPowerGood As Byte
        Public bHubControlCurrent As Byte
        ''' <summary>
        ''' A fixed 64-byte array gives the structure a constant marshalled size for the node
        ''' information buffer.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=64)> Public bRemoveAndPowerMask As Byte()
    End Structure

    Private Structure USB_HUB_INFORMATION
        Public HubDescriptor As USB_HUB_DESCRIPTOR
        Public HubIsBusPowered As Byte
    End Structure

    ''' <summary>
    ''' Packed to match the reply of the connection information query. GetDriverKeyName sets
    ''' ConnectionIndex and reads only ConnectionStatus.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure USB_NODE_CONNECTION_INFORMATION_EX
        Public ConnectionIndex As Integer
        Public DeviceDescriptor As USB_DEVICE_DESCRIPTOR
        Public CurrentConfigurationValue As Byte
        Public Speed As Byte
        Public DeviceIsHub As Byte
        Public DeviceAddress As Short
        Public NumberOfOpenPipes As Integer
        Public ConnectionStatus As Integer
    End Structure

    ''' <summary>
    ''' The implicit values 0, 1, 2 and so on are compared directly with the ConnectionStatus
    ''' integer written by the driver, so the member order must stay as it is.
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

    ''' <summary>
    ''' NodeType is set before the node information query, and the reply overwrites the whole
    ''' structure, including HubInformation.
    ''' </summary>
    Private Structure USB_NODE_INFORMATION
        Public NodeType As Integer
        Public HubInformation As USB_HUB_INFORMATION
    End Structure

    ''' <summary>
    ''' UsbHub has the implicit value 0, which GetPortCount writes into NodeType.
    ''' </summary>
    Private Enum USB_HUB_NODE
        UsbHub
        UsbMIParent
    End Enum

    ''' <summary>
    ''' Layout of a string descriptor read from the reply buffer. With CharSet.Auto the text is
    ''' marshalled as UTF-16 on Unicode platforms, the encoding that USB string descriptors use.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure USB_STRING_DESCRIPTOR
        Public bLength As Byte
        Public bDescriptorType As Byte
        ''' <summary>
        ''' Marshalling stops at the first nul character, so the end of the text depends on the
        ''' bytes after the descriptor being zero, as the zero-filled buffer in GetStringDescriptor
        ''' provides.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXIMUM_USB_STRING_LENGTH)> Public bString As String
    End Structure

#End Region

#Region "API Declarations"

    ''' <summary>
    ''' Returns the parent device-tree node through pdnDevInst. FindDiskDevice calls it twice to
    ''' climb from the disk to its parent and then to the node above that.
    ''' </summary>
    Private Declare Auto Function CM_Get_Parent Lib "setupapi.dll" ( _
          ByRef pdnDevInst As IntPtr, _
          ByVal dnDevInst As IntPtr, _
          ByVal ulFlags As Integer) As Integer

    ''' <summary>
    ''' Writes a node's device instance ID as a nul-terminated string into the caller's unmanaged
    ''' buffer, which is read back with PtrToStringAuto.
    ''' </summary>
    Private Declare Auto Function CM_Get_Device_ID Lib "setupapi.dll" ( _
          ByVal pdnDevInst As IntPtr, _
          ByVal Buffer As IntPtr, _
          ByVal BufferLen As Integer, _
          ByVal ulFlags As Integer) As Integer

    ''' <summary>
    ''' The returned IntPtr is checked against INVALID_HANDLE_VALUE. It opens both volume paths such
    ''' as \\.\E: and hub interface paths.
    ''' </summary>
    Private Declare Auto Function CreateFile Lib "kernel32" ( _
          ByVal lpFileName As String, _
          ByVal dwDesiredAccess As Integer, _
          ByVal dwShareMode As Integer, _
          ByVal lpSecurityAttributes As IntPtr, _
          ByVal dwCreationDisposition As Integer, _
          ByVal dwFlagsAndAttributes As Integer, _
          ByVal hTemplateFile As IntPtr) As IntPtr

    Private Declare Function CloseHandle Lib "kernel32" ( _
       ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' The input and output pointers may be the same buffer. Each hub query here sends its request
    ''' and receives the reply in one allocation.
    ''' </summary>
    Private Declare Unicode Function DeviceIoControl Lib "kernel32" ( _
          ByVal hDevice As IntPtr, _
          ByVal dwIoControlCode As Integer, _
          ByVal lpInBuffer As IntPtr, _
          ByVal nInBufferSize As Integer, _
          ByVal lpOutBuffer As IntPtr, _
          ByVal nOutBufferSize As Integer, _
          ByRef lpBytesReturned As Integer, _
          ByVal lpOverlapped As IntPtr) As Boolean

    ''' <summary>
    ''' Overload taking a class GUID, used for the disk interface set. The Integer enumerator
    ''' argument is passed as 0.
    ''' </summary>
    Private Declare Auto Function SetupDiGetClassDevs Lib "setupapi.dll" ( _
          ByRef ClassGuid As Guid, _
          ByVal Enumerator As Integer, _
          ByVal hwndParent As IntPtr, _
          ByVal Flags As Integer) As IntPtr

    ''' <summary>
    ''' Overload taking an enumerator name. With DIGCF_ALLCLASSES the class argument is ignored, so
    ''' a zero Integer is passed for it.
    ''' </summary>
    Private Declare Auto Function SetupDiGetClassDevs Lib "setupapi.dll" ( _
          ByRef ClassGuid As Integer, _
          ByVal Enumerator As String, _
          ByVal hwndParent As IntPtr, _
          ByVal Flags As Integer) As IntPtr

    ''' <summary>
    ''' Returns False once MemberIndex passes the last interface, which ends the loop in
    ''' FindDiskDevice.
    ''' </summary>
    Private Declare Auto Function SetupDiEnumDeviceInterfaces Lib "setupapi.dll" ( _
          ByVal DeviceInfoSet As IntPtr, _
          ByVal DeviceInfoData As IntPtr, _
          ByRef InterfaceClassGuid As Guid, _
          ByVal MemberIndex As Integer, _
          ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean

    ''' <summary>
    ''' Besides the device path, this call fills DeviceInfoData, which gives FindDiskDevice the
    ''' disk's DevInst.
    ''' </summary>
    Private Declare Auto Function SetupDiGetDeviceInterfaceDetail Lib "setupapi.dll" ( _
          ByVal DeviceInfoSet As IntPtr, _
          ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, _
          ByRef DeviceInterfaceDetailData As SP_DEVICE_INTERFACE_DETAIL_DATA, _
          ByVal DeviceInterfaceDetailDataSize As Integer, _
          ByRef RequiredSize As Integer, _
          ByRef DeviceInfoData As SP_DEVINFO_DATA) As Boolean

    Private Declare Auto Function SetupDiGetDeviceInstanceId Lib "setupapi.dll" ( _
          ByVal DeviceInfoSet As IntPtr, _
          ByRef DeviceInfoData As SP_DEVINFO_DATA, _
          ByVal DeviceInstanceId As StringBuilder, _
          ByVal DeviceInstanceIdSize As Integer, _
          ByRef RequiredSize As Integer) As Boolean

    ''' <summary>
    ''' Returns False once MemberIndex passes the last device, which ends the loop in
    ''' FindInstanceIDByKeyName.
    ''' </summary>
    Private Declare Auto Function SetupDiEnumDeviceInfo Lib "setupapi.dll" ( _
          ByVal DeviceInfoSet As IntPtr, _
          ByVal MemberIndex As Integer, _
          ByRef DeviceInfoData As SP_DEVINFO_DATA) As Boolean

    Private Declare Auto Function SetupDiGetDeviceRegistryProperty Lib "setupapi.dll" ( _
          ByVal DeviceInfoSet As IntPtr, _
          ByRef DeviceInfoData As SP_DEVINFO_DATA, _
          ByVal iProperty As Integer, _
          ByRef PropertyRegDataType As Integer, _
          ByVal PropertyBuffer As IntPtr, _
          ByVal PropertyBufferSize As Integer, _
          ByRef RequiredSize As Integer) As Boolean

    ''' <summary>
    ''' Releases a device information set created by SetupDiGetClassDevs.
    ''' </summary>
    Private Declare Function SetupDiDestroyDeviceInfoList Lib "setupapi.dll" ( _
          ByVal DeviceInfoSet As IntPtr) As Boolean

#End Region

    ''' <summary>
    ''' Returns True only when the drive resolves to a disk whose parent instance ID begins with the
    ''' USB enumerator prefix. A drive that cannot be resolved, or one on another bus, gives False.
    ''' </summary>
    Public Function CheckIsUSB(ByVal DriveLetter As String) As Boolean
        On Error Resume Next ' Ignore errors, let them return null strings.
        Dim DeviceHubPath As String
        Dim DeviceInstanceID As String = ""
        DeviceHubPath = ""
        If FindDiskDevice(DriveLetter, DeviceHubPath, DeviceInstanceID) = False Then
            Return False
        End If
        ' String.StartsWith is case-sensitive here, so the parent ID must begin with upper-case
        ' USB\ to count.
        If Not DeviceInstanceID.StartsWith("USB\") Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Returns "-1" when the drive maps to no disk, "-2" when the disk's parent is not a USB
    ''' device, and "-3" when the hub reports no ports. Otherwise it returns a run of vid, pid,
    ''' manu, prod and serial elements, which is empty when neither the hub queries nor the ID
    ''' parsing yields them.
    ''' </summary>
    Public Function GetSerialNumber(ByVal DriveLetter As String) As String
        On Error Resume Next ' Ignore errors, let them return null strings.

        Dim DeviceHubPath As String

        Dim PortCount As Integer
        Dim PortNumber As Integer
        Dim SerialNumber As String = ""

        Dim ProductID As String = ""
        Dim ProductName As String = ""

        Dim VendorID As String = ""
        Dim VendorName As String = ""

        Dim DeviceInstanceID As String = ""
        Dim DriverKeyName As String = ""

        Dim xmlstr As String = ""
        DeviceHubPath = ""

        If FindDiskDevice(DriveLetter, DeviceHubPath, DeviceInstanceID) = False Then
            Return "-1"
        End If

        If Not DeviceInstanceID.StartsWith("USB\") Then
            Return "-2"
        End If

        ' The hub path comes from FindDiskDevice. A hub that cannot be opened, or a failed query,
        ' yields 0 ports.
        PortCount = GetPortCount(DeviceHubPath)

        If PortCount = 0 Then
            Return "-3"
        End If

        ' A lower-cased copy used only by the fallback parser below, so the IDs and serial taken
        ' from it are lower case.
        Dim devlower As String = LCase(DeviceInstanceID)

        ' Hub ports are numbered from 1, so the loop runs from 1 to PortCount inclusive.
        For PortNumber = 1 To PortCount
            DriverKeyName = GetDriverKeyName(DeviceHubPath, PortNumber)

            ' A port matches when the USB device whose driver key equals that port's key has the
            ' same instance ID as the disk's parent. A port with no connected device yields an
            ' empty key name.
            If FindInstanceIDByKeyName(DriverKeyName) = DeviceInstanceID Then
                Dim DeviceDescriptor As USB_DEVICE_DESCRIPTOR

                DeviceDescriptor = GetDeviceDescriptor(DeviceHubPath, PortNumber)

                ' Hex adds no leading zeros, so four zeros are prepended and the last four digits
                ' kept. For example, idVendor &H781 gives "781", then "0000781", then "0781". A
                ' value of &H8000 or more is negative as a Short, fails the > 0 test and leaves
                ' VendorID empty, which sends control to the fallback below.
                If DeviceDescriptor.idVendor > 0 Then
                    VendorID = "0000" & Hex(DeviceDescriptor.idVendor)
                    VendorID = LCase(Right(VendorID, 4))
                    xmlstr = "<vid>" & VendorID & "</vid>"
                End If

                If DeviceDescriptor.idProduct > 0 Then
                    ProductID = "0000" & Hex(DeviceDescriptor.idProduct)
                    ProductID = LCase(Right(ProductID, 4))
                    xmlstr = xmlstr & "<pid>" & ProductID & "</pid>"
                End If

                ' A string index of 0 means the device offers no such string, so the string
                ' request is made only for nonzero indexes.
                If DeviceDescriptor.iManufacturer > 0 Then
                    VendorName = GetStringDescriptor(DeviceHubPath, PortNumber, DeviceDescriptor.iManufacturer)
                    xmlstr = xmlstr & "<manu>" & VendorName & "</manu>"
                End If

                If DeviceDescriptor.iProduct > 0 Then
                    ProductName = GetStringDescriptor(DeviceHubPath, PortNumber, DeviceDescriptor.iProduct)
                    xmlstr = xmlstr & "<prod>" & ProductName & "</prod>"
                End If

                ' The loop is left only after a serial string was requested. A matching port with
                ' no serial index lets the loop go on through the remaining ports.
                If DeviceDescriptor.iSerialNumber > 0 Then
                    SerialNumber = GetStringDescriptor(DeviceHubPath, PortNumber, DeviceDescriptor.iSerialNumber)
                    SerialNumber = LCase(SerialNumber)
                    xmlstr = xmlstr & "<serial>" & SerialNumber & "</serial>"
                    Exit For
                End If

            End If

        Next PortNumber


        ' The fallback runs when the vendor ID, product ID or serial is blank, and parses all
        ' three from the instance ID. For usb\vid_0781&pid_5567\abc123 (length 28), vid_ sits at
        ' 5, so Mid from 9 gives 0781. pid_ sits at 14, so Mid from 18 gives 5567. The next
        ' backslash after 18 is at 22, so the 28 - 22 = 6 characters from 23 give abc123.
        If Trim(ProductID) = "" Or Trim(VendorID) = "" Or Trim(SerialNumber) = "" Then
            'Serialnumber missing.. 

            SerialNumber = ""
            ProductID = ""
            VendorID = ""
            Dim loc1 As Integer
            loc1 = InStr(devlower, "vid_")
            If loc1 > 0 Then
                VendorID = Mid(devlower, loc1 + 4, 4)

                loc1 = InStr(devlower, "pid_")
                If loc1 > 0 Then
                    ProductID = Mid(devlower, loc1 + 4, 4)
                    ' The search starts after pid_, so the backslash after the enumerator name is
                    ' skipped. A trailing backslash with nothing after it gives lll = 0 and no
                    ' serial.
                    Dim loc2 As Integer = InStr(loc1 + 4, devlower, "\")
                    If loc2 > 0 Then
                        Dim lll As Integer = devlower.Length - loc2
                        If lll > 0 Then
                            SerialNumber = Mid(devlower, loc2 + 1, lll)
                        End If
                    End If
                End If
            End If
            ' Only a complete parse replaces xmlstr. It keeps any manufacturer and product names
            ' read from the descriptors and writes empty tags for them otherwise. After an
            ' incomplete parse, whatever the port loop appended is returned unchanged.
            If Not Trim(ProductID) = "" And Not Trim(VendorID) = "" And Not Trim(SerialNumber) = "" Then
                xmlstr = "<vid>" & VendorID & "</vid>"
                xmlstr = xmlstr & "<pid>" & ProductID & "</pid>"
                xmlstr = xmlstr & "<manu>" & VendorName & "</manu>"
                xmlstr = xmlstr & "<prod>" & ProductName & "</prod>"
                xmlstr = xmlstr & "<serial>" & SerialNumber & "</serial>"

            End If
        End If



        Return xmlstr

    End Function

    ''' <summary>
    ''' Returns the storage number of the opened path, packed as DeviceType shifted left 8 bits plus
    ''' DeviceNumber, so that two paths compare equal only when both type and number agree. For
    ''' example, DeviceType 2 and DeviceNumber 3 give 2 * 256 + 3 = 515. The result is -1 when the
    ''' path cannot be opened or the query fails.
    ''' </summary>
    Private Function GetDeviceNumber(ByVal DevicePath As String) As Integer
        On Error Resume Next ' Ignore errors, let them return null strings.

        ' -1 is invalid
        Dim DeviceNumber As Integer = INVALID_HANDLE_VALUE
        ' Strips a trailing backslash so that \\.\E:\ becomes \\.\E: and the device itself is
        ' opened rather than its root directory.
        Dim NameWithOutSlash As String = DevicePath.TrimEnd("\")

        ' Access 0 and share mode 0 open the device for queries only, without read or write
        ' rights.
        Dim Handle As IntPtr = CreateFile(NameWithOutSlash, _
                                             0, _
                                             0, _
                                             Nothing, _
                                             OPEN_EXISTING, _
                                             0, _
                                             Nothing)

        If (Handle.ToInt32 <> INVALID_HANDLE_VALUE) Then

            Dim BytesReturned As Integer = 0
            Dim StorageDeviceNumber As New STORAGE_DEVICE_NUMBER
            Dim StorageDeviceNumberSize As Integer = Marshal.SizeOf(StorageDeviceNumber)
            ' The reply lands in an unmanaged buffer and is copied into the structure afterwards.
            ' The buffer is freed whether or not the query succeeded.
            Dim NumberBuffer As IntPtr = Marshal.AllocHGlobal(StorageDeviceNumberSize)

            If DeviceIoControl(Handle, _
                                  IOCTL_STORAGE_GET_DEVICE_NUMBER, _
                                  IntPtr.Zero, _
                                  0, _
                                  NumberBuffer, _
                                  Marshal.SizeOf(StorageDeviceNumber), _
                                  BytesReturned, _
                                  Nothing) Then

                StorageDeviceNumber = CType(Marshal.PtrToStructure(NumberBuffer, _
                                                            GetType(STORAGE_DEVICE_NUMBER)), _
                                            STORAGE_DEVICE_NUMBER)

                DeviceNumber = (StorageDeviceNumber.DeviceType << 8) + StorageDeviceNumber.DeviceNumber

            End If

            Marshal.FreeHGlobal(NumberBuffer)

            CloseHandle(Handle)

        End If

        Return DeviceNumber

    End Function

    ''' <summary>
    ''' Resolves a drive letter to its disk by comparing packed storage numbers. It then fills
    ''' InstanceID with the ID of the disk's parent and HubDevicePath with an openable path for the
    ''' node above that. It returns True only when a matching disk was found, and otherwise leaves
    ''' both ByRef outputs as the caller passed them.
    ''' </summary>
    Private Function FindDiskDevice(ByVal DriveLetter As String, _
                                 ByRef HubDevicePath As String, _
                                 ByRef InstanceID As String) As Boolean
        On Error Resume Next ' Ignore errors, let them return null strings.

        Dim DeviceFound As Boolean = False

        Dim DestDeviceNumber As Integer


        ' The drive may be given as E: or E:\, and both become \\.\E:.
        DestDeviceNumber = Me.GetDeviceNumber("\\.\" & DriveLetter.TrimEnd("\"))

        ' A negative number means the volume could not be opened or queried, so no disk is
        ' searched.
        If DestDeviceNumber < 0 Then
            Return DeviceFound
        End If

        ' Collect all the disks
        Dim DiskGuid As Guid = New Guid(GUID_DEVINTERFACE_DISK)

        ' Lists the present devices that expose the disk interface. The members are checked in
        ' turn until one matches the drive.
        Dim DiskInfoSet As IntPtr = SetupDiGetClassDevs(DiskGuid, _
                                                             0, _
                                                             IntPtr.Zero, _
                                                             DIGCF_DEVICEINTERFACE Or DIGCF_PRESENT)

        If DiskInfoSet.ToInt32 <> INVALID_HANDLE_VALUE Then

            Dim MemberIndex As Integer = 0
            Dim MemberFound As Boolean

            Do ' while Devices
                Dim DiskInterfaceData As New SP_DEVICE_INTERFACE_DATA

                ' Each pass uses a new structure, so its cbSize is set again before the
                ' enumeration call.
                DiskInterfaceData.cbSize = Marshal.SizeOf(DiskInterfaceData)

                MemberFound = SetupDiEnumDeviceInterfaces(DiskInfoSet, _
                                                                 IntPtr.Zero, _
                                                                 DiskGuid, _
                                                                 MemberIndex, _
                                                                 DiskInterfaceData)

                If MemberFound Then
                    Dim DiskInfoData As New SP_DEVINFO_DATA
                    Dim RequiredSize As Integer = 0
                    Dim DiskDeviceInterfaceDetailData As New SP_DEVICE_INTERFACE_DETAIL_DATA

                    DiskInfoData.cbSize = Marshal.SizeOf(DiskInfoData)
                    ' cbSize must be the size of the fixed header, an Integer plus one character,
                    ' not the marshalled size of the whole structure with its inline path. The
                    ' buffer size, BUFFER_SIZE, is passed separately.
                    DiskDeviceInterfaceDetailData.cbSize = 4 + Marshal.SystemDefaultCharSize

                    If SetupDiGetDeviceInterfaceDetail(DiskInfoSet, _
                                                       DiskInterfaceData, _
                                                       DiskDeviceInterfaceDetailData, _
                                                         BUFFER_SIZE, _
                                                         RequiredSize, _
                                                         DiskInfoData) Then
                        ' Now find the USB that holds this disk

                        Dim PortDeviceNumber As Integer = GetDeviceNumber(DiskDeviceInterfaceDetailData.DevicePath)

                        ' A match on the packed type and number identifies the disk that holds the
                        ' drive, and only that disk gets the parent walk below.
                        If PortDeviceNumber = DestDeviceNumber Then
                            Dim PortParentDev As IntPtr
                            Dim PortParentDevPath As IntPtr
                            Dim PortPath As String

                            ' The disk's parent node supplies InstanceID, the value that
                            ' GetSerialNumber tests for the USB prefix and later compares port by
                            ' port.
                            CM_Get_Parent(PortParentDev, DiskInfoData.DevInst, 0)
                            PortParentDevPath = Marshal.AllocHGlobal(BUFFER_SIZE)
                            CM_Get_Device_ID(PortParentDev, PortParentDevPath, BUFFER_SIZE, 0)
                            InstanceID = Marshal.PtrToStringAuto(PortParentDevPath)

                            ' Climbing one more level reaches the node the device hangs from.
                            ' PortParentDev is overwritten in place, the same buffer is reused for
                            ' this ID, and the buffer is freed right after.
                            CM_Get_Parent(PortParentDev, PortParentDev, 0)
                            CM_Get_Device_ID(PortParentDev, PortParentDevPath, BUFFER_SIZE, 0)
                            PortPath = Marshal.PtrToStringAuto(PortParentDevPath)
                            Marshal.FreeHGlobal(PortParentDevPath)

                            ' A device ID becomes an interface path when its backslashes are
                            ' replaced with # and the hub interface GUID is appended. For example,
                            ' the ID USB\ROOT_HUB20\4&1 gives \\.\USB#ROOT_HUB20#4&1#{ followed by
                            ' the GUID and }.
                            HubDevicePath = "\\.\" & PortPath.Replace("\", "#") & "#{" & GUID_DEVINTERFACE_USB_HUB & "}"

                            DeviceFound = True
                            Exit Do ' found it, jump out

                        End If

                    End If

                End If

                ' The index also advances after a failed enumeration, but the loop condition then
                ' stops the loop.
                MemberIndex += 1

            Loop While MemberFound

        End If
        ' The set is destroyed on both the found and the not-found paths, since Exit Do only
        ' leaves the loop.
        SetupDiDestroyDeviceInfoList(DiskInfoSet)
        Return DeviceFound


    End Function

    ''' <summary>
    ''' Returns the driver key name of the device on one hub port. It returns an empty string when
    ''' the hub cannot be opened, a query fails, or no device is connected there. The connection
    ''' query runs first, so the key name is requested only for a port whose status reports a
    ''' connected device.
    ''' </summary>
    Private Function GetDriverKeyName(ByVal HubPath As String, _
                                    ByVal PortNumber As Integer) As String
        On Error Resume Next ' Ignore errors, let them return null strings.

        Dim DriverKeyName As String = ""

        Dim Handle As IntPtr = CreateFile(HubPath, _
                                             GENERIC_WRITE, _
                                             FILE_SHARE_WRITE, _
                                             IntPtr.Zero, _
                                             OPEN_EXISTING, _
                                             0, _
                                             IntPtr.Zero)

        If Handle.ToInt32 <> INVALID_HANDLE_VALUE Then
            Dim ConnectionInfoExSize As Integer
            Dim ConnectionInfoEx As USB_NODE_CONNECTION_INFORMATION_EX
            Dim ConnectionInfoExBuffer As IntPtr
            Dim NBytesReturned As Integer

            ConnectionInfoExSize = Marshal.SizeOf(GetType(USB_NODE_CONNECTION_INFORMATION_EX))
            ConnectionInfoExBuffer = Marshal.AllocHGlobal(ConnectionInfoExSize)
            ConnectionInfoEx = New USB_NODE_CONNECTION_INFORMATION_EX
            ConnectionInfoEx.ConnectionIndex = PortNumber
            ' The request and the reply share one buffer: ConnectionIndex is written in, and the
            ' driver overwrites the structure with that port's data.
            Marshal.StructureToPtr(ConnectionInfoEx, ConnectionInfoExBuffer, True)

            If DeviceIoControl(Handle, _
                                  IOCTL_USB_GET_NODE_CONNECTION_INFORMATION_EX, _
                                  ConnectionInfoExBuffer, _
                                  ConnectionInfoExSize, _
                                  ConnectionInfoExBuffer, _
                                  ConnectionInfoExSize, _
                                  NBytesReturned, _
                                  IntPtr.Zero) Then

                ConnectionInfoEx = CType(Marshal.PtrToStructure(ConnectionInfoExBuffer, _
                                                               GetType(USB_NODE_CONNECTION_INFORMATION_EX)), _
                                        USB_NODE_CONNECTION_INFORMATION_EX)

                ' Ports with no device, or with a device in any failure state, are skipped and
                ' give an empty key name.
                If ConnectionInfoEx.ConnectionStatus = USB_CONNECTION_STATUS.DeviceConnected Then
                    Dim DriverKeyNameSize As Integer
                    Dim DriverKeyNameW As New USB_NODE_CONNECTION_DRIVERKEY_NAME
                    Dim DriverKeyNameBuffer As IntPtr


                    ' ConnectionIndex names the port. The driver writes the key name after the two
                    ' Integer fields, and it is marshalled back into DriverKeyName.
                    DriverKeyNameW.ConnectionIndex = PortNumber
                    DriverKeyNameSize = Marshal.SizeOf(DriverKeyNameW)
                    DriverKeyNameBuffer = Marshal.AllocHGlobal(DriverKeyNameSize)
                    Marshal.StructureToPtr(DriverKeyNameW, DriverKeyNameBuffer, True)

                    If DeviceIoControl(Handle, _
                                          IOCTL_USB_GET_NODE_CONNECTION_DRIVERKEY_NAME, _
                                          DriverKeyNameBuffer, _
                                          DriverKeyNameSize, _
                                          DriverKeyNameBuffer, _
                                          DriverKeyNameSize, _
                                          NBytesReturned, _
                                          IntPtr.Zero) Then

                        DriverKeyNameW = CType(Marshal.PtrToStructure(DriverKeyNameBuffer, _
                                                                    GetType( _
                                                                        USB_NODE_CONNECTION_DRIVERKEY_NAME)), _
                                              USB_NODE_CONNECTION_DRIVERKEY_NAME)

                        DriverKeyName = DriverKeyNameW.DriverKeyName

                    End If

                    ' Freed inside the connected branch because it is allocated only there. The
                    ' connection buffer and the handle are released after this branch.
                    Marshal.FreeHGlobal(DriverKeyNameBuffer)
                End If

            End If

            Marshal.FreeHGlobal(ConnectionInfoExBuffer)
            CloseHandle(Handle)

        End If

        Return DriverKeyName
    End Function


    ''' <summary>
    ''' Returns the hub's port count from its hub descriptor, or 0 when the path cannot be opened or
    ''' the query fails. GetSerialNumber turns 0 into "-3".
    ''' </summary>
    Private Function GetPortCount(ByVal HubDevicePath As String) As Integer
        On Error Resume Next ' Ignore errors, let them return null strings.
        Dim PortCount As Integer = 0

        Dim Handle As IntPtr = CreateFile(HubDevicePath, _
                                             GENERIC_WRITE, _
                                             FILE_SHARE_WRITE, _
                                             IntPtr.Zero, _
                                             OPEN_EXISTING, _
                                             0, _
                                             IntPtr.Zero)
        If Handle.ToInt32 <> INVALID_HANDLE_VALUE Then
            Dim NBytesReturned As Integer
            Dim NodeInfoSize As Integer
            Dim NodeInfo As New USB_NODE_INFORMATION
            Dim NodeInfoBuffer As IntPtr

            NodeInfo.NodeType = USB_HUB_NODE.UsbHub
            NodeInfoSize = Marshal.SizeOf(NodeInfo)
            NodeInfoBuffer = Marshal.AllocHGlobal(NodeInfoSize)
            Marshal.StructureToPtr(NodeInfo, NodeInfoBuffer, True)

            If DeviceIoControl(Handle, _
                                  IOCTL_USB_GET_NODE_INFORMATION, _
                                  NodeInfoBuffer, _
                                  NodeInfoSize, _
                                  NodeInfoBuffer, _
                                  NodeInfoSize, _
                                  NBytesReturned, _
                                  IntPtr.Zero) Then

                NodeInfo = CType(Marshal.PtrToStructure(NodeInfoBuffer, _
                                                       GetType(USB_NODE_INFORMATION)), _
                                USB_NODE_INFORMATION)

                ' bNumberOfPorts is a Byte, so the count lies between 0 and 255 and bounds the
                ' port loop in GetSerialNumber.
                PortCount = NodeInfo.HubInformation.HubDescriptor.bNumberOfPorts

            End If

            Marshal.FreeHGlobal(NodeInfoBuffer)
            CloseHandle(Handle)
        End If
        Return PortCount

    End Function


    ''' <summary>
    ''' Searches the present devices under the USB enumerator for the one whose driver key property
    ''' equals DriverKeyName. It returns that device's instance ID, or an empty string when the set
    ''' cannot be built or no device matches.
    ''' </summary>
    Private Function FindInstanceIDByKeyName(ByVal DriverKeyName As String) As String
        On Error Resume Next ' Ignore errors, let them return null strings.

        Dim InstanceID As String = ""
        Dim InfoSet As IntPtr

        InfoSet = SetupDiGetClassDevs(0, REGSTR_KEY_USB, IntPtr.Zero, DIGCF_ALLCLASSES Or DIGCF_PRESENT)

        If InfoSet.ToInt32 <> INVALID_HANDLE_VALUE Then
            Dim Buffer As IntPtr
            Dim MemberIndex As Integer
            Dim MemberFound As Boolean

            ' One property buffer is allocated before the loop, reused for every device, and freed
            ' after the loop.
            Buffer = Marshal.AllocHGlobal(BUFFER_SIZE)

            MemberIndex = 0

            Do ' while Devices
                Dim InfoData As New SP_DEVINFO_DATA
                Dim RequiredSize As Integer
                Dim KeyName As String

                InfoData.cbSize = Marshal.SizeOf(InfoData)
                MemberFound = SetupDiEnumDeviceInfo(InfoSet, _
                                                   MemberIndex, _
                                                   InfoData)

                If MemberFound Then
                    ' PropertyDataType is an output, so the REG_SZ value set here is replaced by
                    ' the type the call reports.
                    Dim PropertyDataType As Integer = REG_SZ

                    RequiredSize = 0
                    KeyName = ""
                    If SetupDiGetDeviceRegistryProperty(InfoSet, _
                                                       InfoData, _
                                                       SPDRP_DRIVER, _
                                                       PropertyDataType, _
                                                       Buffer, _
                                                       BUFFER_SIZE, _
                                                       RequiredSize) Then

                        ' The property is read as a nul-terminated string. KeyName stays empty
                        ' when the property cannot be read.
                        KeyName = Marshal.PtrToStringAuto(Buffer)
                    End If

                    If KeyName = DriverKeyName Then
                        ' IDSize is passed as the capacity of the builder in characters.
                        Dim IDSize As Integer = BUFFER_SIZE
                        Dim IDBuilder As New StringBuilder(IDSize)

                        SetupDiGetDeviceInstanceId(InfoSet, _
                                                              InfoData, _
                                                              IDBuilder, _
                                                              IDSize, _
                                                              RequiredSize)

                        InstanceID = IDBuilder.ToString
                        Exit Do ' found it, jump out

                    End If

                End If

                MemberIndex += 1

            Loop While MemberFound

            Marshal.FreeHGlobal(Buffer)
            SetupDiDestroyDeviceInfoList(InfoSet)
        End If
        Return InstanceID

    End Function


    ''' <summary>
    ''' Asks the hub for the device descriptor on one port and returns it. On any failure the
    ''' returned structure is all zero, so GetSerialNumber's &gt; 0 tests skip every field.
    ''' </summary>
    Private Function GetDeviceDescriptor(ByVal HubPath As String, _
                                       ByVal PortNumber As Integer) As USB_DEVICE_DESCRIPTOR
        On Error Resume Next ' Ignore errors, let them return null strings.

        Dim DeviceDescriptor As New USB_DEVICE_DESCRIPTOR
        Dim Request As New USB_DESCRIPTOR_REQUEST

        Dim Handle As IntPtr = CreateFile(HubPath, _
                                             GENERIC_WRITE, _
                                             FILE_SHARE_WRITE, _
                                             IntPtr.Zero, _
                                             OPEN_EXISTING, _
                                             0, _
                                             IntPtr.Zero)


        If Handle.ToInt32 <> INVALID_HANDLE_VALUE Then
            Dim NBytesReturned As Integer
            Dim RequestSize As Integer = BUFFER_SIZE
            Dim RequestBuffer As IntPtr

            Request.ConnectionIndex = PortNumber
            ' The descriptor type goes in the high byte of wValue and index 0 in the low byte: 1 *
            ' 2 ^ 8 = 256.
            Request.SetupPacket.wValue = USB_DEVICE_DESCRIPTOR_TYPE * 2 ^ 8
            ' wLength is the space left after the request header: 2048 - 12 = 2036 bytes, where
            ' the 12-byte request is a 4-byte ConnectionIndex plus the 8-byte setup packet.
            Request.SetupPacket.wLength = CType(RequestSize - Marshal.SizeOf(Request), Short)

            RequestBuffer = Marshal.AllocHGlobal(BUFFER_SIZE)
            Marshal.StructureToPtr(Request, RequestBuffer, True)


            If DeviceIoControl(Handle, _
                                  IOCTL_USB_GET_DESCRIPTOR_FROM_NODE_CONNECTION, _
                                  RequestBuffer, _
                                  RequestSize, _
                                  RequestBuffer, _
                                  RequestSize, _
                                  NBytesReturned, _
                                  IntPtr.Zero) Then

                Dim DeviceDescriptorBuffer As IntPtr
                ' The descriptor begins right after the 12-byte request in the same buffer.
                DeviceDescriptorBuffer = New IntPtr(RequestBuffer.ToInt32 + Marshal.SizeOf(Request))

                DeviceDescriptor = CType(Marshal.PtrToStructure(DeviceDescriptorBuffer, _
                                                               GetType(USB_DEVICE_DESCRIPTOR)), _
                                        USB_DEVICE_DESCRIPTOR)
            End If

            Marshal.FreeHGlobal(RequestBuffer)
            CloseHandle(Handle)
        End If

        Return DeviceDescriptor

    End Function


    ''' <summary>
    ''' Requests string descriptor Index from the device on a hub port and returns its text. It
    ''' returns an empty string when the hub cannot be opened or the request fails.
    ''' </summary>
    Private Function GetStringDescriptor(ByVal HubPath As String, _
                                      ByVal PortNumber As Integer, _
                                      ByVal Index As Integer) As String
        On Error Resume Next ' Ignore errors, let them return null strings.

        Dim StringDescriptor As String = ""

        Dim Request As New USB_DESCRIPTOR_REQUEST

        Dim Handle As IntPtr = CreateFile(HubPath, _
                                             GENERIC_WRITE, _
                                             FILE_SHARE_WRITE, _
                                             IntPtr.Zero, _
                                             OPEN_EXISTING, _
                                             0, _
                                             IntPtr.Zero)

        If Handle.ToInt32 <> INVALID_HANDLE_VALUE Then
            Dim NBytesReturned As Integer

            Dim RequestSize As Integer = BUFFER_SIZE
            Dim RequestBuffer As IntPtr

            Dim StringDescriptorBuffer As IntPtr
            Dim StringDesc As New USB_STRING_DESCRIPTOR
            Dim StringDescN As String
            ' Used to size the nul string so that the allocation spans BUFFER_SIZE bytes whatever
            ' the character width. With 2-byte characters, 2048 \ 2 = 1024 characters.
            Dim CharSize As Integer = Marshal.SystemDefaultCharSize

            Request.ConnectionIndex = PortNumber
            ' Type 3 goes in the high byte and the index in the low byte, so index 2 gives 3 * 256
            ' + 2 = 770.
            Request.SetupPacket.wValue = CShort((USB_STRING_DESCRIPTOR_TYPE * 256) + Index)
            Request.SetupPacket.wLength = CType(RequestSize - Marshal.SizeOf(Request), Short)
            ' For string requests, wIndex carries the language ID under the USB standard. This
            ' fixed value chooses which language's text the device returns.
            Request.SetupPacket.wIndex = &H409

            ' Use an IntPtr to the Request structure.
            ' Add extra space to the end of the structure for the descriptor.
            StringDescN = New String(Chr(0), BUFFER_SIZE \ CharSize)
            ' StringToHGlobalAuto both allocates the buffer and zero-fills it, since the string
            ' holds only nul characters. The request header is then written over the start of the
            ' buffer.
            RequestBuffer = Marshal.StringToHGlobalAuto(StringDescN)
            Marshal.StructureToPtr(Request, RequestBuffer, True)

            If DeviceIoControl(Handle, _
                                  IOCTL_USB_GET_DESCRIPTOR_FROM_NODE_CONNECTION, _
                                  RequestBuffer, _
                                  RequestSize, _
                                  RequestBuffer, _
                                  RequestSize, _
                                  NBytesReturned, _
                                  IntPtr.Zero) Then

                ' Read descriptor (returned beyond the end of the request).
                StringDescriptorBuffer = New IntPtr(RequestBuffer.ToInt32 + Marshal.SizeOf(Request))
                ' At offset 12 come bLength and bDescriptorType, then the UTF-16 text, all
                ' marshalled into StringDesc.
                StringDesc = CType(Marshal.PtrToStructure(StringDescriptorBuffer, _
                                                         GetType(USB_STRING_DESCRIPTOR)), _
                                  USB_STRING_DESCRIPTOR)

                ' bLength is not used to cut the text. The string ends at the first nul character
                ' after the descriptor's characters.
                StringDescriptor = StringDesc.bString

            End If

            ' Freed with FreeHGlobal, which matches the StringToHGlobalAuto allocation.
            Marshal.FreeHGlobal(RequestBuffer)
            CloseHandle(Handle)
        End If
        Return StringDescriptor
    End Function

End Class
