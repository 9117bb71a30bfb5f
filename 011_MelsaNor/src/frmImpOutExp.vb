' Imports email messages produced by a separate helper program: the helper writes .eml files into
' a temporary folder under the user's Documents folder, and each file is then copied into the
' active account's Inbox, optionally compressed, and registered through
' frmMain1.UpdateMailContent. Control runs from Load to Timer1_Tick, which prepares the folder and
' a one-line handoff file and then starts a worker thread. The worker runs the helper, waits for
' it to exit and reads the handoff file back: "Done" starts the copy loop on the UI thread, any
' other text cancels, and a missing file closes the form. The copy loop raises Completed, and
' EvntCompleted reports the count and closes the form. The cancel button, the loop and the worker
' share boolCancel, StartImport and myProcess.
Imports EAGetMail

Public Class frmImpOutExp
    ''' <summary>
    ''' Holds the folder the helper fills with .eml files; it is recreated on each run and deleted
    ''' after the import or on cancel.
    ''' </summary>
    Dim MelsaNorTempFolder As String
    Dim TimeCount As Integer
    ''' <summary>
    ''' The handoff file: its first line first passes the folder path to the helper, and afterwards
    ''' is read back for the status words "Done" and "Progress".
    ''' </summary>
    Dim ImpEmlPath As String
    Dim boolCancel As Boolean
    Dim NumMailImport As Integer = 0
    ''' <summary>
    ''' True only while the copy loop runs, so a cancel click either closes at once or leaves the
    ''' loop to stop itself.
    ''' </summary>
    Dim StartImport As Boolean
    ''' <summary>
    ''' Kept at form level so CloseWins can kill the helper from the cancel path while the worker
    ''' thread waits on it.
    ''' </summary>
    Dim myProcess As Process = Nothing
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' The timer is switched off first so this setup runs once per form load.
        Timer1.Enabled = False
        StartImport = False
        MelsaNorTempFolder = New IO.DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)).FullName & "\MelsaNorMailTemp3"
        ' Leftover files from an earlier run are removed so they are not imported again.
        If FolderExists(MelsaNorTempFolder) Then
            Dim di As New IO.DirectoryInfo(MelsaNorTempFolder)
            di.Delete(True)
        End If
        MkDir(MelsaNorTempFolder)
        ImpEmlPath = Application.StartupPath & "\MSOutlookExp\ImpEmlPath" & g_DataFileExtension
        ' The file is deleted before opening it for append, so it ends up holding exactly one
        ' line, the folder path.
        If FileExists(ImpEmlPath) Then
            IO.File.Delete(ImpEmlPath)
        End If
        Dim sw3 As New IO.StreamWriter(ImpEmlPath, True)
        sw3.WriteLine(MelsaNorTempFolder)
        sw3.Close()
        If FileExists(Application.StartupPath & "\MSOutlookExp\ImpOutlookExp.exe") Then
            boolCancel = False
            NumMailImport = 0
            TimeCount = 0
            AddHandler Completed, AddressOf EvntCompleted
            ' The helper runs on a separate thread because WaitForExit blocks, and the form has to
            ' stay responsive to Cancel.
            Dim thread1 As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GetDataImpEmlPath))
            thread1.Start()
        Else
            MsgBox("Missing " & Application.StartupPath & "\MSOutlookExp\ImpOutlookExp.exe", MsgBoxStyle.Critical)
        End If
    End Sub
    Private Sub FileExecuteTilFinishLocal(ByVal FilePath As String)
        On Error Resume Next
        ' Blocks until the helper exits; if Start fails, Resume Next lets the method return right
        ' away.
        myProcess = Process.Start(FilePath)
        myProcess.WaitForExit()
        If Not myProcess Is Nothing Then
            myProcess.Close()
        End If
    End Sub
    Function killProcess(ByVal exeName As String)
    End Function
    Function FindWinTitle(ByVal WinTitle As String) As Boolean
    End Function
    ''' <summary>
    ''' Kills the process in myProcess and clears the field, so a second call does nothing.
    ''' </summary>
    Private Sub CloseWins(ByVal WinTitle As String)
        On Error Resume Next
        If Not myProcess Is Nothing Then
            myProcess.Kill()
            myProcess = Nothing
        End If
    End Sub
    ''' <summary>
    ''' When the handoff file reads "Progress", the form only closes; otherwise the helper is killed
    ''' and the temp folder and handoff file are removed.
    ''' </summary>
    Private Sub CloseAll()
        Timer2.Enabled = False
        ' No error trap here: if the file is missing, the exception goes back to cmdCancel_Click,
        ' whose Resume Next still reaches Me.Close.
        Dim tr As New IO.StreamReader(ImpEmlPath)
        Dim ImpEmlPathProcessing As String = tr.ReadLine
        tr.Close()
        tr = Nothing
        If Trim(ImpEmlPathProcessing) = "Progress" Then
            Timer2.Enabled = False
            Me.Close()
            Exit Sub
        End If
        CloseWins("Import Outlook Express Eml" & " " & "(01/05)")
        If FolderExists(MelsaNorTempFolder) Then
            Dim di As New IO.DirectoryInfo(MelsaNorTempFolder)
            di.Delete(True)
        End If
        If FileExists(ImpEmlPath) Then
            IO.File.Delete(ImpEmlPath)
        End If
    End Sub
    Private Sub GetDataImpEmlPath()
        ' A cancel closes the window while the helper runs; the calls to it below then fail and are skipped.
        On Error Resume Next
        FileExecuteTilFinishLocal(Application.StartupPath & "\MSOutlookExp\ImpOutlookExp.exe")
        If FileExists(ImpEmlPath) Then
            Dim tr3 As New IO.StreamReader(ImpEmlPath)
            Dim ImpEmlPathOK As String = tr3.ReadLine
            tr3.Close()
            tr3 = Nothing
            If Trim(ImpEmlPathOK) = "Done" Then
                ' The import touches controls, so it is marshaled to the UI thread and the worker
                ' waits for it to finish.
                Me.Invoke(New MethodInvoker(AddressOf ImpMSOutlookExp))
            Else
                ' Any first line other than "Done" counts as a cancel; because StartImport is
                ' still False, this runs CloseAll.
                Me.Invoke(New EventHandler(AddressOf cmdCancel_Click), New Object() {Nothing, Nothing})
            End If
        Else
            Me.Invoke(New MethodInvoker(AddressOf Me.Close))
        End If
    End Sub
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Enabled = False
    End Sub
    Private Sub EvntCompleted()
        ' Raised on the import/export thread: the form is hidden, told and closed on its own thread.
        If Me.InvokeRequired Then Me.BeginInvoke(New MethodInvoker(AddressOf EvntCompleted)) : Exit Sub
        On Error Resume Next
        Me.Hide()
        Dim MainMesg As String
        If Trim(LoadAString(745)) <> "" Then
            MainMesg = LoadAString(745)
        Else
            MainMesg = "Email message(s) have been successfully imported from Microsoft Outlook Express."
        End If
        ' The count comes first in the message, for example 3 gives "3 Email message(s) have
        ' been…"; resource 745 replaces the English text when it is not blank.
        MsgBox(NumMailImport & " " & MainMesg, MsgBoxStyle.Information)
        Me.Close()
    End Sub
    Private Event Completed()
    Private Sub ImpMSOutlookExp()
        ' Returning here raises no Completed, so the form stays open.
        If Not FolderExists(MelsaNorTempFolder) Then
            Exit Sub
        End If
        StartImport = True
        Dim CountMailProgress As Integer = 0
        ProgressBar1.Visible = True
        Dim FilePath, FilePath2, filename As String
        Dim tmpZipCom As Boolean
        For Each FilePath In System.IO.Directory.GetFiles _
                (MelsaNorTempFolder, "*.eml")
            ' Cancel jumps past StartImport = False straight to the cleanup.
            If boolCancel Then GoTo FinishImport
            ' DoEvents lets a Cancel click be handled between files.
            System.Windows.Forms.Application.DoEvents()
            CountMailProgress += 1
            ' The bar wraps: with a Maximum of 100, the 101st file sets it back to 1.
            If CountMailProgress > ProgressBar1.Maximum Then CountMailProgress = 1
            ProgressBar1.Value = CountMailProgress
            If FileExists(FilePath) Then
                filename = GetMsgNum()
                FilePath2 = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ActiveAccntPos) & "\Inbox\" & filename & ".eml"
                Try
                    tmpZipCom = False
                    Try
                        ' Copy does not overwrite, so an existing target throws; that error stops
                        ' the whole import instead of skipping the file.
                        IO.File.Copy(FilePath, FilePath2) 'copy file
                        ' Mode 1 zips with the login password, mode 2 zips without one, and any
                        ' other value leaves the copy plain; after a successful zip the plain copy
                        ' is wiped, and tmpZipCom records that.
                        Select Case g_CompressMail
                            Case 1
                                If zipfile(FilePath2, g_LoginPass) Then
                                    STWipe(FilePath2)
                                    tmpZipCom = True
                                End If
                            Case 2
                                If zipfile(FilePath2, "") Then
                                    STWipe(FilePath2)
                                    tmpZipCom = True
                                End If
                            Case 3 'No
                        End Select
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical)
                        boolCancel = True
                        GoTo FinishImport
                    End Try
                    Dim oMail As New Mail("YOUR-EAGETMAIL-LICENSE-CODE")
                    ' Headers are read from the temp file, because the Inbox copy may already be
                    ' zipped and wiped.
                    oMail.Load(FilePath, True)
                    Dim MailTo As String = ""
                    ' Recipients are joined with ";" and the trailing separator is removed, so a
                    ' and b become "a;b".
                    For i As Integer = oMail.To.GetLowerBound(0) To oMail.To.GetUpperBound(0)
                        MailTo = MailTo & oMail.To.GetValue(i).ToString & ";"
                    Next
                    If Strings.Right(MailTo, 1) = ";" Then MailTo = Strings.Left(MailTo, Len(MailTo) - 1)
                    Dim HasAttach As String = "0" 'HasAttach-"1"-true; "0"-false
                    If oMail.Attachments.Length > 0 Then
                        HasAttach = "1"
                    End If
                    ' The date uses the "r" (RFC1123) pattern and the size is the source file's
                    ' length; only a True result increases the count.
                    If frmMain1.UpdateMailContent("Inbox", ActiveAccntPos, oMail.From.ToString, oMail.Subject.ToString, oMail.ReceivedDate.GetDateTimeFormats("r"c)(0).ToString, FileLen(FilePath), filename, MailTo, "1", HasAttach, True, tmpZipCom, 0) Then
                        NumMailImport += 1
                    End If
                    oMail.Clear()
                    oMail = Nothing
                Catch ex As Exception
                    MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmImpOutExp-ImpOutExp")
                End Try
            End If
        Next
        StartImport = False
' Reached both when the loop ends and when it is cancelled, so the folder is always removed and
' Completed is always raised from here.
FinishImport:
        ProgressBar1.Visible = False
        If Trim(MelsaNorTempFolder) <> "" Then
            If FolderExists(MelsaNorTempFolder) Then
                Dim di As New IO.DirectoryInfo(MelsaNorTempFolder)
                di.Delete(True)
            End If
        End If
        RaiseEvent Completed()
    End Sub
    Private Sub frmImpOutExp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
        ' The real work starts in Timer1_Tick, after Load has returned.
        Timer1.Enabled = True
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        boolCancel = True
        ' During the import only the flag is set; the loop stops at its next file.
        If StartImport = False Then
            CloseAll()
            Me.Close()
        End If
    End Sub
    Private Sub LoadCaption()
        On Error Resume Next
        ' Each caption is replaced only when its resource string is not blank.
        If Trim(LoadAString(259)) <> "" Then Me.Text = LoadAString(259)
        If Trim(LoadAString(744)) <> "" Then lbTitle.Text = LoadAString(744) & " ..."
        If Trim(LoadAString(144)) <> "" Then cmdCancel.Text = LoadAString(144)
        ' The language IDs "0804" and "0404" get size-9 fonts; all other languages get size 8.
        Select Case szLangid
            Case "0804", "0404"
                lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select
    End Sub
End Class
