''' <summary>
''' Starts the import program and holds shared state and small file helpers. main runs setup in a
''' fixed order. CheckINI first sets SettingPath, then the language and charset are read from that
''' file. Only after that can InitLibraryA build its resource file name from szLangid, before the
''' form runs. The helpers check whether a file or folder exists, launch a file and wait for its
''' process to exit, and look up a normalized entry ID in a text file that holds one ID per line.
''' </summary>
Module ModGeneral

    Public Const APPID As String = "MM"
    Public szLangid As String

    Public DEFAULT_FONT As String = "Tahoma"
    Public DEFAULT_FONTSIZE_8 As Integer = 8
    Public DEFAULT_FONTSIZE_9 As Integer = 9
    Public ll_Handle_Lic As Integer
    Public szCharset As String
    Public ll_HandleA As Integer
    Public g_DataFileExtension As String = ".ste"
    Public DownEntryIDArr() As String
    Public DownFolderArr() As String
    Public DownEntryIDPos As Integer
    Public MelsaNorTempFolder As String
    Public ParentFolder As String
    Public UserFolder As String
    Public g_OEMProgramName As String


    ''' <summary>
    ''' STAThread puts the startup thread in a single-threaded apartment, which Windows Forms needs
    ''' for the form and its dialogs.
    ''' </summary>
    <STAThread()> _
    Public Sub main()
        Try
            CheckINI()
            szLangid = GetLanguage()
            szCharset = GetCharset()
            ' An empty language ID ends the process here, because the resource file names used
            ' next are built from it.
            If szLangid = "" Then
                MsgBox("Fail to determine language id. Setting.ini file may be missing or corrupted. Operation aborted.", MsgBoxStyle.Critical, "Error")
                End
            End If
            Call InitLibraryA()
            Dim fImp As New frmImpOutlook
            System.Windows.Forms.Application.Run(fImp)
        Catch ex As Exception
            ' Reached only when setup or the form's message loop throws; the language reader is
            ' closed before the message is shown.
            Call KillLibraryA()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ModGeneral")
        End Try
    End Sub

    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim oFileInfo As New System.IO.FileInfo(FileFullPath)
        FileExists = oFileInfo.Exists
    End Function

    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim oFileInfo As New System.IO.DirectoryInfo(FolderPath)
        FolderExists = oFileInfo.Exists
    End Function

    Public Function InsertUidl(ByVal EntryID_In As String, ByVal AccntPos_In As Integer) As Boolean
        Try
        Catch ex As Exception

        End Try
    End Function

    Public Sub FileExecuteTilFinish(ByVal FilePath As String)
        Dim oFileExecute As System.Diagnostics.Process

        ' Process.Start can return Nothing when no new process is started, and then the wait is
        ' skipped; otherwise the caller blocks until the launched program exits.
        oFileExecute = System.Diagnostics.Process.Start(FilePath)
        If oFileExecute IsNot Nothing Then
            oFileExecute.WaitForExit()
            oFileExecute.Close()
        End If
    End Sub

    Public Function IsEntryIDExist(ByVal EntryID_In As String, ByVal EntryIDPath_In As String) As Boolean
        Dim EntryID_InTemp As String

        Dim Reader As System.IO.StreamReader
        Dim LineText As String

        Try
            ' The ID is normalized before comparison: line breaks are removed and . _ , = are
            ' replaced by d u c e, so "a.b_c=" becomes "adbuce". Lines in the file only match if
            ' they are stored in this same form.
            EntryID_InTemp = Replace(EntryID_In, vbCrLf, "")
            EntryID_InTemp = Replace(EntryID_InTemp, ".", "d")
            EntryID_InTemp = Replace(EntryID_InTemp, "_", "u")
            EntryID_InTemp = Replace(EntryID_InTemp, ",", "c")
            EntryID_InTemp = Replace(EntryID_InTemp, "=", "e")
            EntryID_InTemp = Trim(EntryID_InTemp)

            If FileExists(EntryIDPath_In) = True Then
                System.Windows.Forms.Application.DoEvents()
                Reader = New System.IO.StreamReader(EntryIDPath_In)
                Do While Reader.Peek <> -1
                    LineText = Trim(Reader.ReadLine)
                    If Trim(LineText) <> "" Then
                        If Trim(LineText) = EntryID_InTemp Then
                            IsEntryIDExist = True
                            Reader.Close()
                            Reader = Nothing
                            Exit Function
                        End If
                    End If
                Loop
                Reader.Close()
                Reader = Nothing
            End If
        Catch ex As Exception

        End Try

        ' A missing file, no matching line, or any read error all give False.
        IsEntryIDExist = False
    End Function

End Module
