' Starts the application and holds helpers shared across the program. Main allows one copy per
' executable path through a named mutex, makes sure setting.ini exists, and reads the language. It
' then sets up licensing and the library, shows a progress form and lets the license result choose
' a reminder form, a login form or an immediate shutdown. The other routines cover resource
' strings, MD5 hex digests, file and folder checks, folder and disk sizes, byte formatting,
' starting and killing processes, wiping temporary attachment folders and running work on a
' control's UI thread. The public forms and flags here act as program-wide state, and
' ProgramRunPath is empty until Main assigns it.
#Region "Import NameSpace"
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
Imports System
Imports System.Security.Cryptography
Imports System.Diagnostics
Imports System.Reflection
Imports System.Resources
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading
#End Region
Module ModGeneral
#Region "Constant"
    Public Const APPID As String = "MM"
#End Region

#Region "Declare Variable Show Command Option"
    'Show Command Option
    Public szLangid As String, ll_Handle_Lic As Integer, szCharset As String
    Public myLicense As New CLicense
    Public DEFAULT_FONT As String = "Tahoma"
    Public DEFAULT_FONTSIZE_8 As Integer = 8
    Public DEFAULT_FONTSIZE_9 As Integer = 9
    Public g_Password As String = ""
#End Region
    'Global Declaration of Program
    Public g_DataFileExtension As String = ".ste"
    Public ProgramRunPath As String
    ''' <summary>
    ''' Private progress form shown during startup. Main closes it on every path that leaves
    ''' startup.
    ''' </summary>
    Dim frmProgress As New frmProgress
    Public frmProcessRun1 As New frmProcessRun
    Public frmMain1 As frmMain

    ''' <summary>
    ''' boolTrial is set True in Main before the license check and cleared only when CheckLicense
    ''' returns 1.
    ''' </summary>
    Public ll_HandleA As Integer, szUserName As String, mypass As String, boolTrial As Boolean

    Public boolOK As Boolean, boolIn As Boolean, boolOpen As Boolean, boolOpen2 As Boolean

    Public frmSetting1 As frmSetting, frmFindMsg1 As frmFindMsg

    Public frmSend1 As frmSend = Nothing
    Public frmRecvHeader1 As frmRecvHeader = Nothing
    Public frmArchiveHeader1 As frmArchiveHeader = Nothing
    Public frmReceive1 As frmReceive = Nothing
    Public frmReceiveAll1 As frmReceiveAll = Nothing
    Public frmManageAccount1 As frmManageAccount
    Public MainProgramIsRunning As Boolean = False
    ''' <summary>
    ''' Kept in a module field so the mutex acquired in PrevInstance stays referenced while the
    ''' program runs.
    ''' </summary>
    Private m_Mutex As Mutex
    Private m_UniqueIdentifier As String
    Public g_OpenLogFile As Boolean

    ''' <summary>
    ''' ANSI entry point that returns nonzero on success. The three byte counts come back through
    ''' the ByRef arguments.
    ''' </summary>
    Private Declare Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" (ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailableToCaller As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Integer

    Sub Main()
        Dim szPath As String
        Try
            ' The instance check comes first, so a second copy stops before it touches the INI
            ' file, the license or the library.
            If PrevInstance() = True Then
                MsgBox("Application already found running on the system. It may be running on the background. Please make sure you close the application before launching another instance again.", MsgBoxStyle.Critical, "Error")
                GoTo L100
            End If

            ' CheckINI must run before GetLanguage, so a missing or incomplete setting.ini gets
            ' its default Language=0409 before it is read.
            ModIniFile.CheckINI()

            szLangid = ModIniFile.GetLanguage
            szCharset = ModIniFile.GetCharset()
            If szLangid = "" Then
                MsgBox("Fail to determine language id. Setting.ini file may be missing or corrupted. Operation aborted.", 16, "Error")
                End
            End If

            Call InitLicense()
            Call InitLibraryA()



            ' Takes only the drive letter of the base directory. Running from "E:\..." looks for
            ' "E:\MelsaNorProgram\Bin\OwnerInfo.ini" on that same drive.
            szPath = Left(AppDomain.CurrentDomain.BaseDirectory, 1) & ":\MelsaNorProgram\Bin\OwnerInfo.ini"
            If FileExists(szPath) = True Then
                szUserName = ModIniFile.ReadINI("OwnerInfo", "Name", "", szPath)
            Else
                szUserName = "User"
            End If
            If Trim(szUserName) = "" Then
                szUserName = "User"
            End If
            ' All three resource strings must be non-blank. If any one is blank, the whole message
            ' falls back to the built-in English text.
            If Trim(LoadAString(812)) <> "" And Trim(LoadAString(813)) <> "" And Trim(LoadAString(814)) <> "" Then
                ModMail.NotZeroFootPrintStr = LoadAString(812) & vbNewLine & LoadAString(813) & vbNewLine & LoadAString(814)
            Else
                ModMail.NotZeroFootPrintStr = "My Mail will make a copy of this attachment file in Temporary Internet Folder." & vbNewLine & "Solution: Click on No button and then free up some spaces on the drive which this application is running and then rerun this process again." & vbNewLine & "Would you like to continue?"
            End If
            boolTrial = True
            Call ModOEM.LoadOEMData()

            ProgramRunPath = Application.StartupPath

            With frmProgress
                .TopMost = True
                .Show()
                .Refresh()
            End With

            'Let in mail folder into mymail xxx folder
            ModMail.UserFolder = "Default"
            ' The per-user mail folder sits under the startup folder and is created on first run.
            If FolderExists(Application.StartupPath & "\" & ModMail.UserFolder) = False Then
                MkDir(Application.StartupPath & "\" & ModMail.UserFolder)
            End If

            ' The license result decides the startup path: 0 shows the reminder as a trial, 1
            ' clears boolTrial and shows login, and any other value jumps to L1 to release
            ' resources and return.
            Select Case myLicense.CheckLicense
                Case 0 'show reminder
                    frmProgress.Close()
                    Dim frm As New frmreminder
                    frm.Show()
                    ' Application.Run with no form keeps the message loop running after the
                    ' reminder closes, until something else ends the loop. Main then falls through
                    ' to L100.
                    System.Windows.Forms.Application.Run()
                Case 1 'program continue as normal 
                    boolTrial = False
                    Dim frmLogin1 As New frmLogin()
                    frmLogin1.Show()
                    frmProgress.Close()
                    System.Windows.Forms.Application.Run()
                Case Else
                    GoTo L1
            End Select
        Catch ex As Exception
            ' On any startup exception, the license, the library and, when the OEM flag is set,
            ' the OEM language resources are released before the error is shown.
            Call KillLicense()
            Call KillLibraryA()
            If g_OEMGotOtherComp = True Then
                Call KillOEMLang()
            End If
            frmProgress.Close()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ModGeneral")
        End Try
' End terminates the process at once. It is reached for a duplicate instance, after a message loop
' returns, or after the Catch block.
L100:
        End
        Application.Exit()
        Exit Sub
' Reached only when CheckLicense returns something other than 0 or 1. It runs the same release
' steps as the Catch block, without a message.
L1:
        Call KillLicense()
        Call KillLibraryA()
        If g_OEMGotOtherComp = True Then
            Call KillOEMLang()
        End If
        frmProgress.Close()
    End Sub
    Public Function LoadResString(ByVal ID_In As Integer) As String
        'Get string from RESOURCE based on Language ID in Language Menu.
        'to add new language, just make new resoure file and 2 more code(lanugage menu and module lang)
        On Error GoTo L1
        ' The resource key is the decimal text of the ID, for example 812 becomes "812". Any error
        ' returns an empty string, while a key that is absent yields Nothing from GetString.
        Dim rsManager As New System.Resources.ResourceManager("MelsaNor.MelsaNorResource", System.Reflection.Assembly.GetExecutingAssembly)
        LoadResString = rsManager.GetString(CStr(ID_In))
        Exit Function
L1:
        LoadResString = ""
    End Function

    Public Function DigestStrToHexStr(ByVal SourceString As String) As String
        ' The text is encoded with the system ANSI code page, so non-ASCII text can hash
        ' differently on machines with different code pages.
        Dim Ret As Byte(), _
            ByteSourceText As Byte() = System.Text.Encoding.Default.GetBytes(SourceString), _
            Md5 As New MD5CryptoServiceProvider() : Dim TmpByte As Byte

        Ret = Md5.TransformFinalBlock(ByteSourceText, 0, ByteSourceText.Length)

        ' After TransformFinalBlock, Hash holds the 16-byte digest. Each byte becomes two
        ' lowercase hex digits (0x0A gives "a", padded to "0a"), giving 32 characters.
        For Each TmpByte In Md5.Hash
            DigestStrToHexStr &= Convert.ToString(TmpByte, 16).PadLeft(2, "0"c)
        Next

        Md5.Clear()
    End Function
    Public Function IsDigit(ByVal sData As String) As Boolean
        On Error Resume Next
        Dim l_Looper As Long
        Dim sTemp As String
        ' Surrounding spaces and CR/LF pairs are removed first, so "123" followed by a newline
        ' counts as digits, while "12 34" fails on the inner space.
        sTemp = Trim(sData)
        sTemp = Replace(sTemp, vbNewLine, "")
        ' An empty or blank input skips the loop and returns True. Char.IsDigit also accepts
        ' non-ASCII decimal digits.
        For l_Looper = 1 To Len(sTemp)
            If Char.IsDigit(CChar(Mid(sTemp, l_Looper, 1))) = False Then
                IsDigit = False
                Exit Function
            End If
        Next l_Looper
        IsDigit = True
    End Function
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        ' Does file exist

        Dim fs As New System.IO.FileInfo(FileFullPath)

        FileExists = fs.Exists

    End Function
    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        ' Does Folder exist

        Dim fd As New DirectoryInfo(FolderPath)

        FolderExists = fd.Exists

    End Function

    Public Function verify_file(ByVal i_filename As String) As Boolean
        ' Routine to determine file existance
        Dim strTmp As String, fs As FileInfo
        fs = New FileInfo(i_filename)

        verify_file = fs.Exists

    End Function

    Private Function IsUnicode(ByVal sInput As String) As Boolean
        On Error Resume Next
        Dim nLooper As Long
        Dim byteText() As Byte
        Dim enUniCd As New UnicodeEncoding()
        ' A nonzero length is treated as True. Empty input skips the loop and returns the default
        ' False.
        If Len(sInput) Then
            byteText = enUniCd.GetBytes(sInput)
            ' UnicodeEncoding is little-endian UTF-16, so odd indexes hold the high byte of each
            ' character. "A" (41 00) stays False, while U+03A9 (A9 03) returns True, which means
            ' any character above U+00FF sets the result.
            For nLooper = 1 To UBound(byteText) Step 2
                If byteText(nLooper) <> 0 Then
                    IsUnicode = True
                    Exit Function
                End If
            Next nLooper
        End If
    End Function

    Public Function GetFolderSize(ByVal DirPath As String, Optional ByVal IncludeSubFolders As Boolean = True) As Long
        'Get Folder Size
        Dim FS As FileInfo
        Dim DS As DirectoryInfo
        Dim Diri As DirectoryInfo

        Try
            Diri = New DirectoryInfo(DirPath)
            ' Only file lengths count, and a subfolder's total is added through the recursive call
            ' below.
            For Each FS In Diri.GetFiles()
                GetFolderSize += FS.Length
            Next

            If IncludeSubFolders Then
                For Each DS In Diri.GetDirectories()
                    GetFolderSize += GetFolderSize(DS.FullName, True)
                Next
            End If
        Catch ex As Exception
            ' An error shows a message and returns whatever this level had summed so far. A
            ' failing nested folder adds its partial total and shows its own message.
            MsgBox(ex.Message, 16, "modGeneral-GetFolderSize")
        End Try
    End Function
    Public Function PrevInstance() As Boolean

        ' Backslashes are replaced because a backslash in a kernel object name acts as a namespace
        ' separator.
        m_UniqueIdentifier = Application.ExecutablePath.Replace("\", "_")

        m_Mutex = New Mutex(False, m_UniqueIdentifier)

        ' The wait is 1 ms. Getting ownership means no other process holds this name, so the
        ' result is False. A timeout means another instance owns the mutex, so the result is True.
        If m_Mutex.WaitOne(1, True) Then

            Return False

        Else

            Return True

        End If

    End Function

    Sub Check_Process(ByVal filename As String)
        On Error Resume Next
        Dim hdGW As System.Diagnostics.Process
        Dim hdGWs() As System.Diagnostics.Process
        hdGWs = System.Diagnostics.Process.GetProcesses(System.Environment.MachineName.ToString)
        For i = 0 To UBound(hdGWs)

            ' The match is against the upper-cased process name without its ".exe" extension, so
            ' the caller must pass an upper-case name such as "NOTEPAD". Errors from Kill are
            ' skipped by Resume Next.
            If filename = hdGWs(i).ProcessName.ToUpper Then
                hdGWs(i).Kill()
            End If


        Next
    End Sub
    Public Sub FileExecute(ByVal FileName As String, Optional ByVal para As String = "")
        ' Shell a foreign file as a standard process.
        Try
            Dim proc1 As New System.Diagnostics.Process

            ' Specify file.
            proc1.StartInfo.FileName = FileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
            proc1.StartInfo.WindowStyle = ProcessWindowStyle.Normal

            If Trim(para) <> "" Then
                proc1.StartInfo.Arguments = para
            End If
            ' Any failure to start, such as a missing file, is swallowed and the caller gets no
            ' signal.
            proc1.Start()
        Catch ex As Exception

        End Try
    End Sub
    Public Function IsProgramDriveExist() As Boolean
        'Setup function in modAutorun also depend on this
        On Error Resume Next
        Dim blnExist As Boolean
        blnExist = True
        ' ProgramRunPath is assigned in Main. Before that it is empty and the folder check fails.
        If FolderExists(ProgramRunPath) = False Then
            MsgBox(LoadAString(649), MsgBoxStyle.Exclamation, LoadAString(229)) 'tools,error
            blnExist = False
        End If
        IsProgramDriveExist = blnExist

    End Function
    Public Sub FileExecuteTilFinish(ByVal FilePath As String)
        Dim proc1 As System.Diagnostics.Process
        ' Start returns Nothing when an already running process handles the file, and then there
        ' is nothing to wait on. Otherwise the calling thread blocks until the started process
        ' exits.
        proc1 = System.Diagnostics.Process.Start(FilePath)
        If proc1 IsNot Nothing Then
            proc1.WaitForExit()
            proc1.Close()
        End If
    End Sub

    Public Function GetInternetTempFolder() As String
        ' Temporary Internet Files folder
        Dim dirInf As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache))
        Dim fullPath As String = dirInf.FullName
        GetInternetTempFolder = fullPath
    End Function
    Public Sub CleanTempAttachment()
        On Error Resume Next
        Dim szOutlookTempFolder As String, szFolder1 As String, szFile As String, boolOutlookTempFolderExist As Boolean
        ' Only subfolders of TempAttachment are processed, and files directly in TempAttachment
        ' are left alone. A missing TempAttachment folder is passed over by Resume Next.
        For Each szFolder1 In System.IO.Directory.GetDirectories(Application.StartupPath & "\TempAttachment")
            For Each szFile In System.IO.Directory.GetFiles(szFolder1, "*.*")
                STWipe(szFile)
            Next
            boolOutlookTempFolderExist = False
            ' The folder is listed again after wiping because RmDir removes only an empty
            ' directory. Any file still present after STWipe keeps the folder.
            For Each szFile In System.IO.Directory.GetFiles(szFolder1, "*.*")
                boolOutlookTempFolderExist = True
            Next
            If boolOutlookTempFolderExist = False Then
                RmDir(szFolder1)
            End If
        Next
    End Sub
    Public Sub CleanTempEml()
        On Error Resume Next
        Dim szOutlookTempFolder As String, szFolder1 As String, szFile As String, boolOutlookTempFolderExist As Boolean
        For Each szFolder1 In System.IO.Directory.GetDirectories(Application.StartupPath & "\TempEml")
            ' Unlike the other cleaners, this one wipes files but leaves the subfolders in place.
            For Each szFile In System.IO.Directory.GetFiles(szFolder1, "*.*")
                STWipe(szFile)
            Next
        Next
    End Sub
    Public Sub CleanTpNetFolderAttach()
        On Error Resume Next
        Dim szOutlookTempFolder As String, szFolder1 As String, szFile As String, boolOutlookTempFolderExist As Boolean

        ' Temporary Internet Files folder
        szOutlookTempFolder = GetInternetTempFolder()
        ' Only Internet cache subfolders whose names start with "MyMail" are touched.
        For Each szFolder1 In System.IO.Directory.GetDirectories(szOutlookTempFolder, "MyMail*")
            For Each szFile In System.IO.Directory.GetFiles(szFolder1, "*.*")
                STWipe(szFile)
            Next
            boolOutlookTempFolderExist = False
            For Each szFile In System.IO.Directory.GetFiles(szFolder1, "*.*")
                boolOutlookTempFolderExist = True
            Next
            If boolOutlookTempFolderExist = False Then
                RmDir(szFolder1)
            End If
        Next
    End Sub
    Public Sub CleanReplyAttachment(ByVal Folder1 As String)
        On Error Resume Next
        Dim szOutlookTempFolder As String, szFile As String, boolOutlookTempFolderExist As Boolean, szFolder1 As String
        ' Wipes the files in the given folder, then removes the folder only if it is empty
        ' afterwards.
        For Each szFile In System.IO.Directory.GetFiles(Folder1, "*.*")
            STWipe(szFile)
        Next
        boolOutlookTempFolderExist = False
        For Each szFile In System.IO.Directory.GetFiles(Folder1, "*.*")
            boolOutlookTempFolderExist = True
        Next
        If boolOutlookTempFolderExist = False Then
            RmDir(Folder1)
        End If
    End Sub
    Public Function GetFreeSpace(ByVal Drive As String) As Double
        ' Get free space on drive.
        On Error Resume Next
        Dim l_FreeBytesAvailableToCaller As Long
        Dim l_TotalNumberOfBytes As Double
        Dim l_TotalNumberOfFreeBytes As Double
        Dim l_lngRetVal As Long

        ' Drive can be a root such as "C:\". If the call fails or raises an error, the function
        ' returns 0.
        l_lngRetVal = GetDiskFreeSpaceEx(Drive, l_FreeBytesAvailableToCaller, l_TotalNumberOfBytes, l_TotalNumberOfFreeBytes)
        If l_lngRetVal > 0 Then
            ' Returns the volume's total free bytes, which can exceed the bytes available to this
            ' user when quotas apply.
            GetFreeSpace = l_TotalNumberOfFreeBytes
        Else
            GetFreeSpace = 0
        End If

    End Function
    Public Function GetTotalSpace(ByVal Drive As String) As Double
        ' Get total space on drive.
        On Error Resume Next
        Dim l_FreeBytesAvailableToCaller As Long
        Dim l_TotalNumberOfBytes As Double
        Dim l_TotalNumberOfFreeBytes As Double
        Dim l_lngRetVal As Long
        l_lngRetVal = GetDiskFreeSpaceEx(Drive, l_FreeBytesAvailableToCaller, l_TotalNumberOfBytes, l_TotalNumberOfFreeBytes)
        If l_lngRetVal > 0 Then
            GetTotalSpace = l_TotalNumberOfBytes
        Else
            GetTotalSpace = 0
        End If
    End Function
    Public Function ConvertBytes(ByVal Bytes As Long) As String
        ' Shorten bytes.
        On Error Resume Next
        ' The thresholds are 1024^3, 1024^2 and 1024. For example, 1572864 gives 1572864/1024/1024
        ' = 1.5, formatted as "1.50 MB". Zero or a negative value returns "0 Bytes".
        If Bytes >= 1073741824 Then ' GB
            ConvertBytes = Format(Bytes / 1024 / 1024 / 1024, "#0.00") & " GB"
            Exit Function
        ElseIf Bytes >= 1048576 Then ' MB
            ConvertBytes = Format(Bytes / 1024 / 1024, "#0.00") & " MB"
            Exit Function
        ElseIf Bytes >= 1024 Then ' KB
            ConvertBytes = Format(Bytes / 1024, "#0.00") & " KB"
            Exit Function
        ElseIf Bytes > 0 And Bytes < 1024 Then ' Bytes
            ConvertBytes = Fix(Bytes) & " Bytes"
            Exit Function
        Else
            ConvertBytes = "0 Bytes"
        End If
    End Function

    ''' <summary>
    ''' Runs job on the thread of owner's window: at once when already there, else through Invoke,
    ''' which waits for it. A mail window's worker thread changes controls this way.
    ''' </summary>
    Public Sub RunUI(ByVal owner As Control, ByVal job As MethodInvoker)
        If owner.InvokeRequired Then
            ' Invoke blocks the worker until the job finishes on the UI thread, and an exception
            ' thrown by the job is rethrown to the caller.
            owner.Invoke(job)
        Else
            job()
        End If
    End Sub
End Module
