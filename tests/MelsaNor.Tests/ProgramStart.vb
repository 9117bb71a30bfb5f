Imports System.Threading
Imports MelsaNor

''' <summary>Sub Main's steps up to the licence check (without the single-instance mutex and End), and a login with a step runner, shared by the test classes.</summary>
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

    ''' <summary>Texts of the message boxes that RunLoggedIn closed, in order.</summary>
    Public Messages As New List(Of String)
    ''' <summary>Called for each open window while a modal one runs (the steps wait meanwhile).</summary>
    Public OnDialog As Action(Of Form)

    ''' <summary>A message box's text: Mono's box draws its text itself, from a field of its own.</summary>
    Public Function MessageBoxText(ByVal f As Form) As String
        Return CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f))
    End Function

    Public Function OpenForm(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T AndAlso f.Visible Then Return DirectCast(f, T)
        Next
        Return Nothing
    End Function

    ''' <summary>The tree node of a folder of the first account, in the main window or in tree (a folder dialog's).</summary>
    Public Function Node(ByVal folder As String, Optional ByVal tree As TreeView = Nothing) As TreeNode
        Return If(tree, frmMain1.TreeView1).Nodes(0).Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) CStr(n.Tag) = folder & "@1")
    End Function

    ''' <summary>File > New Mail: frmMail for the account shown in the tree, filled in (a step then sends it).</summary>
    Public Function Compose(ByVal subject As String, ByVal body As String) As frmMail
        frmMain1.mnuNewMail.PerformClick()
        Dim frm As frmMail = OpenForm(Of frmMail)()
        frm.txtTo.Text = ADDR
        frm.txtSubject.Text = subject
        frm.m_htmlDoc.body.innerHTML = body
        Return frm
    End Function

    ''' <summary>
    ''' Logs in through frmLogin with pass (trial unless licensed is set), waits for the main window, runs
    ''' the steps in turn (a step returns True when done), then closes the other windows and the main window,
    ''' on the tests' UI thread, within seconds. Message boxes are closed and their text kept in Messages.
    ''' The loop is pumped here, so it does not wait for Application.ExitThread's quit.
    ''' </summary>
    Public Sub RunLoggedIn(ByVal licensed As Boolean, ByVal pass As String, ByVal seconds As Integer, ParamArray steps() As Func(Of Boolean))
        Dim err As Exception = Nothing, stepNo As Integer = -1
        Dim ran As Boolean = UiThread.Run(Sub()
                                Try
                                    frmMain1 = Nothing
                                    frmFindMsg1 = Nothing
                                    StartLikeMain(licensed)
                                    Dim login As New frmLogin
                                    File.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "bp.ste", DigestStrToHexStr(login.SECERT_KEY & pass) & vbCrLf)
                                    login.Show()
                                    login.txtpass.Text = pass
                                    login.cmdOK.PerformClick()
                                    Dim closer As New System.Windows.Forms.Timer With {.Interval = 200}
                                    AddHandler closer.Tick, Sub()
                                                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                                    If OnDialog IsNot Nothing AndAlso f.Visible Then OnDialog(f)
                                                                    If f.IsDisposed Then Continue For
                                                                    If f.GetType.Name.Contains("MessageBox") Then
                                                                        SyncLock Messages
                                                                            Messages.Add(MessageBoxText(f))
                                                                        End SyncLock
                                                                        f.Close()
                                                                    End If
                                                                Next
                                                            End Sub
                                    closer.Start()
                                    Dim deadline As Date = Now.AddSeconds(seconds)
                                    Do While Now < deadline AndAlso Not (stepNo = steps.Length AndAlso frmMain1.IsDisposed)
                                        Application.DoEvents()
                                        Thread.Sleep(50)
                                        If stepNo = -1 Then
                                            If frmMain1 IsNot Nothing AndAlso frmMain1.TreeView1.SelectedNode IsNot Nothing Then stepNo = 0
                                        ElseIf stepNo < steps.Length Then
                                            If steps(stepNo)() Then stepNo += 1
                                            If stepNo = steps.Length Then
                                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                    If f IsNot frmMain1 AndAlso f.Visible Then f.Close()
                                                Next
                                                frmMain1.Close()
                                            End If
                                        End If
                                    Loop
                                    Application.DoEvents()      ' takes up the quit that the main window's close posted
                                    closer.Stop()
                                Catch ex As Exception
                                    err = ex
                                End Try
                            End Sub, (seconds + 10) * 1000)
        If err IsNot Nothing Then Throw New Exception("UI thread failed at step " & stepNo & ": " & err.ToString(), err)
        Assert.True(ran AndAlso stepNo = steps.Length AndAlso frmMain1.IsDisposed, "run stopped at step " & stepNo & " of " & steps.Length & "; messages: " & String.Join(" | ", Messages))
    End Sub
End Module
