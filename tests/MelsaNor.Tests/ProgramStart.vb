Imports MelsaNor

''' <summary>Sub Main's steps up to the licence check (without the single-instance mutex and End), shared by the test classes.</summary>
Public Module ProgramStart
    ''' <summary>licensed sets the program's state past the licence check (a test may; a start may not).</summary>
    Public Sub StartLikeMain(ByVal licensed As Boolean)
        ModIniFile.CheckINI()
        szLangid = ModIniFile.GetLanguage
        szCharset = ModIniFile.GetCharset()
        InitLicense()
        InitLibraryA()
        szUserName = "User"
        boolTrial = Not licensed
        ModOEM.LoadOEMData()
        ProgramRunPath = Application.StartupPath
        UserFolder = "Default"
    End Sub
End Module
