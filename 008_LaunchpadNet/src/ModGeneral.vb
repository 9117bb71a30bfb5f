''' <summary>
''' Starts the launcher: InitProgramXML loads the program list, each entry whose auto-start flag is
''' "1" is started, and then the launcher window runs. The list arrays are read from index 1 up to
''' g_ProgramPos, and RunProgram is also used by the window's Start action.
''' </summary>
Module ModGeneral

    ' The suite's top folder (MelsaNorProgram) is the parent of this exe's Bin folder.
    Public CurrDriveLetter As String = System.IO.Path.GetPathRoot(System.IO.Path.GetDirectoryName(Application.StartupPath)).TrimEnd("\"c, "/"c)
    ''' <summary>
    ''' The path of the exe's parent folder without its drive: for a startup path
    ''' C:\MelsaNorProgram\Bin, the parent is C:\MelsaNorProgram, CurrDriveLetter is "C:", and Mid
    ''' from position 3 gives \MelsaNorProgram.
    ''' </summary>
    Public CurrProgFolder As String = Mid(System.IO.Path.GetDirectoryName(Application.StartupPath), Len(CurrDriveLetter) + 1)

    <STAThread()> _
    Public Sub Main()
        Dim l_Pos As Integer

        InitProgramXML()
        For l_Pos = 1 To g_ProgramPos
            If g_ProgramAuto(l_Pos) = "1" Then
                RunProgram(l_Pos)
            End If
        Next
        Application.Run(New frmLaunchpad)
    End Sub

    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim oFileInfo As New System.IO.FileInfo(FileFullPath)
        FileExists = oFileInfo.Exists
    End Function

    Public Sub RunProgram(ByVal l_Pos As Integer)
        Try
            Dim l_Start As New ProcessStartInfo(g_ProgramExe(l_Pos).Replace("\"c, IO.Path.DirectorySeparatorChar))
            l_Start.WorkingDirectory = IO.Path.GetDirectoryName(l_Start.FileName)
            Process.Start(l_Start)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, g_ProgramName(l_Pos))
        End Try
    End Sub

End Module
