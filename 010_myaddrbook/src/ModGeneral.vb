' Holds the shared state and startup sequence for a program that keeps contact records with phone,
' address and mail fields. Main checks the INI file, reads the language and charset, opens the
' licence and library handles, reads the owner name, then shows either the main window or a trial
' reminder and starts a message loop. Forms share the module-level fields: propInfo, the parallel
' category arrays and the selection arrays. The category lookups depend on ArCategory_ID and
' ArCategory_Name being filled in step. The other helpers cover file and folder checks, disk
' space, byte formatting, MD5 hex digests, digit checks and generated numeric identifiers.
Option Strict Off
Option Explicit On

Module ModGeneral
	
	Public Const APPID As String = "MM"
	
    Public myLicense As New CLicense
    Public DEFAULT_FONT As String = "Tahoma"
    Public DEFAULT_FONTSIZE_8 As Integer = 8
    Public DEFAULT_FONTSIZE_9 As Integer = 9

	Public szLangid As String
	Public ll_Handle_Lic As Integer
	Public szCharset As String
	Public ll_HandleA As Integer
    Public szUserName As String
    ''' <summary>The program name in 011's licence texts (frmRegisterUser); none is set here.</summary>
    Public g_OEMProgramName As String = ""
	Public mypass As String
	Public boolTrial As Boolean
	Public boolOK As Boolean
	Public boolIn As Boolean
	Public boolOpen As Boolean
	Public boolOpen2 As Boolean

	Public Structure CATPROPERTIES
		Dim szId As String
		Dim szName As String
        Dim dwIcon As Integer
	End Structure

	Public Structure INFOPROPERTIES
		Dim szId As String
		Dim szName As String
		Dim szCategory As String
		Dim dwCountry As String
        Dim szTelNo1 As String
        Dim szExt1 As String
        Dim szTelNo2 As String
        Dim szExt2 As String
        Dim szMobile As String
        Dim szFaxNo As String
        Dim szAddr As String
        Dim szMail As String
        Dim szDesignation As String
        Dim szCompany As String
        Dim szNotes As String
	End Structure

    ''' <summary>
    ''' Has the same fields, in the same order, as INFOPROPERTIES.
    ''' </summary>
    Public Structure INFOPROPERTIES1
        Dim szId As String
        Dim szName As String
        Dim szCategory As String
        Dim dwCountry As String
        Dim szTelNo1 As String
        Dim szExt1 As String
        Dim szTelNo2 As String
        Dim szExt2 As String
        Dim szMobile As String
        Dim szFaxNo As String
        Dim szAddr As String
        Dim szMail As String
        Dim szDesignation As String
        Dim szCompany As String
        Dim szNotes As String
    End Structure

	''' <summary>
	''' Parallel arrays: one index in ArCategory_ID and ArCategory_Name refers to one category.
	''' findCatID and findCat start scanning at index 1, so slot 0 is never matched.
	''' </summary>
	Public ArCategory_ID() As String
    Public ArCategory_Name() As String
	Public ArCountry() As String
	Public boolCreateCat As Boolean
    Public num As Integer
    Public szValue As String
    Public szValue1 As String
    Public szDir As String
    Public szValue2 As String

    Public mainFrmMain As frmMain
    Private frmProgress As New frmProgress
    Public frmExportN As New frmExport
    Public arSelectedId() As String
    Public arSelectedName() As String
    Public arSelectedEmail() As String

	Public dupCatSelected As String
	Public propCat As CATPROPERTIES
	''' <summary>
	''' Single shared contact record; clearCache sets every field of it back to an empty string.
	''' </summary>
	Public propInfo As INFOPROPERTIES
    Public extensionName As String = ".ste"

	Public Find_strCatID As String
	Public Find_strCatName As String
	Public Find_strCountry As String
	Public lastSelect As Integer = - 1
	
	''' <summary>
	''' ANSI entry points that return nonzero on success, which GetFreeSpace and GetTotalSpace test
	''' with &gt; 0.
	''' </summary>
	Private Declare Function GetDiskFreeSpaceEx Lib "kernel32"  Alias "GetDiskFreeSpaceExA"(ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailableToCaller As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Integer
	Private Declare Function GetVolumeInformation Lib "kernel32"  Alias "GetVolumeInformationA"(ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer
	
	<STAThread()> _
	Public Sub Main()
        Try
            If PrevInstance() Then
                MsgBox("Application already found running on the system. It may be running on the background. Please make sure you close the application before launching another instance again.", MsgBoxStyle.Critical, "Error")
                Exit Sub
            End If
            CheckINI()
            szLangid = GetLanguage()
            szCharset = GetCharset()
            ' An empty language id ends the process with End before InitLicense and InitLibraryA
            ' run, so no handles need releasing on this path.
            If szLangid = "" Then
                MsgBox("Fail to determine language id. Setting.ini file may be missing or corrupted. Operation aborted.", MsgBoxStyle.Critical, "Error")
                End
            End If
            InitLicense()
            InitLibraryA()
            ' Only the drive letter of the program folder is kept, so a base directory of
            ' "D:\Apps\" reads "D:\MelsaNorProgram\Bin\OwnerInfo.ini".
            Dim szFile As String = Microsoft.VisualBasic.Left(System.AppDomain.CurrentDomain.BaseDirectory, 1) & ":\MelsaNorProgram\Bin\OwnerInfo.ini"
            If FileExists(szFile) = True Then
                szUserName = ReadINI("OwnerInfo", "Name", "", szFile)
            Else
                szUserName = "User"
            End If
            ' A blank or whitespace-only Name in the file also falls back to "User".
            If Trim(szUserName) = "" Then szUserName = "User"

            ' boolTrial stays True unless the licence check below returns 1.
            boolTrial = True
            Dim mySplash As frmProgress = frmProgress
            With mySplash
                .TopMost = True
                .Show()
                .Refresh()
            End With
            mySplash = Nothing
            frmProgress.Close()

            ' A licence bound to the detected device opens the main window; otherwise the trial
            ' reminder comes first (Continue Trial opens the main window).
            If myLicense.CheckLicense() = 1 Then
                boolTrial = False
                mainFrmMain = New frmMain
                mainFrmMain.Show()
            Else
                Dim frmRemind As New frmreminder
                frmRemind.Show()
            End If

            ' Run with no form keeps the message loop going after Main's windows are shown; it
            ' returns only when the loop is ended, for example by Application.Exit.
            Windows.Forms.Application.Run()

        Catch ex As Exception
            MsgBox(ex.Message)
            ' On any exception from startup or the message loop, the licence and library handles
            ' are released before Main returns.
            KillLicense()
            KillLibraryA()
            frmProgress.Close()
        End Try

	End Sub
	
	Public Function LoadResString(ByVal ID_In As Integer) As String
		' Retrieve a string from a resource file
		Try
			' The integer id is looked up as its decimal text, so 1005 becomes the key "1005". A
			' missing key gives Nothing, and a caught exception also leaves the result Nothing.
			Dim rm As Resources.ResourceManager = New Resources.ResourceManager("MelsaNor.MelsaNorResource", Reflection.Assembly.GetExecutingAssembly)
			LoadResString = rm.GetString(CStr(ID_In))
		Catch ex As Exception
            MsgBox(ex.Message)
		End Try
	End Function
	
	Public Function DigestStrToHexStr(ByVal SourceString As String) As String
		Dim i As Byte
        Dim Buffer As Byte()
        Dim bytValue As Byte()
        Dim md5Provider As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim bytHash As Byte()
        Dim strOutput As String
        ' Bytes come from the system's default ANSI code page, so the same text can hash
        ' differently under another code page. Each hash byte becomes two lowercase hex digits (10
        ' becomes "0a"), giving 32 characters for MD5's 16 bytes.
        Buffer = System.Text.Encoding.Default.GetBytes(SourceString)
        bytHash = md5Provider.TransformFinalBlock(Buffer, 0, Buffer.Length)
        bytValue = md5Provider.Hash
        For Each i In bytValue
            strOutput &= Convert.ToString(i, 16).PadLeft(2, "0"c)
        Next
        md5Provider.Clear()
        DigestStrToHexStr = strOutput
	End Function
	
	Public Function IsDigit(ByVal sData As String) As Boolean
		On Error Resume Next
		Dim i As Integer
		
		Dim sTemp As String
		' Only character codes 48 to 57 ('0' to '9') pass after trimming. "12a" returns False at
		' the third character, while an empty or all-space string returns True because the loop
		' never runs.
		sTemp = Trim(sData)
		For i = 1 To Len(sTemp)
            If Not (Asc(Mid(sTemp, i, 1)) >= 48 And Asc(Mid(sTemp, i, 1)) <= 57) Then
                IsDigit = False
                Exit Function
            End If
        Next
        IsDigit = True
	End Function
	
	Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim FI As New System.IO.FileInfo(FileFullPath)
        Return FI.Exists
	End Function
	
	Public Function FolderExists(ByVal FolderPath As String) As Boolean
		Dim FI As New System.IO.DirectoryInfo(FolderPath)
		FolderExists = FI.Exists
	End Function
	
	Public Function verify_file(ByVal i_filename As String) As Boolean
		Dim y As New System.IO.FileInfo(i_filename)
		verify_file = y.Exists
	End Function
    ''' <summary>
    ''' UTF-16 stores each character as two little-endian bytes, and the loop tests each high byte
    ''' at an odd index. "abc" has only zero high bytes and returns False, while U+0100 has high
    ''' byte 1 and returns True. Empty input returns False.
    ''' </summary>
    Public Function IsUnicode(ByVal sInput As String) As Boolean
        Dim bytValue() As Byte
        Dim UniCodeEncoding As New System.Text.UnicodeEncoding
        Dim i As Long
        If Len(sInput) = 0 Then Exit Function
        bytValue = UniCodeEncoding.GetBytes(sInput)
        For i = 1 To UBound(bytValue) Step 2
            If bytValue(i) <> 0 Then IsUnicode = True : Exit Function
        Next
    End Function

	''' <summary>
	''' Sums file lengths in bytes. Each recursive call uses the default IncludeSubFolders True, so
	''' the whole tree below is counted. If an error is raised, such as access denied, a message is
	''' shown and that call returns what it had summed so far.
	''' </summary>
	Public Function GetFolderSize(ByVal DirPath As String, Optional ByVal IncludeSubFolders As Boolean = True) As Long
		Try
			Dim Dir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(DirPath)
			
			For Each file As System.IO.FileInfo In Dir.GetFiles()
				GetFolderSize += file.Length
			Next 
			
			If IncludeSubFolders Then
				For Each subDir As System.IO.DirectoryInfo In Dir.GetDirectories()
					GetFolderSize += GetFolderSize(subDir.FullName)
				Next 
			End If
		Catch ex As Exception
            MsgBox(ex.Message)
		End Try
	End Function
	
	Public Function PrevInstance() As Boolean
		Return False
	End Function
	
	''' <summary>
	''' Compares filename with each process name in upper case, so it must be passed in upper case
	''' without ".exe", such as "NOTEPAD". Every matching process is killed.
	''' </summary>
	Public Sub Check_Process(ByVal filename As String)
        Dim I As Integer
        Dim myProcess As Diagnostics.Process() = System.Diagnostics.Process.GetProcesses(Environment.MachineName.ToString())

        For I = 0 To UBound(myProcess)
            If filename = myProcess(I).ProcessName.ToUpper Then
                myProcess(I).Kill()
            End If
        Next
	End Sub
	
	''' <summary>
	''' Start failures, such as a missing file, are swallowed without any message.
	''' </summary>
	Public Sub FileExecute(ByVal FileName As String, Optional ByVal para As String = "")
		Try
            Dim myprocess As Diagnostics.Process = New Diagnostics.Process
			myprocess.StartInfo.FileName = FileName
            myprocess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
			If Trim(para) <> "" Then
				myprocess.StartInfo.Arguments = para
			End If
			myprocess.Start()
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Returns the folder part of a path with a trailing backslash, so "C:\Data\a.ste" gives
	''' "C:\Data\". On an exception the result is Nothing.
	''' </summary>
	Public Function getSourcePath(ByVal szSourcePath As String)
		Dim szPath As String
		Try
			szPath = System.IO.Path.GetDirectoryName(szSourcePath)
			If Microsoft.VisualBasic.Right(szPath, 1) <> "\" Then szPath = szPath & "\"
			getSourcePath = szPath
        Catch
        End Try
	End Function

	''' <summary>
	''' Reports the volume's total free bytes rather than the caller's available bytes; a failed
	''' call gives 0.
	''' </summary>
	Public Function GetFreeSpace(ByVal Drive As String) As Double
		Dim lpFreeBytesAvailableToCaller, lpTotalNumberOfBytes, lpTotalNumberOfFreeBytes As Long
		Dim RetVal As Long
		lpFreeBytesAvailableToCaller = 0
		lpTotalNumberOfBytes = 0
		lpTotalNumberOfFreeBytes = 0
		RetVal = GetDiskFreeSpaceEx(Drive, lpFreeBytesAvailableToCaller, lpTotalNumberOfBytes, lpTotalNumberOfFreeBytes)
		If RetVal > 0 Then
			GetFreeSpace = lpTotalNumberOfFreeBytes
		Else
			GetFreeSpace = 0
		End If
	End Function
	
	''' <summary>
	''' Makes the same call as GetFreeSpace but returns the volume's total size; a failed call gives
	''' 0.
	''' </summary>
	Public Function GetTotalSpace(ByVal Drive As String) As Double
		Dim lpFreeBytesAvailableToCaller, lpTotalNumberOfBytes, lpTotalNumberOfFreeBytes As Long
		Dim RetVal As Long
		lpFreeBytesAvailableToCaller = 0
		lpTotalNumberOfBytes = 0
		lpTotalNumberOfFreeBytes = 0
		RetVal = GetDiskFreeSpaceEx(Drive, lpFreeBytesAvailableToCaller, lpTotalNumberOfBytes, lpTotalNumberOfFreeBytes)
		If RetVal > 0 Then
			GetTotalSpace = lpTotalNumberOfBytes
		Else
			GetTotalSpace = 0
		End If
	End Function
	
	''' <summary>
	''' The thresholds are powers of 1024: 1073741824 is 1024^3 and 1048576 is 1024^2. For example,
	''' 1536 gives "1.50 KB", 500 gives "500 Bytes", and zero or negative input gives "0 Bytes".
	''' </summary>
	Public Function ConvertBytes(ByVal Bytes As Long) As String
		If Bytes >= 1073741824 Then
			ConvertBytes = Format((Bytes / 1024) / 1024 / 1024, "#0.00") & " GB"
		ElseIf Bytes >= 1048576 Then 
			ConvertBytes = Format((Bytes / 1024) / 1024, "#0.00") & " MB"
		ElseIf Bytes >= 1024 Then 
			ConvertBytes = Format(Bytes / 1024, "#0.00") & " KB"
		ElseIf (Bytes > 0) And (Bytes < 1024) Then 
			ConvertBytes = CStr(Fix(Bytes)) & " Bytes"
		Else
			ConvertBytes = "0 Bytes"
		End If
	End Function
	
	Public Function FilterString(ByVal szData As String) As String
		On Error Resume Next
		Dim temp As String
		temp = Trim(szData)
		' Each CR LF pair becomes the literal marker <NextLine> and each double quote is doubled,
		' so He said "hi" becomes He said ""hi"".
		temp = Replace(szData, Chr(13) & Chr(10), "<NextLine>")
		FilterString = Replace(temp, """", """""")
	End Function
	
	Public Function GUID() As String
		Dim bg, bg1 As String
		' Builds a numeric string from a new Guid's hash code. A negative hash loses its minus
		' sign and gets the prefix 1, otherwise the prefix is 2, so -12345 becomes "112345" and
		' 678 becomes "2678".
		bg = System.Guid.NewGuid.GetHashCode.ToString
		bg1 = System.Guid.NewGuid.GetHashCode.ToString
		If Microsoft.VisualBasic.Left(bg1, 1) = "-" Then
			bg1 = Microsoft.VisualBasic.Right(bg1, Len(bg1) - 1)
			bg1 = "1" & bg1
		Else
			bg1 = "2" & bg1
		End If
		bg = bg1
		Return bg
	End Function
	
	Public Function TrimQuotes(ByVal szString As String) As String
		If Len(szString) > 0 Then
			TrimQuotes = Mid(szString, 1, Len(szString))
		End If
	End Function
	
	''' <summary>
	''' Linear search by name from index 1, where the first match wins, so duplicate names return
	''' the first ID. No match returns Nothing. If the array is unassigned, the exception is shown
	''' as a message.
	''' </summary>
	Public Function findCatID(ByVal szCategory As String)
        Dim I As Integer
		Try
			For I = 1 To ArCategory_Name.GetUpperBound(0)
				If ArCategory_Name(I) = szCategory Then
					findCatID = ArCategory_ID(I)
					Exit Function
				End If
			Next I
		Catch ex As Exception
            MsgBox(ex.Message)
		End Try
	End Function
	
	''' <summary>
	''' Reverse of findCatID. The loop bound comes from ArCategory_Name, so ArCategory_ID must be at
	''' least as long or indexing raises an exception.
	''' </summary>
	Public Function findCat(ByVal szId As String)
        Dim I As Integer
		Try
			For I = 1 To ArCategory_Name.GetUpperBound(0)
				If ArCategory_ID(I) = szId Then
					findCat = ArCategory_Name(I)
					Exit Function
				End If
			Next I
		Catch ex As Exception
            MsgBox(ex.Message)
		End Try
	End Function

    Public Sub clearCache()
        Try
            propInfo.szId = ""
            propInfo.szName = ""
            propInfo.szCategory = ""
            propInfo.dwCountry = ""
            propInfo.szTelNo1 = ""
            propInfo.szExt1 = ""
            propInfo.szTelNo2 = ""
            propInfo.szExt2 = ""
            propInfo.szMobile = ""
            propInfo.szFaxNo = ""
            propInfo.szAddr = ""
            propInfo.szMail = ""
            propInfo.szDesignation = ""
            propInfo.szCompany = ""
            propInfo.szNotes = ""
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the print dialog modally, then deletes STAddtTemp.html from the program folder, if it
    ''' exists, once the dialog has closed.
    ''' </summary>
    Public Function PrintDocument()
        Dim frmPrintDlg As New frmprint()
        frmPrintDlg.ShowDialog()
        frmPrintDlg.Dispose()
        Dim szFName As String = Application.StartupPath & "\STAddtTemp.html"
        If FileExists(szFName) Then
            Dim fi As New System.IO.FileInfo(szFName)
            fi.Delete()
        End If

    End Function
End Module
