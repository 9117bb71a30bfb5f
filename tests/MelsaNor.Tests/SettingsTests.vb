Imports MelsaNor

' Passphrase, accounts, account test, options, language, skin, help and licence dialogs, run from
' the login or the main window on the shared UI thread. A timer takes one
' step a tick; a step opens a modal window with Click (posted), so the next steps run inside it.
' Message boxes are answered (Answer: OK/Yes when True) and their text kept in Messages.
Public Class SettingsTests
    ''' <summary>
    ''' Passphrase every test logs in with. Prepare stores its digest in bp.ste, and Run's default
    ''' start types it into the login.
    ''' </summary>
    Private Const PASS As String = "passphrase1"
    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' Holds the text of each message box the closer timer finds, in the order found. Steps wait on
    ''' its count to know that a box appeared and was answered, and Prepare clears it.
    ''' </summary>
    Private Messages As New List(Of String)
    ''' <summary>
    ''' The closer timer reads this for each box. True presses OK or Yes, and False closes the box
    ''' without pressing a button. Tests set it just before a click whose box must be confirmed.
    ''' </summary>
    Private Answer As Boolean

    ''' <summary>
    ''' The click is posted, not called, so a modal window the button opens runs its own loop after
    ''' the current tick returns. The timers keep ticking inside that loop. The cast means c must be
    ''' a Button.
    ''' </summary>
    Private Shared Sub Click(ByVal c As Control)
        c.BeginInvoke(New Action(AddressOf DirectCast(c, Button).PerformClick))
    End Sub

    ''' <summary>
    ''' A menu item cannot post a call, so the click goes through the main window's BeginInvoke.
    ''' frmMain1 must already exist.
    ''' </summary>
    Private Shared Sub Click(ByVal m As MenuItem)
        frmMain1.BeginInvoke(New Action(AddressOf m.PerformClick))
    End Sub

    ''' <summary>
    ''' Builds the login's SECERT_KEY followed by the passphrase. The same text gives the bp.ste
    ''' digest and the key for the encrypted files.
    ''' </summary>
    Private Function Key(ByVal p As String) As String
        Return New frmLogin().SECERT_KEY & p
    End Function

    ''' <summary>A fresh Default folder holding one account (plain account.ini: the login encrypts it).</summary>
    Private Sub Prepare(ByVal ParamArray accts() As String)
        ' Deleting the folder first leaves no encrypted list or mail from an earlier test.
        If Directory.Exists(Dir & "Default") Then Directory.Delete(Dir & "Default", True)
        Directory.CreateDirectory(Dir & "Default")
        ' For Prepare("Test") this gives NoOfAccnt=1, then [Accnt1] with Name=Test, then the
        ' sections TestFrom, TestLogon, TestReceive and TestSend. Accounts are numbered from 1.
        Dim ini As New List(Of String) From {"[NoOfAccnt]", "NoOfAccnt=" & accts.Length}
        For i As Integer = 0 To accts.Length - 1
            Dim a As String = accts(i)
            ini.AddRange({"[Accnt" & i + 1 & "]", "Name=" & a, "[" & a & "From]", "Name=Test User", "Email=testuser@localhost",
                "[" & a & "Logon]", "Username=testuser", "Password=testpass", "[" & a & "Receive]", "Server=127.0.0.1", "Port=1110",
                "LeaveMail=1", "[" & a & "Send]", "Server=127.0.0.1", "Port=2525", "LogonPOP=1"})
        Next
        File.WriteAllLines(Dir & "Default\account.ini", ini)
        ' The digest is written with a line break, so readers compare it after Trim.
        File.WriteAllText(Dir & "bp.ste", DigestStrToHexStr(Key(PASS)) & vbCrLf)
        Messages.Clear()
    End Sub

    ''' <summary>
    ''' On the UI thread: Sub Main's trial steps, then start (default: log in to the main window),
    ''' then each step on a timer tick until it answers True; closes what stays open (max 120 s).
    ''' </summary>
    Private Sub Run(ByVal start As Action, ParamArray steps() As Func(Of Boolean))
        ' stepNo is the number of steps finished. -1 means the run is still waiting for the login
        ' to reach the main window, and steps.Length means done or stopped by an exception. err
        ' carries that exception out of the UI thread.
        Dim stepNo As Integer = 0, err As Exception = Nothing
        Dim ok As Boolean = UiThread.Run(
            Sub()
                ' Clearing frmMain1 makes the wait below see only a main window opened in this
                ' run.
                frmMain1 = Nothing
                ProgramStart.StartLikeMain(False)
                If start Is Nothing Then
                    Dim login As New frmLogin
                    login.Show()
                    login.txtpass.Text = PASS
                    login.cmdOK.PerformClick()
                    ' Steps start only after the main window shows a selected tree node (see the
                    ' Tick below). This keeps them from acting on a window that is still being
                    ' built.
                    stepNo = -1
                Else
                    start()
                End If
                ' Two timers: a timer does not tick again while its own Tick runs (a box a step opens).
                Dim closer As New System.Windows.Forms.Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            ' The loop runs over a copy, because answering a box
                                            ' changes OpenForms.
                                            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                If f.GetType.Name.Contains("MessageBox") AndAlso f.Visible Then
                                                    Messages.Add(MessageBoxText(f))
                                                    ' The ampersand is removed, so a caption with an
                                                    ' access-key marker still matches OK or Yes.
                                                    Dim b = f.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = "OK" OrElse x.Text.Replace("&", "") = "Yes")
                                                    If Answer AndAlso b IsNot Nothing Then b.PerformClick() Else f.Close()
                                                End If
                                            Next
                                        End Sub
                Dim tm As New System.Windows.Forms.Timer With {.Interval = 250}
                AddHandler tm.Tick, Sub()
                                        If stepNo = -1 Then
                                            ' The wait ends on the first tick where the main
                                            ' window exists and its tree has a selection.
                                            If frmMain1 IsNot Nothing AndAlso frmMain1.TreeView1.SelectedNode IsNot Nothing Then stepNo = 0
                                        ElseIf stepNo < steps.Length Then
                                            Try         ' under Mono an exception from a tick opens a modal error window
                                                ' A step that returns False runs again on the next
                                                ' tick. Steps can therefore poll for a window or a
                                                ' message, and stepNo moves on only on True.
                                                If steps(stepNo)() Then stepNo += 1
                                            Catch ex As Exception
                                                ' Jumping to steps.Length skips the remaining steps
                                                ' and sends later ticks to the closing branch.
                                                err = ex : stepNo = steps.Length
                                            End Try
                                        Else                ' done: close the windows left open (modal ones first)
                                            ' One form is closed per tick, starting with the last
                                            ' one opened. A modal window therefore closes before
                                            ' the window under it, and the next tick sees the
                                            ' updated list.
                                            For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                                                If f IsNot frmMain1 Then f.Close() : Exit For
                                            Next
                                        End If
                                    End Sub
                closer.Start() : tm.Start()
                Dim deadline As Date = Now.AddSeconds(120)
                ' This loop pumps the messages itself. It ends once every step is done and only
                ' the main window remains open, or after 120 s.
                Do While Now < deadline AndAlso (stepNo < steps.Length OrElse Application.OpenForms.Cast(Of Form).Any(Function(f) f IsNot frmMain1))
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                Loop
                ' The main window gets up to 10 s more to be disposed, so its closing handlers
                ' finish while messages still pump and before the timers stop.
                If frmMain1 IsNot Nothing Then frmMain1.Close()
                Do While Now < deadline.AddSeconds(10) AndAlso frmMain1 IsNot Nothing AndAlso Not frmMain1.IsDisposed
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                Loop
                tm.Stop() : closer.Stop()
                Application.DoEvents()
            End Sub, 150000)
        ' Rethrowing on the test thread makes the step's own exception and stack trace fail the
        ' test.
        If err IsNot Nothing Then Throw New Exception("a step failed: " & err.ToString(), err)
        ' The test also fails when the deadline stopped the run early. The collected box texts
        ' show what the program said.
        Assert.True(ok AndAlso stepNo = steps.Length, "run stopped at step " & stepNo & " of " & steps.Length & "; messages: " & String.Join(" | ", Messages))
    End Sub

    ''' <summary>
    ''' Decrypts stp into a temporary .chk file and returns its text. The result is "" when no
    ''' output file appears.
    ''' </summary>
    Private Function Decrypt(ByVal stp As String, ByVal keyText As String) As String
        Dim outFile As String = stp & ".chk"
        ' A leftover .chk file from an earlier call must not be read as this call's result.
        If File.Exists(outFile) Then File.Delete(outFile)
        Call New clsEncDecString().DecryptFile128Bit(stp, outFile, keyText)
        If Not File.Exists(outFile) Then Return ""
        Dim s As String = File.ReadAllText(outFile)
        File.Delete(outFile)
        Return s
    End Function

    <Fact>
    Public Sub Passphrase_Change_ReencryptsAccountLogonAndMail_AndReset_DeletesUserData()
        Prepare("Test")
        Dim c As New clsEncDecString, ini As String = File.ReadAllText(Dir & "Default\account.ini")
        ' The program reads account.stp encrypted with Key(PASS). The plain text stays in ini and
        ' is later compared with what the new passphrase decrypts.
        c.EncryptFile128Bit(Dir & "Default\account.ini", Dir & "Default\account.stp", Key(PASS))
        File.Delete(Dir & "Default\account.ini")
        Directory.CreateDirectory(Dir & "Default\Test\Inbox")
        File.WriteAllText(Dir & "Default\Test\logonsmtp.ini", "[LogonSMTP]" & vbCrLf & "AccountName=other" & vbCrLf)
        c.EncryptFile128Bit(Dir & "Default\Test\logonsmtp.ini", Dir & "Default\Test\logonsmtp.stp", Key(PASS))
        File.Delete(Dir & "Default\Test\logonsmtp.ini")
        File.WriteAllText(Dir & "Default\Test\Inbox\m1.eml", "Subject: kept" & vbCrLf & vbCrLf & "body")
        ' The mail is kept as the m1.zip that a later step extracts. The plain .eml is deleted so
        ' that only the archive remains.
        Assert.True(zipfile(Dir & "Default\Test\Inbox\m1.eml", PASS))
        File.Delete(Dir & "Default\Test\Inbox\m1.eml")
        Dim login As frmLogin = Nothing, afterChange As String = "", resetOk As Boolean
        Dim acct As String = "", logon As String = "", zipOld As Integer, zipNew As Integer
        Run(Sub()
                login = New frmLogin
                login.Show()
            End Sub,
            Function()
                ' The first attempt gives a wrong old passphrase. The next step waits for the
                ' refusal box before retrying with PASS.
                login.Command1.PerformClick()          ' "change passphrase"
                login.txtPass2.Text = "wrongpass9" : login.txtPass3.Text = "newphrase2" : login.txtPass4.Text = "newphrase2"
                Click(login.cmdApply2)
                Return True
            End Function,
            Function()
                ' The step waits until the refusal was recorded.
                If Messages.Count = 0 Then Return False
                login.txtPass2.Text = PASS
                Click(login.cmdApply2)
                Return True
            End Function,
            Function() Messages.Count > 1 AndAlso login.Panel1.Visible,
            Function()
                ' The results are read before the reset below deletes Default.
                afterChange = File.ReadAllText(Dir & "bp.ste").Trim()
                acct = Decrypt(Dir & "Default\account.stp", Key("newphrase2"))
                logon = Decrypt(Dir & "Default\Test\logonsmtp.stp", Key("newphrase2"))
                ' extractfile returning 1 counts as success. The old passphrase must no longer
                ' open the archive, and the new one must.
                zipOld = extractfile(Dir & "Default\Test\Inbox\m1.zip", PASS)
                zipNew = extractfile(Dir & "Default\Test\Inbox\m1.zip", "newphrase2")
                login.Command1.PerformClick()          ' a new passphrase clears the user data
                login.tabControl1.SelectedIndex = 1
                login.txtpass0.Text = "thirdpass3" : login.txtpass1.Text = "thirdpass3"
                ' True confirms the box that asks before the user data is deleted.
                Answer = True
                Click(login.cmdApply)
                Return True
            End Function,
            Function()
                ' The step ends when Default is gone or after a fourth message. resetOk records
                ' which of the two happened.
                resetOk = Not Directory.Exists(Dir & "Default")
                Return resetOk OrElse Messages.Count > 3
            End Function)
        ' Boxes are closed unanswered again from here on.
        Answer = False
        Assert.Equal(DigestStrToHexStr(Key("newphrase2")), afterChange)
        Assert.Equal(ini, acct)
        Assert.Contains("AccountName=other", logon)
        Assert.NotEqual(1, zipOld)
        Assert.Equal(1, zipNew)
        Assert.True(resetOk, String.Join(" | ", Messages))
        ' After the reset, bp.ste holds the digest of the third passphrase.
        Assert.Equal(DigestStrToHexStr(Key("thirdpass3")), File.ReadAllText(Dir & "bp.ste").Trim())
    End Sub
    <Fact>
    Public Sub Accounts_NewFromManageAccounts_IsStoredAndShown_OthersKeepTheirSignature_RemoveDeletesIt()
        Prepare("Test")
        ' The existing account gets a signature file. A later step checks that adding a second
        ' account leaves act_Signatures for Test unchanged.
        Directory.CreateDirectory(Dir & "Default\Test")
        File.WriteAllText(Dir & "Default\Test\Sig.ste", "Sig of Test")
        Dim man As frmManageAccount = Nothing, stored As String = "", names As String = "", sig As String = "", tree As String = ""
        Dim popDefault As String = "", removed As Boolean
        Run(Nothing,
            Function()
                ' The account manager opens modally, so the next step runs inside its loop.
                Click(frmMain1.mnuAccountSetting)
                Return True
            End Function,
            Function()
                ' OpenForm returns Nothing until the window is up, so the step retries on the next
                ' tick.
                man = OpenForm(Of frmManageAccount)()
                If man Is Nothing Then Return False
                Click(man.cmdNew)
                Return True
            End Function,
            Function()
                Dim s As frmSetting = OpenForm(Of frmSetting)()
                If s Is Nothing Then Return False
                ' The port the default button fills in is recorded before the real test port
                ' replaces it. It is asserted as 110.
                s.cmdPopDefault.PerformClick()
                popDefault = s.txtPOP3Port.Text
                s.txtAccntName.Text = "Second" : s.txtFromName.Text = "Second User" : s.txtFromAddress.Text = "testuser@localhost"
                s.txtUserName.Text = "testuser" : s.txtPassword.Text = "testpass"
                s.txtPop3Server.Text = "127.0.0.1" : s.txtPOP3Port.Text = "1110" : s.txtSMTPServer.Text = "127.0.0.1" : s.txtSMTPPort.Text = "2525"
                ' The stored list counts a second account that has no name.
                File.WriteAllText(Dir & "Default\account.ini", Decrypt(Dir & "Default\account.stp", g_Password).Replace("NoOfAccnt=1", "NoOfAccnt=2"))
                ' The file is encrypted again with g_Password, the key the running program holds,
                ' so the save reads the edited count.
                Call New clsEncDecString().EncryptFile128Bit(Dir & "Default\account.ini", Dir & "Default\account.stp", g_Password)
                File.Delete(Dir & "Default\account.ini")
                Click(s.cmdOK)
                Return True
            End Function,
            Function()
                ' The step waits until the settings window has closed, that is, until the save has
                ' finished.
                If OpenForm(Of frmSetting)() IsNot Nothing Then Return False
                stored = Decrypt(Dir & "Default\account.stp", g_Password)
                ' Skip(1) leaves out the first element of act_AccntName. The expected result is
                ' "Test,Second".
                names = String.Join(",", act_AccntName.Skip(1))
                sig = act_Signatures(Array.IndexOf(act_AccntName, "Test"))
                tree = String.Join(",", frmMain1.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                ' cmdRemove acts on the selected list item, and Answer True confirms its box.
                man.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Second").Selected = True
                Answer = True
                Click(man.cmdRemove)
                Return True
            End Function,
            Function()
                ' The step polls until both the folder and the name are gone.
                removed = Not Directory.Exists(Dir & "Default\Second") AndAlso Not act_AccntName.Contains("Second")
                Return removed
            End Function)
        Answer = False
        Assert.Equal("110", popDefault)
        Assert.Contains("Server=127.0.0.1", stored)
        Assert.Contains("Name=Second", stored)
        Assert.Contains("NoOfAccnt=2", stored)
        Assert.Equal("Test,Second", names)
        Assert.Equal("Sig of Test", sig)
        Assert.Contains("Second", tree)
        Assert.True(removed)
        ' The encrypted list must no longer name the removed account either.
        Assert.DoesNotContain("Second", Decrypt(Dir & "Default\account.stp", g_Password))
    End Sub
    ''' <summary>The servers come from the shipped preset (PopServerSetting.ini). The test ends when the program sets the button from Cancel to its closing caption (a refused logon takes a few seconds).</summary>
    <Fact>
    Public Sub AccountTest_FromSettings_LoopbackPreset_ReceivesAndSendsToItself_AndReportsAWrongPassword()
        Prepare("Test")
        Mailbox()
        Dim st As frmSetting = Nothing, tst As frmAccntTest = Nothing, preset As String = ""
        Dim t0 As Date, goodError As String = Nothing, goodRows As Integer, badError As String = ""
        ' runTest and finished are used twice, once with the right password and once with the
        ' wrong one. runTest clears tst and notes the start time. finished finds the test window
        ' and waits until its button caption leaves "&Cancel", or until 40 s have passed.
        Dim runTest As Func(Of Boolean) = Function()
                                              tst = Nothing : t0 = Now
                                              Click(st.cmdTestAccount)
                                              Return True
                                          End Function
        Dim finished As Func(Of Boolean) = Function()
                                               If tst Is Nothing Then tst = OpenForm(Of frmAccntTest)()
                                               Return tst IsNot Nothing AndAlso (tst.cmdOK.Text <> "&Cancel" OrElse (Now - t0).TotalSeconds > 40)
                                           End Function
        Run(Nothing,
            Function()
                Click(frmMain1.mnuAccountSetting)
                Return True
            End Function,
            Function()
                Dim man = OpenForm(Of frmManageAccount)()
                If man Is Nothing Then Return False
                Click(man.cmdNew)
                Return True
            End Function,
            Function()
                st = OpenForm(Of frmSetting)()
                If st Is Nothing Then Return False
                ' Index 0 picks the first preset. Its fields are joined in the order that the
                ' final assert expects: name, POP server and port, SMTP server and port, then the
                ' three check boxes.
                st.ComboServerSetting.SelectedIndex = 0
                preset = String.Join(",", st.ComboServerSetting.Text, st.txtPop3Server.Text, st.txtPOP3Port.Text, st.txtSMTPServer.Text, st.txtSMTPPort.Text, st.CBoxPOPSSL.Checked, st.CBoxSMTPSSL.Checked, st.CBoxAuth.Checked)
                st.txtAccntName.Text = "Probe" : st.txtFromName.Text = "Probe" : st.txtFromAddress.Text = "testuser@localhost"
                st.txtUserName.Text = "testuser" : st.txtPassword.Text = "testpass"
                Return True
            End Function,
            runTest, finished,
            Function()
                ' The good run's error text and row count (expected 5) are read before the window
                ' closes and the password is changed.
                goodError = tst.txtError.Text : goodRows = tst.ListView1.Items.Count
                tst.Close()
                st.txtPassword.Text = "wrongpass"
                Return True
            End Function,
            Function() OpenForm(Of frmAccntTest)() Is Nothing,
            runTest, finished,
            Function()
                badError = tst.txtError.Text
                Return True
            End Function)
        Assert.Equal("Loopback 127.0.0.1,127.0.0.1,1110,127.0.0.1,2525,False,False,False", preset)
        Assert.Equal("", Trim(goodError))
        Assert.Equal(5, goodRows)
        ' Single requires exactly one mail on the server, and that mail must end with the test
        ' message text.
        Assert.EndsWith("testing account email message.", ServerMail().Values.Single())
        Assert.Contains("Authentication failed", badError)
    End Sub

    <Fact>
    Public Sub Options_Language_Skin_AreStoredAndTakeEffect()
        Prepare("Test")
        ' The current language is saved so that the Finally can restore it even when a step fails.
        Dim lang As String = Dir & "langfile0407.resx", oldLang As String = ModIniFile.GetLanguage
        ' The resource value "0407 Deutsch" is the entry the language step picks from the list.
        Using w As New Resources.ResXResourceWriter(lang)
            w.AddResource("999", "0407 Deutsch")
        End Using
        Directory.CreateDirectory(Dir & "Skins")
        ' Only the stored path is checked, so the file's content does not matter.
        File.WriteAllText(Dir & "Skins\blue.skf", "skin")
        Dim timerOn As Boolean, langSet As String = "", skinSet As String = ""
        Try
            Run(Nothing,
                Function()
                    Click(frmMain1.mnuAccountSetting)
                    Return True
                End Function,
                Function()
                    Dim man = OpenForm(Of frmManageAccount)()
                    If man Is Nothing Then Return False
                    Click(man.cmdOption)
                    Return True
                End Function,
                Function()
                    Dim o = OpenForm(Of frmOptions)()
                    If o Is Nothing Then Return False
                    ' The no-preview choice is expected to be stored as "1" in DownMethod.ste, and
                    ' the 30 in DownAutoTime.ste.
                    o.RadioBNoPreview.Checked = True : o.ChkBoxAutoRecv.Checked = True : o.ComboBoxMin.Text = "30"
                    Click(o.cmdOK)
                    Return True
                End Function,
                Function()
                    If OpenForm(Of frmOptions)() IsNot Nothing Then Return False
                    ' The timer is read after the options window has closed, because saving with
                    ' auto receive on is expected to enable it.
                    timerOn = frmMain1.Timer2RecvAuto.Enabled
                    ' The manager is closed so that the language window opens from the main
                    ' window.
                    OpenForm(Of frmManageAccount)().Close()
                    Click(frmMain1.mnuHelpLanguage)
                    Return True
                End Function,
                Function()
                    Dim l = OpenForm(Of frmLanguage)()
                    If l Is Nothing Then Return False
                    l.cblcid.SelectedIndex = l.cblcid.Items.IndexOf("0407 Deutsch")
                    Click(l.cmdOK)
                    Return True
                End Function,
                Function()
                    If OpenForm(Of frmLanguage)() IsNot Nothing Then Return False
                    langSet = ModIniFile.GetLanguage
                    Dim sk As New frmSkin      ' its menu item stays hidden
                    sk.Show()
                    sk.RadioButtonSkin.Checked = True : sk.ComboBox1.Text = "blue.skf"
                    Click(sk.cmdOK)
                    Return True
                End Function,
                Function()
                    If OpenForm(Of frmSkin)() IsNot Nothing Then Return False
                    ' setting.ini stores the skin as a path relative to the program folder, such
                    ' as "Skins\blue.skf".
                    skinSet = ReadINI("Skin", "SkinFile", "", Dir & "setting.ini")
                    Return True
                End Function)
        Finally
            ' The language, the resource file and the skin entry are put back, so the next test
            ' starts from the defaults.
            SetLanguage(oldLang) : szLangid = oldLang
            File.Delete(lang)
            WriteINI("Skin", "SkinFile", "Skins\default.skf", Dir & "setting.ini")
        End Try
        Dim f As String = Dir & "Default\"
        Assert.Equal("1", File.ReadAllText(f & "DownMethod.ste").Trim())
        Assert.Equal("30", File.ReadAllText(f & "DownAutoTime.ste").Trim())
        Assert.True(timerOn)
        Assert.Equal("0407", langSet)
        Assert.Equal("Skins\blue.skf", skinSet)
    End Sub

    <Fact>
    Public Sub Help_About_Online_What_Features_Update_EndInTheProgramsOwnWindowOrMessage()
        Prepare("Test")
        Dim about As Boolean, counts As New List(Of Integer)
        ' The menu item is fetched through a function, so frmMain1 is read when the step runs; it
        ' is still Nothing while the step list is built. The step notes the message count before
        ' clicking, and answered then waits for one more message.
        Dim menu As Func(Of Func(Of MenuItem), Func(Of Boolean)) =
            Function(m) Function()
                            counts.Add(Messages.Count)
                            Click(m())
                            Return True
                        End Function
        Dim answered As Func(Of Boolean) = Function() Messages.Count > counts.Last
        Run(Nothing,
            Function()
                Click(frmMain1.mnuHelpAbout)
                Return True
            End Function,
            Function()
                Dim a = OpenForm(Of frmAbout)()
                If a Is Nothing Then Return False
                about = True
                a.Close()
                Return True
            End Function,
            menu(Function() frmMain1.mnuHelpOnline), answered,
            menu(Function() frmMain1.mnuHelpWhat), answered,
            menu(Function() frmMain1.mnuHelpFeature), answered,
            menu(Function() frmMain1.mnuHelpCheck), answered)
        Assert.True(about)
        ' At least one help item must end in a box starting with this text.
        Assert.Contains(Messages, Function(m) m.StartsWith("Failure connecting to internet or webserver"))
    End Sub

    <Fact>
    Public Sub Licence_BuyEnterLost_RefusedWithTheProgramsMessage_KeyRetriesStayLimited()
        Prepare("Test")
        ' licOpenAfter is 2 when the licence window is still visible after two activations, and 0
        ' otherwise.
        Dim counts As New List(Of Integer), signInLeft As Boolean = True, lic As frmlicense = Nothing, licOpenAfter As Integer
        Dim menu As Func(Of Func(Of MenuItem), Func(Of Boolean)) =
            Function(m) Function()
                            counts.Add(Messages.Count)
                            Click(m())
                            Return True
                        End Function
        Dim answered As Func(Of Boolean) = Function() Messages.Count > counts.Last
        Run(Nothing,
            menu(Function() frmMain1.mnuLicenseBuy), answered,
            menu(Function() frmMain1.mnuLicenseEnter), answered,
            Function()
                ' Once its box is answered, the Enter item must leave no sign-in window open.
                signInLeft = OpenForm(Of frmSignIn)() IsNot Nothing
                Return True
            End Function,
            menu(Function() frmMain1.mnuLicenseLost), answered,
            Function()
                lic = New frmlicense          ' opened only for an activated licence
                lic.Show()
                lic.txtkey1.Text = "ABCD" : lic.txtkey2.Text = "1234" : lic.txtkey3.Text = "EFGH" : lic.txtkey4.Text = "5678"
                ' Two activations run at once with a key that is refused. The third is posted, and
                ' the steps after it wait for its box and then for the window to hide.
                lic.cmdActivate.PerformClick() : lic.cmdActivate.PerformClick()
                licOpenAfter = If(lic.Visible, 2, 0)
                counts.Add(Messages.Count)
                Click(lic.cmdActivate)
                Return True
            End Function, answered,
            Function() Not lic.Visible)
        Assert.False(signInLeft)
        Assert.Equal(2, licOpenAfter)
        Assert.False(myLicense.Activated)
        ' After all attempts the program must still report trial.
        Assert.Equal(0, myLicense.CheckLicense())
        Assert.True(boolTrial)
    End Sub
End Class
