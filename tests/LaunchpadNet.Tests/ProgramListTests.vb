Imports LaunchpadNet

' InitProgramXML over a suite folder made here: CurrDriveLetter and CurrProgFolder point at it.
Public Class ProgramListTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in the name gives each test its own suite folder.
    ''' </summary>
    Private ReadOnly m_Top As String = Path.Combine(Path.GetTempPath(), "lpTest" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_InitXML As String = System.Windows.Forms.Application.StartupPath & "\ProgramInit.xml"

    Public Sub New()
        ' Deletes any saved ProgramInit.xml so that a list from an earlier test cannot carry over.
        File.Delete(m_InitXML)
        Directory.CreateDirectory(m_Top)
        ' An empty drive letter and the temp folder as the program folder make InitProgramXML scan
        ' m_Top's subfolders.
        ModGeneral.CurrDriveLetter = ""
        ModGeneral.CurrProgFolder = m_Top
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_Top, True)
        File.Delete(m_InitXML)
    End Sub

    Private Sub AddProgram(ByVal sFolder As String, ByVal sName As String, ByVal sExe As String, ByVal bExeThere As Boolean)
        Directory.CreateDirectory(Path.Combine(m_Top, sFolder))
        File.WriteAllText(Path.Combine(m_Top, sFolder, "ProgramInfo.xml"),
            "<?xml version=""1.0"" encoding=""utf-8""?><ProgramInfo><Program Name=""" & sName & """><ExeName>" & sExe & "</ExeName><IconName>x.ico</IconName></Program></ProgramInfo>")
        If bExeThere Then File.WriteAllText(Path.Combine(m_Top, sFolder, sExe), "")
    End Sub

    <Fact>
    Public Sub ListsProgramsWhoseExeIsThereAndSavesEveryFolder()
        AddProgram("mymail", "MelsaNor", "MelsaNor.exe", True)
        ' A program with an empty name and no exe is saved as "Unknown" but not listed for
        ' running.
        AddProgram("broken", "", "gone.exe", False)
        Directory.CreateDirectory(Path.Combine(m_Top, "noinfo"))

        ModXML.InitProgramXML()

        ' Only mymail has its exe, so g_ProgramPos is 1 and the program arrays are read from index
        ' 1.
        Assert.Equal(1, ModXML.g_ProgramPos)
        Assert.Equal("MelsaNor", ModXML.g_ProgramName(1))
        Assert.True(File.Exists(ModXML.g_ProgramExe(1)))
        ' A program new to the saved list gets an AutoLaunch of "0".
        Assert.Equal("0", ModXML.g_ProgramAuto(1))
        Dim sSaved As String = File.ReadAllText(m_InitXML)
        Assert.Contains("<Program Name=""MelsaNor"">", sSaved)
        Assert.Contains("<Program Name=""Unknown"">", sSaved)
        ' A folder without ProgramInfo.xml is not saved at all.
        Assert.DoesNotContain("noinfo", sSaved)
    End Sub

    <Fact>
    Public Sub SavedListKeepsAutoLaunchAndDropsFoldersThatLostTheirInfo()
        AddProgram("mymail", "", "MelsaNor.exe", True)
        AddProgram("old", "Old", "old.exe", True)
        ' The saved list calls mymail "Mail" with AutoLaunch 1. The assertions show that the saved
        ' name and flag win over the empty Name in ProgramInfo.xml.
        File.WriteAllText(m_InitXML, "<?xml version=""1.0"" encoding=""utf-8""?><Programs>" &
            "<Program Name=""Mail""><ProgramPath>" & m_Top & "\mymail\</ProgramPath><AutoLaunch>1</AutoLaunch></Program>" &
            "<Program Name=""Old""><ProgramPath>" & m_Top & "\old\</ProgramPath><AutoLaunch>0</AutoLaunch></Program></Programs>")
        ' Without its ProgramInfo.xml, old drops out of the saved list, even though it was saved
        ' before and its exe remains.
        File.Delete(Path.Combine(m_Top, "old", "ProgramInfo.xml"))

        ModXML.InitProgramXML()

        Assert.Equal(1, ModXML.g_ProgramPos)
        Assert.Equal("Mail", ModXML.g_ProgramName(1))
        Assert.Equal("1", ModXML.g_ProgramAuto(1))
        Assert.DoesNotContain("old", File.ReadAllText(m_InitXML))
    End Sub

    ' The exe is a script that writes the path it was started by into its working folder.
    <Fact>
    Public Sub StartRunsTheExeByItsPathInItsOwnFolder()
        Dim sExe As String = Path.Combine(m_Top, "mymail", "MelsaNor.exe"), sOut As String = Path.Combine(m_Top, "mymail", "started.txt")
        AddProgram("mymail", "MelsaNor", "MelsaNor.exe", False)
        ' A shell script as the exe: $0 is the path it was started by. Writing to s.tmp and then
        ' renaming it makes started.txt appear only once it is complete.
        File.WriteAllText(sExe, "#!/bin/sh" & vbLf & "echo ""$0"" > s.tmp && mv s.tmp started.txt" & vbLf)
        ' chmod makes the script executable, so this test needs a Unix-like host.
        Diagnostics.Process.Start("chmod", "+x " & sExe).WaitForExit()
        ModXML.InitProgramXML()

        ' RunProgram(1) starts the first listed program, the one read back at index 1 above.
        ModGeneral.RunProgram(1)

        ' Polls for up to 20 s, because the script runs in a separate process.
        Dim tEnd As Date = Now.AddSeconds(20)
        Do Until File.Exists(sOut) OrElse Now > tEnd
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal(sExe, File.ReadAllText(sOut).Trim())
    End Sub

End Class
