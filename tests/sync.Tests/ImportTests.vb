Imports System.Threading.Tasks

' A7: myaddrbook's Synchronize > Import > Outlook Express runs sync.exe, waits for it, then refreshes.
Public Class ImportTests
    <Fact>
    Public Sub ImportFromTheAddressBookRunsSyncAndShowsTheNewContacts()
        Prepare("Friends,100", "Work,200")
        File.WriteAllText(Dir & "wab.txt", "Name,E-mail Address" & vbCrLf & "Ann Lee,ann@example.com" & vbCrLf & "Bob Roy,bob@example.com" & vbCrLf)
        ' WAB_FILE is set in this process, so sync.exe inherits it and lists these two rows.
        Environment.SetEnvironmentVariable("WAB_FILE", Dir & "wab.txt")
        Dim tree() As String = Nothing
        ' The menu click returns only after sync.exe ends, so the GUI steps run in a task while
        ' this thread drives the import window through xdotool.
        Dim gui As Task = Task.Run(Sub()
                                       OnGui(Sub()
                                                 CheckINI()
                                                 mainFrmMain = New frmMain
                                                 mainFrmMain.Show()
                                                 mainFrmMain.mnuImportOE.PerformClick()
                                                 tree = mainFrmMain.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                                 mainFrmMain.Close()
                                             End Sub)
                                   End Sub)
        ' The user selects all rows, picks the first category, adds them and presses Ok.
        Dim w As String = FindWindow("Import Outlook Express Address")
        Click(w, 0.022, 0.44)
        Click(w, 0.64, 0.118)
        Keys("Down", "Return")
        Click(w, 0.88, 0.44)
        Click(w, 0.757, 0.94)
        XDo("mousemove 640 512")
        Keys("Return")
        Assert.True(gui.Wait(30000), "the import did not end")
        ' After the refresh, Friends, the first category, counts the two added contacts; Work
        ' stays without a count.
        Assert.Equal({"Friends (2)", "Work"}, tree)
        ' There is one name.ste line per imported contact.
        Assert.Equal(2, Lines("name.ste").Length)
    End Sub
End Class
