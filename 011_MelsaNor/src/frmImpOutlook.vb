' Runs an external Outlook import program, then reads the data file it leaves and copies each
' listed .eml message into a folder of the active account, registering every copy with the main
' window. Loading the form starts a one-shot timer, and its tick starts a worker thread so the
' form stays responsive; the worker changes controls only through Invoke. The Cancel button, the
' closing handlers and the worker share the flags boolCancel, CancelCall and StartImport. While
' StartImport is set, a close request only asks the worker to stop. The worker then deletes the
' extracted directory and raises Completed, whose handler reports the count and closes the form.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.IO
Imports EAGetMail

Public Class frmImpOutlook

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Raised by the worker at the end of the import, whether it ran to the end or was cancelled;
    ''' EvntCompleted handles it.
    ''' </summary>
    Private Event Completed()

    ''' <summary>
    ''' Asks the worker to stop; it is checked once per data-file line.
    ''' </summary>
    Dim boolCancel As Boolean
    ''' <summary>
    ''' Counts only the messages that the main window reports as recorded.
    ''' </summary>
    Dim NumMailImport As Integer = 0
    ''' <summary>
    ''' Once set, frmImpOutlook_Closing lets a close go ahead instead of cancelling it and routing
    ''' it through CloseAll.
    ''' </summary>
    Dim CancelCall As Boolean
    ''' <summary>
    ''' While true, CloseAll leaves the form open, so the worker can finish and close it through
    ''' Completed.
    ''' </summary>
    Dim StartImport As Boolean

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next

        ' Disabling the timer first makes the tick run once, so only one worker and one Completed
        ' handler are created.
        Timer1.Enabled = False

        AddHandler Completed, AddressOf EvntCompleted

        Dim threadImpMSOutlook As New Thread(AddressOf ImpMSOutlook)
        threadImpMSOutlook.Start()
    End Sub

    Private Sub EvntCompleted()
        ' Raised on the import/export thread: the form is hidden, told and closed on its own thread.
        If Me.InvokeRequired Then Me.BeginInvoke(New MethodInvoker(AddressOf EvntCompleted)) : Exit Sub
        Dim szTmpLoad As String

        Me.Hide()
        CancelCall = True
        ' Text 747 is used when it is not blank, otherwise the English fallback; the same pattern
        ' recurs for the other captions.
        If Trim(LoadAString(747)) <> "" Then
            szTmpLoad = LoadAString(747)
        Else
            szTmpLoad = "Email message(s) have been successfully imported from Microsoft Outlook."
        End If
        ' For example, 5 imported messages show "5 Email message(s) have been successfully
        ' imported...".
        MsgBox(CStr(NumMailImport) & " " & szTmpLoad, MsgBoxStyle.Information)
        Me.Close()
    End Sub

    Private Sub ImpMSOutlook()
        Dim TmpLine As String, strData As String
        Dim p2 As Integer
        Dim CacheStr As String
        Dim strTmpNum As Integer
        Dim str_Msgnum As String
        Dim CntFolder As String, UID As String
        Dim FilePath As String, MailContent As String
        Dim szDeliverMsgPath As String, PrvFilename As String
        Dim DirPath As String = ""
        Dim MailExt As Boolean
        Dim m_Mail As Mail
        Dim szAttach As String
        Dim iHead As Integer
        Dim szTo As String

        Try
            If boolCancel = False Then
                ' A data file left from an earlier run is deleted first, so the existence check
                ' after the importer exits sees only this run's output.
                If FileExists(Application.StartupPath & "\MSOutlook\ImpData" & g_DataFileExtension) Then
                    File.Delete(Application.StartupPath & "\MSOutlook\ImpData" & g_DataFileExtension)
                End If

                If FileExists(Application.StartupPath & "\MSOutlook\ImpMSOutlook.exe") Then
                    ' Blocks the worker until the importer process exits.
                    FileExecuteTilFinishLocal(Application.StartupPath & "\MSOutlook\ImpMSOutlook.exe")
                Else
                    MsgBox("Missing " & Application.StartupPath & "\MSOutlook\ImpMSOutlook.exe", MsgBoxStyle.Critical)
                    CancelCall = True
                    ' Closed on the form's thread; a form the user already closed (Cancel) has no handle left.
                    If Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
                    Exit Sub
                End If

                If FileExists(Application.StartupPath & "\MSOutlook\ImpData" & g_DataFileExtension) Then
                    strTmpNum = 0
                    If Trim(LoadAString(748)) <> "" Then
                        lbTitle.Invoke(New MethodInvoker(Sub() lbTitle.Text = LoadAString(748) & " ..."))
                    Else
                        lbTitle.Invoke(New MethodInvoker(Sub() lbTitle.Text = "Please wait. Importing mail messages from Microsoft Outlook ..."))
                    End If
                    System.Windows.Forms.Application.DoEvents()

                    ' From here on, Cancel or closing the window only sets boolCancel; the loop
                    ' below notices it and stops.
                    StartImport = True
                    Dim r As Integer = 0
                    ProgressBar1.Invoke(New MethodInvoker(Sub() ProgressBar1.Visible = True))
                    Dim sr As New StreamReader(Application.StartupPath & "\MSOutlook\ImpData" & g_DataFileExtension)
                    While (sr.Peek <> -1)
                        System.Windows.Forms.Application.DoEvents()
                        r += 1
                        ' r cycles through 1..Maximum, so the bar shows activity, not a
                        ' percentage; with Maximum 100 the 101st line sets it back to 1.
                        If r > ProgressBar1.Maximum Then
                            r = 1
                        End If
                        ' Set on the form's own thread: under Mono a control changed from this worker thread
                        ' can crash the program.
                        ProgressBar1.Invoke(New MethodInvoker(Sub() ProgressBar1.Value = r))

                        ' Checked before each read, so a message already being copied is always
                        ' finished before the loop stops.
                        If boolCancel Then
                            sr.Close()
                            sr = Nothing
                            GoTo FinishIT
                        End If

                        TmpLine = sr.ReadLine
                        If Trim(TmpLine) <> "" Then
                            strTmpNum = strTmpNum + 1
                            ' The first non-blank line names the directory holding the extracted
                            ' messages; every later line is a message record.
                            If strTmpNum = 1 Then
                                DirPath = TmpLine
                            Else
                                ' Records hold length-prefixed fields followed by a file name: "5
                                ' Inbox 3 abc file1" gives folder "Inbox" (p2=2, iHead=8), then
                                ' UID "abc" (iHead=6) and file name "file1". The prefix includes
                                ' its trailing space, which CInt ignores.
                                p2 = InStr(TmpLine, " ")
                                CacheStr = Microsoft.VisualBasic.Left(TmpLine, p2)
                                If IsDigit(CacheStr) Then
                                    strData = Mid(TmpLine, p2 + 1, CInt(CacheStr))
                                    CntFolder = strData
                                    iHead = p2 + 1 + CInt(CacheStr)

                                    strData = Microsoft.VisualBasic.Right(TmpLine, Len(TmpLine) - iHead)
                                    If Microsoft.VisualBasic.Left(strData, 1) = " " Then
                                        strData = Microsoft.VisualBasic.Right(strData, Len(strData) - 1)
                                    End If

                                    p2 = InStr(strData, " ")
                                    CacheStr = Microsoft.VisualBasic.Left(strData, p2)
                                    If IsDigit(CacheStr) Then
                                        szTo = Mid(strData, p2 + 1, CInt(CacheStr))
                                    End If
                                    UID = szTo
                                    iHead = p2 + 1 + CInt(CacheStr)
                                    PrvFilename = Microsoft.VisualBasic.Right(strData, Len(strData) - iHead)

                                    ' Only the part before the first backslash is kept, so
                                    ' "Inbox\Sub" becomes "Inbox"; a folder the main window lacks
                                    ' falls back to Inbox.
                                    p2 = InStr(CntFolder, "\")
                                    If p2 > 0 Then
                                        CntFolder = Microsoft.VisualBasic.Left(CntFolder, p2 - 1)
                                    End If
                                    CntFolder = Trim(CntFolder)
                                    If frmMain1.IsFolderNodeExist(ActiveAccntPos, CntFolder) = False Then
                                        If boolTrial Then
                                            CntFolder = "Inbox"
                                        End If
                                        CntFolder = "Inbox"
                                    End If
                                    FilePath = DirPath & "\" & PrvFilename & ".eml"
                                    If FileExists(FilePath) Then
                                        ' The delivered copy is named by this number under
                                        ' UserFolder\account\folder.
                                        str_Msgnum = GetMsgNum()
                                        szDeliverMsgPath = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ActiveAccntPos) & "\" & CntFolder & "\" & str_Msgnum & ".eml"
                                        Try
                                            MailExt = False
                                            Try
                                                ' Any failure here, such as an existing target file,
                                                ' stops the whole import: the reader is closed and
                                                ' control jumps to the cleanup.
                                                File.Copy(FilePath, szDeliverMsgPath)
                                                ' Setting 1 zips with the login password and setting
                                                ' 2 without one; only when zipfile succeeds is the
                                                ' plain copy wiped and MailExt set, which is passed
                                                ' on to UpdateMailContent.
                                                Select Case g_CompressMail
                                                    Case 1
                                                        If zipfile(szDeliverMsgPath, g_LoginPass) Then
                                                            STWipe(szDeliverMsgPath)
                                                            MailExt = True
                                                        End If
                                                    Case 2
                                                        If zipfile(szDeliverMsgPath, "") Then
                                                            STWipe(szDeliverMsgPath)
                                                            MailExt = True
                                                        End If
                                                End Select
                                            Catch ex As Exception
                                                MsgBox(ex.Message, MsgBoxStyle.Critical)
                                                boolCancel = True
                                                sr.Close()
                                                sr = Nothing

                                                GoTo FinishIT
                                            End Try

                                            ' The message is parsed from the extracted source
                                            ' file, because the delivered copy may now be zipped.
                                            m_Mail = New Mail("TryIt")
                                            m_Mail.Load(FilePath, True)
                                            MailContent = ""
                                            ' Recipients are joined with ";" and the trailing
                                            ' separator removed, so two recipients give "a;b".
                                            For iHead = m_Mail.To.GetLowerBound(0) To m_Mail.To.GetUpperBound(0)
                                                MailContent = MailContent & m_Mail.To.GetValue(iHead).ToString & ";"
                                            Next
                                            If Microsoft.VisualBasic.Right(MailContent, 1) = ";" Then
                                                MailContent = Microsoft.VisualBasic.Left(MailContent, Len(MailContent) - 1)
                                            End If

                                            szAttach = "0"
                                            If m_Mail.Attachments.Length > 0 Then
                                                szAttach = "1"
                                            End If
                                            Dim bRecorded As Boolean = False
                                            ' UpdateMailContent runs on the main form's thread,
                                            ' and its result comes back through the captured
                                            ' bRecorded; the received date uses the "r" (RFC 1123)
                                            ' pattern.
                                            frmMain1.Invoke(New MethodInvoker(Sub() bRecorded = frmMain1.UpdateMailContent(CntFolder, ActiveAccntPos, m_Mail.From.ToString, m_Mail.Subject.ToString, m_Mail.ReceivedDate.GetDateTimeFormats("r"c)(0).ToString, FileLen(FilePath), str_Msgnum, MailContent, "1", szAttach, True, MailExt, 0)))
                                            ' InsertMSMsg receives the record's UID only when the
                                            ' main window accepted the message.
                                            If bRecorded Then
                                                InsertMSMsg(UID)
                                                NumMailImport = NumMailImport + 1
                                            End If
                                            m_Mail.Clear()
                                            m_Mail = Nothing
                                        Catch ex As Exception
                                            ' An error on a single message is shown and the loop
                                            ' goes on to the next line.
                                            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmImpOutlook-ImpMSOutlook")
                                        End Try
                                    End If
                                End If
                            End If
                        End If
                    End While
                    sr.Close()
                    sr = Nothing
                    ProgressBar1.Invoke(New MethodInvoker(Sub() ProgressBar1.Visible = False))
                Else
                    ' If the importer wrote no data file, the form closes without any report.
                    CancelCall = True
                    If Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
                    Exit Sub
                End If
                ' Reached only after the file has been read to its end; the GoTo paths skip it.
                StartImport = False
            End If
FinishIT:
            ' The extracted directory is deleted with its contents after a normal end, a cancel or
            ' a copy failure.
            If Trim(DirPath) <> "" Then
                If FolderExists(DirPath) Then
                    Dim TmpData As New System.IO.DirectoryInfo(DirPath)
                    TmpData.Delete(True)
                End If
            End If
            RaiseEvent Completed()
        Catch ex As Exception
            ' On this path Completed is not raised, so the form is not closed by EvntCompleted.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmImpOutlook-ImpMSOutlook")
        End Try
    End Sub

    ''' <summary>
    ''' Resets all shared flags and starts the timer, so the import begins only after the form has
    ''' loaded.
    ''' </summary>
    Private Sub frmImpOutlook_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        LoadCaption()
        boolCancel = False
        NumMailImport = 0
        CancelCall = False
        StartImport = False
        Timer1.Enabled = True
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next

        ' Disabled so a second click cannot start closing again.
        cmdCancel.Enabled = False
        CancelCall = True
        boolCancel = True

        CloseAll()
    End Sub

    ''' <summary>
    ''' If the worker is still reading, it stops at its next line.
    ''' </summary>
    Private Sub frmImpOutlook_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        boolCancel = True
    End Sub

    ''' <summary>
    ''' The first close request, such as from the title bar, is cancelled and handled by CloseAll;
    ''' the Me.Close that CloseAll or EvntCompleted issues later finds CancelCall set and goes
    ''' ahead.
    ''' </summary>
    Private Sub frmImpOutlook_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        On Error Resume Next
        If CancelCall = False Then
            e.Cancel = True
            CancelCall = True
            boolCancel = True
            CloseAll()
        End If
    End Sub

    ''' <summary>
    ''' Shows a closing caption when cancelling; it closes the form and kills the importer only when
    ''' no import loop is running, otherwise it waits for Completed.
    ''' </summary>
    Private Sub CloseAll()
        On Error Resume Next
        If boolCancel Then
            If Trim(LoadAString(749)) <> "" Then
                lbTitle.Text = LoadAString(749) & " ..."
            Else
                lbTitle.Text = "Closing process ..."
            End If
            System.Windows.Forms.Application.DoEvents()
        End If
        If StartImport = False Then
            CloseWins("ImpMSOutlook")
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Applies texts 219, 746 and 144 when they are not blank; language ids 0804 and 0404 get
    ''' size-9 fonts, all others size 8.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next

        If Trim(LoadAString(219)) <> "" Then
            Me.Text = LoadAString(219)
        End If
        If Trim(LoadAString(746)) <> "" Then
            lbTitle.Text = LoadAString(746)
        End If
        If Trim(LoadAString(144)) <> "" Then
            cmdCancel.Text = LoadAString(144)
        End If

        Select Case szLangid
            Case "0804", "0404"
                lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Bold)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
            Case Else
                lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Bold)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
        End Select
    End Sub

    ''' <summary>
    ''' Importer process started by FileExecuteTilFinishLocal; CloseWins kills it when the user
    ''' closes the form before reading begins.
    ''' </summary>
    Dim myProcess As Process = Nothing
    Private Sub CloseWins(ByVal ProcessName As String)
        On Error Resume Next

        If Not myProcess Is Nothing Then
            myProcess.Kill()
            myProcess = Nothing
        End If
    End Sub

    Private Sub FileExecuteTilFinishLocal(ByVal FilePath As String)
        On Error Resume Next

        ' Backslashes become the platform's separator so the path also resolves outside Windows;
        ' WaitForExit then holds the worker until the importer ends.
        myProcess = System.Diagnostics.Process.Start(FilePath.Replace("\"c, IO.Path.DirectorySeparatorChar))
        myProcess.WaitForExit()
        If Not myProcess Is Nothing Then
            myProcess.Close()
        End If
    End Sub
End Class
