' Starts the program and holds the values shared by the rest of it. main reads the INI-based
' language and charset, stops with an error box when no language id comes back, initialises the
' library and then runs the export form on an STA thread. FileExists and FolderExists are the path
' checks the form makes before it reads or deletes anything.
Option Strict Off
Option Explicit On
Imports System.IO
Module ModGeneral
    Public Const APPID As String = "MM"
    <STAThread()> Public Sub main()
        Try
            CheckINI()
            szLangid = GetLanguage()
            szCharset = GetCharset()
            ' An empty language id ends the process with End before the library is initialised or
            ' any form is shown.
            If szLangid = "" Then
                MsgBox("Fail to determine language id. Setting.ini file may be missing or corrupted. Operation aborted.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Error")
                End
            End If
            InitLibraryA()


            Dim sfrmExpMSOutlook As New frmExpMSOutlook
            Application.Run(sfrmExpMSOutlook)
        Catch ex As Exception
            ' An exception from setup or from the form's message loop releases the library before
            ' its message is shown.
            KillLibraryA()
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "ModGeneral")
        End Try

    End Sub
    Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim fsoFile As New FileInfo(FileFullPath)
        Return (fsoFile.Exists)
    End Function

    Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim di2 As New DirectoryInfo(FolderPath)
        Return di2.Exists()
    End Function
    Public DEFAULT_FONT As String = "Tahoma"
    Public DEFAULT_FONTSIZE_8 As Integer = 8
    Public DEFAULT_FONTSIZE_9 As Integer = 9
    Public szLangid As String
    Public ll_Handle_Lic As Integer
    Public szCharset As String
    Public ll_HandleA As Integer
    Public g_DataFileExtension As String = ".ste"

End Module
