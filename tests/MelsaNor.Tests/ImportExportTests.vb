Imports System.Threading
Imports MelsaNor

' The import and export jobs, Add to Address Book and the old-mail conversion run from MelsaNor's
' windows under Xvfb, as login leaves the program (account "Home", CompressMethod 1: messages zipped
' with the passphrase): the test clicks the menu item, answers the folder browser and the message
' boxes as a user does, and reads the files.
' The MSOutlook\ exes are copied beside the test exe from the suite's out/mymail (four folders up, as
' tests/MelsaNor.Tests/bin/Release lies); the programs whose own jobs are elsewhere (myaddrbook.exe,
' AddContact.exe, ConvertMailData.exe) are small scripts here that note how they were started.
Public Class ImportExportTests
    Private Const PASS As String = "passphrase1"
    Private Const CONVERT_KEY As String = "CONVERT_KEY_PLACEHOLDER"
    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly Messages As New List(Of String)
    Private PickFolder As String
    Private OnForm As Func(Of Form, Boolean)

    Private Function User() As String
        Return Dir & "Default/"
    End Function

    Private Function Started() As String
        Return If(File.Exists(Dir & "started.txt"), File.ReadAllText(Dir & "started.txt"), "")
    End Function

    ''' <summary>Sub Main's steps up to the licence check; then login's passphrase.</summary>
    Private Sub StartLikeMain()
        ProgramStart.StartLikeMain(False)
        g_LoginPass = PASS
        g_Password = "k" & PASS
    End Sub

    Private Sub StartMain()
        StartLikeMain()
        frmMain1 = New frmMain
        frmMain1.Show()
    End Sub

    Private Sub Clean()
        If Directory.Exists(User) Then Directory.Delete(User, True)
        Directory.CreateDirectory(User)
        File.WriteAllText(User() & "account.ini", "[NoOfAccnt]" & vbCrLf & "NoOfAccnt=1" & vbCrLf & "[Accnt1]" & vbCrLf & "Name=Home" & vbCrLf &
                          "[HomeReceive]" & vbCrLf & "Server=127.0.0.1" & vbCrLf & "Port=1110" & vbCrLf)
        File.WriteAllText(User() & "CompressMethod.ste", "1")
        File.Delete(Dir & "started.txt")
        If Not Directory.Exists(Dir & "MSOutlook") Then
            For Each sFile In Directory.GetFiles(Path.GetFullPath(Dir & "../../../../out/mymail/MSOutlook"))
                Directory.CreateDirectory(Dir & "MSOutlook")
                File.Copy(sFile, Dir & "MSOutlook/" & Path.GetFileName(sFile))
            Next
        End If
        frmMain1 = Nothing
        Messages.Clear()
        OnForm = Nothing
    End Sub

    ''' <summary>A script standing for a program started by MelsaNor: it notes "path|arguments".</summary>
    Private Sub StandIn(ByVal sRel As String)
        Directory.CreateDirectory(Path.GetDirectoryName(Dir & sRel))
        File.WriteAllText(Dir & sRel, "#!/bin/sh" & vbLf & "echo ""$0|$*"" >> '" & Dir & "started.txt'" & vbLf)
        Process.Start("chmod", "+x """ & Dir & sRel & """").WaitForExit()
    End Sub

    ''' <summary>
    ''' Runs setup on a UI thread with a message loop whose timer answers dialogs; each step is posted to
    ''' that loop once the step before has shown its message box (max 240 s each, as a slow machine
    ''' takes long to start a helper exe); then the loop ends.
    ''' </summary>
    Private Sub RunSteps(ByVal setup As Action, ByVal ParamArray steps As Action())
        Dim err As Exception = Nothing, ui As Form = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    setup()
                                    Dim closer As New System.Windows.Forms.Timer With {.Interval = 200}
                                    AddHandler closer.Tick, AddressOf AnswerDialogs
                                    closer.Start()
                                    Dim poster As New Form
                                    If poster.Handle <> IntPtr.Zero Then ui = poster
                                    Application.Run()
                                Catch ex As Exception
                                    err = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        For i As Integer = 0 To steps.Length
            Dim limit As DateTime = DateTime.Now.AddSeconds(240)
            While t.IsAlive AndAlso DateTime.Now < limit AndAlso (ui Is Nothing OrElse Messages.Count < i OrElse
                    (frmMain1 IsNot Nothing AndAlso frmMain1.TreeView1.Nodes.Count = 0))
                Thread.Sleep(200)
            End While
            If Not t.IsAlive Then Exit For
            If DateTime.Now >= limit Then Console.WriteLine("step " & i & " timed out; messages: " & String.Join(" | ", Messages))
            ui.BeginInvoke(If(i < steps.Length, steps(i), New Action(AddressOf Application.ExitThread)))
        Next
        If Not t.Join(20000) Then t.Abort()
        If err IsNot Nothing AndAlso TypeOf err IsNot ThreadAbortException Then Throw New Exception("UI thread failed: " & err.ToString(), err)
    End Sub

    ''' <summary>Message boxes are noted and closed; the folder browser gets PickFolder; OnForm acts on the other forms.</summary>
    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType.Name.Contains("MessageBox") Then
                Messages.Add(MessageBoxText(f))
                f.Close()
            ElseIf f.Text = "Browse For Folder" AndAlso PickFolder <> "" Then
                ' Mono's folder browser: My Computer, the disk, each folder of the path, then OK.
                Dim tree As TreeView = f.Controls.OfType(Of TreeView).First()
                Dim node As TreeNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "My Computer")
                Dim parts() As String = PickFolder.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
                node.Expand()
                For Each disk As TreeNode In node.Nodes
                    disk.Expand()
                    If disk.Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = parts(0)) Then node = disk : Exit For
                Next
                For Each part In parts
                    node.Expand()
                    node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
                Next
                tree.SelectedNode = node
                PickFolder = ""
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            ElseIf OnForm IsNot Nothing AndAlso f.Visible AndAlso OnForm(f) Then
                OnForm = Nothing
            End If
        Next
    End Sub

    ''' <summary>Clicks a button later, from the message loop, so that a dialog it opens does not hold up the timer.</summary>
    Private Shared Sub ClickLater(ByVal f As Form, ByVal b As Button)
        f.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
    End Sub

    Private Shared Function Eml(ByVal sSubject As String, ByVal sTo As String) As String
        Return "From: Alice <alice@example.com>" & vbCrLf & "To: " & sTo & vbCrLf & "Subject: " & sSubject & vbCrLf &
               "Date: Tue, 01 Dec 2026 10:00:00 +0000" & vbCrLf & vbCrLf & "Body of " & sSubject & vbCrLf
    End Function

    Private Shared Function NewFolder(ByVal sPath As String) As String
        If Directory.Exists(sPath) Then Directory.Delete(sPath, True)
        Directory.CreateDirectory(sPath)
        Return sPath
    End Function

    Private Function Index(ByVal sFolder As String) As String()
        Dim sFile As String = User() & "Home/" & sFolder & "/" & sFolder & ".ste"
        Return If(File.Exists(sFile), File.ReadAllLines(sFile), New String() {})
    End Function

    <Fact>
    Public Sub ImportEML_ThenExportEML_RoundTripsTheMessages()
        Clean()
        Dim src As String = NewFolder(Dir & "emlin"), dst As String = NewFolder(Dir & "emlout")
        File.WriteAllText(src & "/a.eml", Eml("Report: v1.2?", "bob@example.com, carol@example.com"))
        File.WriteAllText(src & "/b.eml", Eml("Second", "bob@example.com"))
        RunSteps(AddressOf StartMain,
                 Sub()
                     PickFolder = src
                     frmMain1.mnuImportEML.PerformClick()
                 End Sub,
                 Sub()
                     PickFolder = dst
                     OnForm = Function(f)
                                  Dim x = TryCast(f, frmExpOutlookEML)
                                  If x Is Nothing OrElse x.ListView1.Items.Count < 2 Then Return False
                                  x.CheckBox1.Checked = True
                                  ClickLater(x, x.cmdOK)
                                  Return True
                              End Function
                     frmMain1.mnuExportEML.PerformClick()
                 End Sub)
        Assert.StartsWith("2 Email message(s) have been successfully imported", Messages(0))
        ' Each message a new number, zipped with the passphrase (CompressMethod 1), one index line each.
        Dim lines = Index("Inbox")
        Assert.Equal(2, lines.Length)
        Dim line As String = lines.Single(Function(l) l.Contains("<~|!>Report: v1.2?<~|!>"))
        Assert.Contains("<~|!>bob@example.com;carol@example.com<~|!>", line)
        Dim id As String = Split(line, "<~|!>")(0)
        Assert.True(File.Exists(User() & "Home/Inbox/" & id & ".zip"))
        Assert.False(File.Exists(User() & "Home/Inbox/" & id & ".eml"))
        ' Unzipped into the chosen folder under the subject, made a valid file name.
        Assert.StartsWith("2 Email message(s) have been successfully exported", Messages(1))
        Assert.Equal(File.ReadAllText(src & "/a.eml"), File.ReadAllText(dst & "/Report v12.eml"))
        Assert.Equal(File.ReadAllText(src & "/b.eml"), File.ReadAllText(dst & "/Second.eml"))
    End Sub
    ''' <summary>
    ''' Clicks, from another thread, a control of a helper program's window on the display: Mono names each
    ''' control's X window by its text, so xdotool finds it by name (waiting up to 180 s for it to show).
    ''' </summary>
    Private Shared Sub XClick(ByVal sText As String, Optional ByVal iWait As Integer = 0)
        Dim limit As DateTime = DateTime.Now.AddSeconds(180), w As String = ""
        While w = "" AndAlso DateTime.Now < limit
            Thread.Sleep(300)
            Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ""^" & sText & "$""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            w = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
        End While
        If w = "" Then Exit Sub
        Thread.Sleep(iWait)
        Process.Start("xdotool", "mousemove --window " & w.Split(ChrW(10)).Last() & " 4 4 click 1").WaitForExit()
    End Sub

    <Fact>
    Public Sub ImportMSOutlook_ThenAgain_ThenExportMSOutlook()
        Clean()
        ' The Outlook stand-in's store (Session.vb): store folder, mail folders, an item per .eml file named by its ENTRYID.
        Dim store As String = NewFolder(Dir & "olstore"), store2 As String = NewFolder(Dir & "olstore2")
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", store)
        For Each sStore In {store, store2}
            Directory.CreateDirectory(sStore & "/Personal Folders/Inbox")
            Directory.CreateDirectory(sStore & "/Personal Folders/Sent Items")
        Next
        File.WriteAllText(store & "/Personal Folders/Inbox/m1.eml", Eml("From Outlook", "bob@example.com"))
        File.WriteAllText(store & "/Personal Folders/Sent Items/m2.eml", Eml("Sent from Outlook", "carol@example.com"))
        RunSteps(AddressOf StartMain,
                 Sub()
                     ' ImpMSOutlook.exe lists the store's items (on its first timer tick, after it shows): the
                     ' user ticks them all and clicks OK.
                     Dim t As New Thread(Sub()
                                             XClick("Import all mail messages from Microsoft Outlook", 5000)
                                             XClick("&OK", 500)
                                         End Sub)
                     t.Start()
                     frmMain1.mnuImportMSOutlook.PerformClick()
                 End Sub,
                 Sub()
                     ' A second import: every ENTRYID is in MsMsg.ste, so ImpMSOutlook.exe has nothing to list.
                     Dim t As New Thread(Sub() XClick("OK", 500))
                     t.Start()
                     frmMain1.mnuImportMSOutlook.PerformClick()
                     Messages.Add("second import closed")
                 End Sub,
                 Sub()
                     ' Export of the Sent Items folder's messages, all ticked, into another store.
                     Environment.SetEnvironmentVariable("OUTLOOK_STORE", store2)
                     frmMain1.TreeView1.SelectedNode = Node("Sent Items")
                     OnForm = Function(f)
                                  Dim x = TryCast(f, frmExpOutlook)
                                  If x Is Nothing OrElse x.ListView1.Items.Count < 1 Then Return False
                                  x.CheckBox1.Checked = True
                                  ClickLater(x, x.cmdOK)
                                  Return True
                              End Function
                     frmMain1.mnuExportMSOutlook.PerformClick()
                     Messages.Add("export started")
                 End Sub)
        Assert.StartsWith("2 Email message(s) have been successfully imported from Microsoft Outlook", Messages(0))
        Assert.Equal("second import closed", Messages(1))
        ' Each message in the account's folder of the same name, once, zipped; the ENTRYIDs recorded.
        Dim inbox = Index("Inbox"), sent = Index("Sent Items")
        Assert.Equal(1, inbox.Length)
        Assert.Contains("<~|!>From Outlook<~|!>", inbox(0))
        Assert.True(File.Exists(User() & "Home/Inbox/" & Split(inbox(0), "<~|!>")(0) & ".zip"))
        Assert.Equal(1, sent.Length)
        Assert.Contains("<~|!>Sent from Outlook<~|!>", sent(0))
        Assert.Equal({"m1deml", "m2deml"}, File.ReadAllLines(User() & "MsMsg.ste"))
        ' ExpMSOutlook.exe, given the ticked message (zipped) and the passphrase, files it in the folder of that name.
        XClick("OK")
        Dim items As String() = {}
        Dim limit As DateTime = DateTime.Now.AddSeconds(90)
        While items.Length = 0 AndAlso DateTime.Now < limit
            Thread.Sleep(300)
            items = Directory.GetFiles(store2 & "/Personal Folders/Sent Items", "*.eml")
        End While
        Assert.Equal(1, items.Length)
        Assert.Contains("Subject: Sent from Outlook", File.ReadAllText(items(0)))
        Assert.Empty(Directory.GetFiles(store2 & "/Personal Folders/Inbox"))
    End Sub

    <Fact>
    Public Sub AddressBook_AddContact_AndCompletionFromEmailSte()
        Clean()
        StandIn("myaddrbook/myaddrbook.exe")
        StandIn("myaddrbook/AddContact.exe")
        File.WriteAllText(Dir & "myaddrbook/email.ste", "1,bob@example.com" & vbCrLf & "2,carol@example.com" & vbCrLf)
        Dim completed As String = ""
        RunSteps(AddressOf StartMain,
                 Sub()
                     frmMain1.mnuAddrBook.PerformClick()
                     ' A double click on an address of the preview's To line, then Add to Address Book.
                     frmMain1.txtTo.Text = "Bob <bob@example.com>; carol@example.com"
                     frmMain1.txtTo.SelectionStart = 3
                     GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmMain1.txtTo, {EventArgs.Empty})
                     frmMain1.CMenuAddAddr.PerformClick()
                     ' Typing "ca" into a new mail's To completes it from the address book's email.ste.
                     Dim m As New frmMail
                     m.Show()
                     m.txtTo.Focus()
                     m.txtTo.SelectedText = "ca"
                     completed = m.txtTo.Text
                     Messages.Add("done")
                 End Sub)
        Dim limit As DateTime = DateTime.Now.AddSeconds(60)
        While Started().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length < 2 AndAlso DateTime.Now < limit
            Thread.Sleep(200)
        End While
        Assert.Contains(Dir & "myaddrbook/myaddrbook.exe|" & vbLf, Started())
        Assert.Contains(Dir & "myaddrbook/AddContact.exe|bob@example.com" & vbLf, Started())
        Assert.Equal("carol@example.com", completed)
    End Sub

    <Fact>
    Public Sub Login_WithOldMailToConvert_HandsThePassphraseToConvertMailData()
        Clean()
        StandIn("Convert/ConvertMailData.exe")
        File.WriteAllText(Dir & "Convert/Cont736134.ste", New clsEncDecString().EncryptString128Bit("continue", CONVERT_KEY) & vbCrLf)
        File.WriteAllText(Dir & "bp.ste", DigestStrToHexStr(New frmLogin().SECERT_KEY & PASS) & vbCrLf)
        Dim login As frmLogin = Nothing
        RunSteps(Sub()
                     StartLikeMain()
                     login = New frmLogin
                     login.Show()
                 End Sub,
                 Sub()
                     login.txtpass.Text = PASS
                     login.cmdOK.PerformClick()
                     Messages.Add("login ended")   ' no message box: the loop need not wait for one
                 End Sub)
        File.Delete(Dir & "bp.ste")
        Dim limit As DateTime = DateTime.Now.AddSeconds(60)
        While Started() = "" AndAlso DateTime.Now < limit
            Thread.Sleep(200)
        End While
        ' Accounts exist and Cont736134 says "continue": the passphrase goes encrypted to the
        ' converter, which is started, and MelsaNor ends without its main window.
        Dim handed As String = File.ReadAllLines(Dir & "Convert/Da736134.ste")(0)
        Directory.Delete(Dir & "Convert", True)      ' a later login must not convert again
        Assert.Equal(Dir & "Convert/ConvertMailData.exe|" & vbLf, Started())
        Assert.Equal(PASS, New clsEncDecString().DecryptString128Bit(handed, CONVERT_KEY))
        Assert.Null(frmMain1)
    End Sub
End Class
