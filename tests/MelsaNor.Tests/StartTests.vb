Imports MelsaNor

' The start of the program (Sub Main's trial path) under Xvfb: reminder > Continue Trial > login >
' main window. Each test runs its own message loop on an STA thread; a timer closes message boxes
' and the modal account window and takes the next step.
Public Class StartTests
    ''' <summary>
    ''' The passphrase is stored on the first run and typed on the later ones.
    ''' </summary>
    Private Const PASS As String = "passphrase1"
    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' The tests branch on whether bp.ste exists. Without it the login asks for a new passphrase,
    ''' and with it the login asks for the stored one.
    ''' </summary>
    Private Function BpFile() As String
        Return Dir & "bp.ste"
    End Function

    ''' <summary>The program's start up to the licence check, with the user folder made as Sub Main makes it.</summary>
    Private Sub StartLikeMain()
        ProgramStart.StartLikeMain(False)
        ' The user folder is created only if it is missing.
        If Not FolderExists(Application.StartupPath & "\" & UserFolder) Then MkDir(Application.StartupPath & "\" & UserFolder)
    End Sub

    ''' <summary>Runs a message loop whose timer runs setup, then stepper until it answers True; True when the loop ended (max 60 s).</summary>
    Private Function RunLoop(ByVal setup As Action, ByVal stepper As Func(Of Boolean)) As Boolean
        Return UiThread.Run(
            Sub()
                ' started makes setup run only on the first tick. finished ends the outer Do loop.
                Dim started, finished As Boolean
                ' Two timers: a timer does not tick again while its own Tick runs (a modal box).
                Dim closer As New System.Windows.Forms.Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                ' Forms owned by another thread are skipped. The
                                                ' account manager is closed along with message
                                                ' boxes, so the start continues to the main window.
                                                If Not f.InvokeRequired AndAlso (f.GetType.Name.Contains("MessageBox") OrElse TypeOf f Is frmManageAccount) Then f.Close()
                                            Next
                                        End Sub
                Dim tm As New System.Windows.Forms.Timer With {.Interval = 300}
                AddHandler tm.Tick, Sub()
                                        If Not started Then
                                            started = True
                                            setup()
                                        ElseIf stepper() Then
                                            ' Both timers stop before finished is set, so no later
                                            ' tick acts on a run that has ended.
                                            tm.Stop() : closer.Stop() : finished = True
                                        End If
                                    End Sub
                closer.Start() : tm.Start()
                Do   ' a quit that a loop on another thread left in this queue must not end the run early
                    Application.Run()
                Loop Until finished
            End Sub, 60000)
    End Function

    Private Sub Clean()
        ' Deleting bp.ste and Default makes each test start as a first run.
        If File.Exists(BpFile) Then File.Delete(BpFile)
        If Directory.Exists(Dir & "Default") Then Directory.Delete(Dir & "Default", True)
        frmMain1 = Nothing
    End Sub

    <Fact>
    Public Sub TrialStart_NewPassphrase_ReachesMainWindow_AndClosingEndsTheProgram()
        Clean()
        Dim licence As Integer = -99, tree As String = "", folder As String = "", settled As Boolean
        Dim ended As Boolean = RunLoop(
            Sub()
                StartLikeMain()
                ' The licence is checked after start-up and is expected to be 0 for a trial.
                licence = myLicense.CheckLicense
                Dim frm As New frmreminder
                frm.Show()
            End Sub,
            Function()
                Dim rem1 = OpenForm(Of frmreminder)()
                ' Each tick deals with the window in front: the reminder continues the trial, and
                ' the login gets a new or stored passphrase. Returning False lets the next tick
                ' look again.
                If rem1 IsNot Nothing Then rem1.cmdTesting.PerformClick() : Return False
                Dim login = OpenForm(Of frmLogin)()
                If login IsNot Nothing Then
                    If Not File.Exists(BpFile) Then
                        login.txtpass0.Text = PASS : login.txtpass1.Text = PASS
                        login.cmdApply.PerformClick()
                    Else
                        login.txtpass.Text = PASS
                        login.cmdOK.PerformClick()
                    End If
                    Return False
                End If
                ' settled is reset whenever the main window is missing, the manager is open or the
                ' tree is empty. The tree is read only on the second ready tick in a row.
                If frmMain1 Is Nothing OrElse frmManageAccount1 IsNot Nothing OrElse frmMain1.TreeView1.Nodes.Count = 0 Then settled = False : Return False
                If Not settled Then settled = True : Return False
                Dim acc As TreeNode = frmMain1.TreeView1.Nodes(0)
                ' Gives the account node's text and its children's tags, such as
                ' "Account:Inbox@1,Outbox@1".
                tree = acc.Text & ":" & String.Join(",", acc.Nodes.Cast(Of TreeNode).Select(Function(n) CStr(n.Tag)))
                folder = ActiveFolder & "@" & ActiveAccntPos
                ' Closing the main window must end Application.Run by itself, and ended asserts
                ' that it did.
                frmMain1.Close()
                Return True
            End Function)
        Assert.Equal(0, licence)
        Assert.Equal(DigestStrToHexStr(New frmLogin().SECERT_KEY & PASS), File.ReadAllText(BpFile).Trim())
        Assert.Equal("Account:Inbox@1,Outbox@1,Sent Items@1,Trash@1,Drafts@1", tree)
        Assert.Equal("Inbox@1", folder)
        Assert.True(ended, "closing the main window must end the message loop")
    End Sub

    <Fact>
    Public Sub Login_WrongPassphrase_IsRefused()
        Clean()
        ' A stored digest makes the login ask for the existing passphrase.
        File.WriteAllText(BpFile, DigestStrToHexStr(New frmLogin().SECERT_KEY & PASS) & vbCrLf)
        Dim login As frmLogin = Nothing, tried As Boolean, stillOpen As Boolean
        RunLoop(
            Sub()
                StartLikeMain()
                login = New frmLogin
                login.Show()
            End Sub,
            Function()
                If Not tried Then
                    tried = True
                    login.txtpass.Text = "wrongpass1"
                    login.cmdOK.PerformClick()
                    Return False
                End If
                stillOpen = login.Visible
                login.Close()
                ' With no main window, nothing else ends Application.Run here.
                Application.ExitThread()
                Return True
            End Function)
        Assert.True(stillOpen)
        Assert.Null(frmMain1)
        ' The refused entry is expected to be cleared from the box.
        Assert.Equal("", login.txtpass.Text)
    End Sub

    <Fact>
    Public Sub Login_ShortNewPassphrase_IsNotStored()
        Clean()
        RunLoop(
            Sub()
                StartLikeMain()
                Dim login As New frmLogin
                login.Show()
                ' "short1" has six characters, and the test expects no bp.ste afterwards.
                login.txtpass0.Text = "short1" : login.txtpass1.Text = "short1"
                login.cmdApply.PerformClick()
            End Sub,
            Function()
                Application.ExitThread()
                Return True
            End Function)
        Assert.False(File.Exists(BpFile))
    End Sub

    <Fact>
    Public Sub Licence_WithoutDevice_StaysTrial_AndRefusesAKey()
        Dim lic As New CLicense
        ' Activation is tried with a key that must be refused, leaving the licence in trial.
        lic.TempLicenseKey = "ABCD1234EFGH5678"
        Assert.NotEqual(1, lic.ActivateLicense())
        Assert.False(lic.Activated)
        Assert.Equal(0, lic.CheckLicense())
    End Sub

    <Fact>
    Public Sub EncryptedFile_OpensOnlyWithItsPassphrase()
        Dim src As String = Path.Combine(Dir, "enc-src.ini"), enc As String = src & ".stp", dec As String = src & ".out"
        For Each f In {enc, dec}
            If File.Exists(f) Then File.Delete(f)
        Next
        File.WriteAllText(src, "[NoOfAccnt]" & vbCrLf & "NoOfAccnt=1" & vbCrLf)
        Dim c As New clsEncDecString
        c.EncryptFile128Bit(src, enc, "key-one-123")
        ' The encrypted bytes must differ from the source.
        Assert.NotEqual(File.ReadAllBytes(src), File.ReadAllBytes(enc))
        c.DecryptFile128Bit(enc, dec, "key-two-456")
        ' A wrong key must give either no file or text other than the source.
        Assert.False(File.Exists(dec) AndAlso File.ReadAllText(dec) = File.ReadAllText(src))
        If File.Exists(dec) Then File.Delete(dec)
        c.DecryptFile128Bit(enc, dec, "key-one-123")
        Assert.Equal(File.ReadAllText(src), File.ReadAllText(dec))
        ' The passphrase handed to the export helper: any letter goes through, a wrong key gives "".
        Dim hidden As String = c.EncryptString128Bit("pässwörd of 25 characters", "3jForExport4&@Lo..")
        Assert.Equal("pässwörd of 25 characters", c.DecryptString128Bit(hidden, "3jForExport4&@Lo.."))
        ' Decrypting with a different key yields "".
        Assert.Equal("", c.DecryptString128Bit(hidden, "key-two-456"))
    End Sub
End Class
