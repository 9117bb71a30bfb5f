' Holds the mail client's shared account, filter and lock state in module-level arrays, along with
' the routines that act on it: allocating message numbers, keeping track of downloaded message
' ids, opening send, receive and archive windows, matching filters, rotating logs, and merging
' Pipe queue files into data files. Per-account arrays are indexed by account position from 1, and
' a position of -1 is checked against slot 1. The g_DatFile arrays form an in-process lock table
' that GetMsgNum, ReplaceRealDatFile and the CallNSee entry points consult before they touch a
' data file. A queue file in a Pipe subfolder is read only after its text ends in "Done."; its
' lines are then folded into the target file and the queue file is deleted.
Imports MelsaNor.ModGeneral
Imports EAGetMail
Imports EASendMail
Imports System.IO

Module ModMail
    Public g_AutoTypeEmail As Boolean = True
    Public g_CompressMail As Short = 1
    Public UserFolder As String
    ''' <summary>
    ''' Per-account settings. Every act_ array is read at the same account position, and a caller's
    ''' -1 is checked against slot 1, so these arrays have to be sized and filled in step with each
    ''' other.
    ''' </summary>
    Public act_AccntName() As String
    Public act_FromName() As String
    Public act_FromAddress() As String
    Public act_UserName() As String
    Public act_Password() As String
    Public act_POP3Server() As String
    Public act_POP3Port() As String
    Public act_LeaveMail() As Short
    Public act_SMTPServer() As String
    Public act_SMTPPort() As String
    Public act_LogonPOP3() As Short
    Public act_AddSignature() As Short
    Public act_NoSigReply() As Short
    Public act_Signatures() As String
    Public tmp_AddSignature As Short
    Public tmp_NoSigReply As Short
    Public tmp_Signatures As String
    Public act_POPSSL() As Short
    Public act_SMTPSSL() As Short
    Public act_RTLDoc() As Short
    '// Proxy server
    Public act_ProxyEnable() As Short
    Public act_ProxyAddress() As String
    Public act_ProxyPort() As String
    Public act_ProxyType() As String
    Public act_ProxyAuth() As Short
    Public act_ProxyUserName() As String
    Public act_ProxyPassword() As String

    '// Message filter
    Public MFilterAccntPos() As Integer
    ''' <summary>
    ''' While this is True, MsgFilterRun waits up to about ten seconds before it reads the rule
    ''' arrays. Whoever reloads those arrays should set it first and clear it when done.
    ''' </summary>
    Public MFilterIsLoading As Boolean = False
    ''' <summary>
    ''' The rule arrays are parallel and are read together at the same index, from 1 up to the upper
    ''' bound of MFilterAccntPos, so each must be at least that long. MFilterAccntPos ties a rule to
    ''' an account position, and MFilterFolder names a subfolder of that account's directory.
    ''' </summary>
    Public MFilterEna() As Boolean
    Public MFilterFrom() As Short
    ''' <summary>
    ''' Labels indexed by the MFilterFrom code: 0 tests the sender, 1 tests the subject.
    ''' </summary>
    Public MFilterFromArr() As String = {"From", "Subject"}
    Public MFilterEqual() As Short
    ''' <summary>
    ''' Labels indexed by the MFilterEqual code: 0 is a substring test, 1 is a whole-value test.
    ''' </summary>
    Public MFilterEqualArr() As String = {"Contains", "="}
    Public MFilterFolder() As String
    Public MFilterContent() As String

    '// LogonOther
    Public LogonOtherAccnt As String
    ''' <summary>
    ''' GetOtherLogon clears both values at the start of every call, before its Try block, so a call
    ''' that finds no logon file leaves them empty rather than stale.
    ''' </summary>
    Public LogonPassword As String
    Public boolDelete As Boolean
    Public g_StrChooseFolder As String
    Public g_MoveFolderSelect As String
    Public szToList As String
    Public szCCList As String
    Public szBCCList As String
    '// Receive auto/classic
    Public RecvClassicFlag As Boolean
    Public RecvAutoFlag As Boolean
    Public RecvAutoMin As Integer
    Public RecvAutoTime As Long
    '// Delete
    Public DeleteClassicFlag As Boolean
    '// Download latest first
    Public DownloadLatest1st As Boolean
    '// Default folder
    Public NumFolderCreate As Integer
    Public FolderName(4) As String
    '// Active account information
    Public ActiveAccntPos As Integer
    Public ActiveFolder As String
    '// Receive class
    Private AccntPos_Send As Integer
    ''' <summary>
    ''' Private hand-off slots. InvokeSend and InvokeRecv store their arguments here, and SendThread
    ''' and RecvThread read them afterwards, so those two only see what the latest Invoke call
    ''' stored.
    ''' </summary>
    Private AccntPos_Recv As Integer
    ''' <summary>
    ''' InvokeArchive also reads boolRecvAgain, so the value it sees there is the one left by the
    ''' most recent InvokeRecv.
    ''' </summary>
    Private boolSendAgain, boolRecvAgain As Boolean
    ''' <summary>
    ''' One record per message seen during a receive pass. LogReceivePrevDown writes AccntPos, UIDL,
    ''' Download, Delete and Subject from each record.
    ''' </summary>
    Public Structure StDownloadMail
        Dim AccntPos As Integer
        Dim UIDL As String
        Dim Subject As String
        Dim Download As Boolean
        Dim Delete As Boolean
        Dim Processed As Boolean
    End Structure
    ''' <summary>
    ''' LogReceivePrevDown walks this array from index 1, so slot 0 is never logged.
    ''' </summary>
    Public PrevDownload() As StDownloadMail

    Public NotZeroFootPrintStr As String
    Public NotZeroFootPrint As Boolean = False

    ' *************************************************************************
    ' Data file read-write identity
    ' *************************************************************************
    Public g_DatFileInUseName() As String
    ''' <summary>
    ''' The three g_DatFile arrays are parallel: entry i holds a trimmed, lower-cased path, its
    ''' in-use flag and its being-read flag. Lookups start at index 1, so slot 0 never matches.
    ''' SetFileIsReading and CheckSetFileInUse call GetUpperBound on these arrays without error
    ''' handling, so the arrays must be allocated before first use.
    ''' </summary>
    Public g_DatFileInUseFlag() As Boolean
    Public g_DatFileIsReadFlag() As Boolean

    ' *************************************************************************
    ' Get message number function
    ' *************************************************************************
    Public Function GetMsgNum() As String
        ' Returns the next message number as text. It reads the last number from MsgNum and from
        ' its backup MsgNumback, takes the larger, adds one, and overwrites both files with the
        ' result. Example: MsgNum holds 41 and MsgNumback holds 42, so 43 is returned and written
        ' to both. If neither file holds a value that passes IsDigit, the result is 1. On any
        ' exception a message box is shown and "0" is returned.
        Dim StrIniFile As String
        Dim StrMsgNum, StrMsgNumBak As String
        Dim IntIniFile As Long
        Dim MsgNumber As String
        Dim NumRead, NumReadBak As String
        Dim MsgNumFile, MsgNumFileBak As String
        Dim LongLastNum As Long, LongLastNumBack As Long

        MsgNumber = "" ' return value
        Try
            ' Both counter files sit in the user folder under the startup path and share
            ' g_DataFileExtension. If the main file is missing, the backup still supplies the last
            ' number.
            MsgNumFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & "MsgNum" & g_DataFileExtension
            MsgNumFileBak = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & "MsgNumback" & g_DataFileExtension

            '// antio type mutex
            WaitFileFinishRead(MsgNumFile)
            ' The flag is raised only after the wait, so other callers of WaitFileFinishRead hold
            ' off while this reads and writes. The flag is lowered after the Try block, which runs
            ' on both success and failure because the Catch does not rethrow.
            SetFileIsReading(MsgNumFile, True)
            ' A missing MsgNum file leaves MsgNumber empty, and it later counts as zero.
            If FileExists(MsgNumFile) Then
                Dim FrmRead_Msg As New StreamReader(MsgNumFile)
                MsgNumber = FrmRead_Msg.ReadLine
                MsgNumber = Trim(MsgNumber)
                FrmRead_Msg.Close()
            End If
            '// read msgnumback
            If FileExists(MsgNumFileBak) Then
                Dim FrmRead_Msg As New StreamReader(MsgNumFileBak)
                NumReadBak = FrmRead_Msg.ReadLine
                FrmRead_Msg.Close()
                NumReadBak = Trim(NumReadBak)
            End If

            ' Both counts start at zero and are replaced only by values that pass IsDigit, so text
            ' or blank lines in either file fall back to zero. When the backup file is missing,
            ' NumReadBak is never assigned; StrComp treats that like an empty string.
            LongLastNum = 0
            LongLastNumBack = 0
            If StrComp(MsgNumber, "") <> 0 Then
                If IsDigit(MsgNumber) Then LongLastNum = MsgNumber
            End If
            If StrComp(NumReadBak, "") <> 0 Then
                If IsDigit(NumReadBak) Then LongLastNumBack = NumReadBak
            End If
            ' The larger of the two files wins, so a file left behind by a lost write cannot pull
            ' the number back. A negative value is clamped to zero, so the result is at least 1.
            If LongLastNumBack > LongLastNum Then LongLastNum = LongLastNumBack
            If LongLastNum < 0 Then LongLastNum = 0

            ' The Long sum is converted implicitly back into the string variable. Both files are
            ' opened with append False, so each holds only the latest number.
            MsgNumber = LongLastNum + 1
            Dim FrmWrit_Msg As New StreamWriter(MsgNumFile, False)
            FrmWrit_Msg.Write(CStr(MsgNumber))
            FrmWrit_Msg.Close()
            '// write msgnumback
            Dim FrmWrit_MsgBak As New StreamWriter(MsgNumFileBak, False)
            FrmWrit_MsgBak.Write(CStr(MsgNumber))
            FrmWrit_MsgBak.Close()
            GetMsgNum = CStr(MsgNumber)
        Catch objException As Exception
            MsgBox(objException.Message.ToString, MsgBoxStyle.Critical, "modMail-GetMSGNum")
            GetMsgNum = "0"
        End Try
        '// free type mutext
        SetFileIsReading(MsgNumFile, False)
    End Function


    ''' <summary>
    ''' Flattens text onto one line. CRLF pairs are replaced first, so each pair becomes one space
    ''' rather than two. Stray CR, LF and tab characters then become spaces, and null characters are
    ''' dropped. Example: "a" &amp; vbCrLf &amp; "b" &amp; vbTab &amp; "c" gives "a b c". If a
    ''' Replace call throws, the input is returned unchanged.
    ''' </summary>
    Public Function ReplaceNewLine(Str_In As String) As String
        Try
            ReplaceNewLine = Str_In
            ReplaceNewLine = Replace(ReplaceNewLine, vbCrLf, " ")
            ReplaceNewLine = Replace(ReplaceNewLine, vbCr, " ")
            ReplaceNewLine = Replace(ReplaceNewLine, vbLf, " ")
            ReplaceNewLine = Replace(ReplaceNewLine, vbTab, " ")
            ReplaceNewLine = Replace(ReplaceNewLine, vbNullChar, "")
        Catch tmpErr As Exception
            ReplaceNewLine = Str_In
        End Try
    End Function

    ''' <summary>
    ''' Reports whether a separate SMTP logon is switched on for an account folder, and loads its
    ''' name and password into LogonOtherAccnt and LogonPassword. A blank folder name reads from the
    ''' user folder itself. The result is True only when the first line of logonother is "1". The
    ''' credentials are loaded only if logonsmtp.stp also exists, so True can come back with both
    ''' globals still empty. Exceptions are swallowed, leaving whatever result and values were set
    ''' so far.
    ''' </summary>
    Public Function GetOtherLogon(AccntFolderName As String) As Boolean
        GetOtherLogon = False
        LogonOtherAccnt = ""
        LogonPassword = ""
        Dim IniFile, EncFile As String
        Try
            If Trim(AccntFolderName) = "" Then
                EncFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & "logonother" & g_DataFileExtension
            Else
                ' The account folder name is trimmed and nested under the user folder, so " Acct "
                ' and "Acct" resolve to the same files.
                EncFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntFolderName) & "\" & "logonother" & g_DataFileExtension
            End If
            If FileExists(EncFile) Then
                Dim fText2 As New StreamReader(EncFile)
                Dim tmpLog As String
                tmpLog = fText2.ReadLine
                fText2.Close()
                ' After trimming, the flag file's first line must be exactly "1"; any other value,
                ' including an empty file, returns False without looking for credentials.
                If Trim(tmpLog) = "1" Then
                    GetOtherLogon = True
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If
            If Trim(AccntFolderName) = "" Then
                ' The credential files use the fixed .stp and .ini names rather than
                ' g_DataFileExtension, unlike the flag file above.
                EncFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & "logonsmtp.stp"
                IniFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & "logonsmtp.ini"
            Else
                EncFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntFolderName) & "\" & "logonsmtp.stp"
                IniFile = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & Trim(AccntFolderName) & "\" & "logonsmtp.ini"
            End If
            ' DecryptFile128Bit writes IniFile from EncFile using g_Password. The two LogonSMTP
            ' keys are then read with ReadINI, defaulting to empty, and IniFile is deleted
            ' afterwards.
            If FileExists(EncFile) Then
                Dim objDecFileAPI As New clsEncDecString
                objDecFileAPI.DecryptFile128Bit(EncFile, IniFile, g_Password)
                objDecFileAPI = Nothing
                LogonOtherAccnt = ReadINI("LogonSMTP", "AccountName", "", IniFile)
                LogonPassword = ReadINI("LogonSMTP", "Password", "", IniFile)
                File.Delete(IniFile)
            End If
        Catch tmpErr As Exception

        End Try
    End Function

    ''' <summary>
    ''' Stores the account position and the send-again flag in the private slots, then calls
    ''' SendThread, which runs on the caller's thread.
    ''' </summary>
    Public Sub InvokeSend(ByVal AccntPos_In As Integer, Optional ByVal SendAgain As Boolean = False)
        AccntPos_Send = AccntPos_In
        boolSendAgain = SendAgain
        SendThread()
    End Sub

    ''' <summary>
    ''' Opens or refocuses the single frmSend1 window for AccntPos_Send. If the account's SMTP
    ''' server is blank (slot 1 when the position is -1), string 617 is shown and nothing else
    ''' happens. A new window is given the account and its timer is started. An existing window is
    ''' only shown and brought forward, unless a send-again was requested. In that case, a window
    ''' that is still sending gets its own boolSendAgain set, and an idle window is given the new
    ''' account and its timer is restarted.
    ''' </summary>
    Private Sub SendThread()
        Try
            If AccntPos_Send = -1 Then
                If Trim(act_SMTPServer(1)) = "" Then
                    ' String 617 is a template; its "%username" placeholder is replaced
                    ' case-insensitively by szUserName. Style 64 is the information icon, and
                    ' string 333 is the caption.
                    MsgBox(Replace(LoadAString(617), "%username", szUserName, , , CompareMethod.Text), 64, LoadAString(333))
                    Exit Sub
                End If
            Else
                If Trim(act_SMTPServer(AccntPos_Send)) = "" Then
                    MsgBox(Replace(LoadAString(617), "%username", szUserName, , , CompareMethod.Text), 64, LoadAString(333))
                    Exit Sub
                End If
            End If

            ' String 816 is the status-bar text. When it loads blank, the built-in English text is
            ' used instead.
            If StrComp(Trim(LoadAString(816)), "") <> 0 Then
                frmMain1.StatusBar1.Panels(0).Text = LoadAString(816) + " ..."
            Else
                frmMain1.StatusBar1.Panels(0).Text = "Send mail function is loading ..."
            End If
            '=================================================================
            If frmSend1 Is Nothing Then
                ' frmSend1 serves as the single-instance marker: Nothing means no send window
                ' exists yet.
                frmSend1 = New frmSend
                frmSend1.Show()
                frmSend1.CurRunAccntPos = AccntPos_Send
                frmSend1.Timer1.Enabled = True
            Else
                frmSend1.Show()
                frmSend1.BringToFront()
                If boolSendAgain Then
                    If frmSend1.boolSendingMail Then
                        frmSend1.boolSendAgain = True
                    Else
                        frmSend1.CurRunAccntPos = AccntPos_Send
                        frmSend1.Timer1.Enabled = True
                    End If
                End If
            End If
        Catch tmpErr As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Opens the archive-header window for an account, but only when none of the receive windows
    ''' (frmReceive1, frmRecvHeader1, frmReceiveAll1) exists. Otherwise the first one found is
    ''' brought forward and no archive starts. frmSend1 is not checked here, so archiving can open
    ''' while a send window is up. The blank-server check works the same way as in the send and
    ''' receive paths.
    ''' </summary>
    Public Sub InvokeArchive(ByVal AccntPos_In As Integer, Optional ByVal ArchiveAgain As Boolean = False)
        Try
            If AccntPos_In = -1 Then
                If Trim(act_POP3Server(1)) = "" Then
                    MsgBox(Replace(LoadAString(617), "%username", szUserName, , , CompareMethod.Text), 64, LoadAString(333))
                    Exit Sub
                End If
            Else
                If Trim(act_POP3Server(AccntPos_In)) = "" Then
                    MsgBox(Replace(LoadAString(617), "%username", szUserName, , , CompareMethod.Text), 64, LoadAString(333))
                    Exit Sub
                End If
            End If
            '// allow 2 os modals , archive with recv/send at once
            If frmArchiveHeader1 Is Nothing Then
                ' The ElseIf order sets the priority for which busy window is surfaced:
                ' frmReceive1 first, then frmReceiveAll1, then frmRecvHeader1.
                If frmReceive1 Is Nothing And frmRecvHeader1 Is Nothing And frmReceiveAll1 Is Nothing Then
                    frmArchiveHeader1 = New frmArchiveHeader
                    frmArchiveHeader1.Show()
                    frmArchiveHeader1.CurRunAccntPosRecv = AccntPos_In
                    frmArchiveHeader1.Timer1.Enabled = True
                ElseIf frmReceive1 IsNot Nothing Then
                    frmReceive1.Show()
                    frmReceive1.BringToFront()
                ElseIf frmReceiveAll1 IsNot Nothing Then
                    frmReceiveAll1.Show()
                    frmReceiveAll1.BringToFront()
                ElseIf frmRecvHeader1 IsNot Nothing Then
                    frmRecvHeader1.Show()
                    frmRecvHeader1.BringToFront()
                End If
            Else
                frmArchiveHeader1.Show()
                frmArchiveHeader1.BringToFront()
                If boolRecvAgain Then

                End If
            End If

        Catch tmpErr As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the second status panel, then hands the request either to RecvClassic, when
    ''' RecvClassicFlag is set, or through the private slots to RecvThread. Because of On Error
    ''' Resume Next, a statement that fails is passed over and the next one runs.
    ''' </summary>
    Public Sub InvokeRecv(ByVal AccntPos_In As Integer, Optional ByVal RecvAgain As Boolean = False)
        On Error Resume Next
        frmMain1.StatusBar1.Panels(1).Text = ""
        If RecvClassicFlag Then
            RecvClassic(AccntPos_In)
            Exit Sub
        End If
        ' The slots are written only on this path; RecvClassic takes the position as an argument
        ' instead.
        AccntPos_Recv = AccntPos_In
        boolRecvAgain = RecvAgain
        RecvThread()
    End Sub

    ''' <summary>
    ''' Starts an unattended receive-all pass and reports the outcome. It returns 0 when the account
    ''' has no POP3 server, or when an exception occurs before a result is set. It returns 1 when a
    ''' receive-all window is created or already exists, and 2 when another receive, archive, header
    ''' or account-management window is open and the pass is skipped. Unlike the manual paths, it
    ''' shows no message box.
    ''' </summary>
    Public Function RecvAuto(ByVal AccntPos_In As Integer) As Short
        Try
            RecvAuto = 0
            frmMain1.StatusBar1.Panels(0).Text = ""
            If AccntPos_In = -1 Then
                If Trim(act_POP3Server(1)) = "" Then Exit Function
            Else
                If Trim(act_POP3Server(AccntPos_In)) = "" Then Exit Function
            End If
            If frmReceiveAll1 Is Nothing Then
                ' frmManageAccount1 blocks only this automatic path; the manual receive paths do
                ' not check it.
                If frmReceive1 Is Nothing And frmArchiveHeader1 Is Nothing And frmRecvHeader1 Is Nothing And frmManageAccount1 Is Nothing Then
                    frmReceiveAll1 = New frmReceiveAll
                    ' Calling Show then Hide makes the form load while leaving it hidden. AutoCall
                    ' and the account are set after that, and the timer is enabled last.
                    frmReceiveAll1.Show()
                    frmReceiveAll1.Hide()
                    '// already hide in frmreceiveall and show in timer event
                    frmReceiveAll1.AutoCall = True
                    frmReceiveAll1.CurRunAccntPosRecv = AccntPos_In
                    frmReceiveAll1.Timer1.Enabled = True
                    RecvAuto = 1
                Else
                    RecvAuto = 2 '// by pass
                End If
            Else
                ' An existing window counts as success without being given the new account, so the
                ' pass already under way keeps its own account.
                RecvAuto = 1
                '// already call
            End If
        Catch tmpErr As Exception

        End Try
    End Function

    ''' <summary>
    ''' The classic receive-all path. After the usual POP3 server check, it opens frmReceiveAll1 for
    ''' the account when no other receive or archive window exists. Otherwise it brings forward the
    ''' first open one, checking frmRecvHeader1, then frmReceive1, then frmArchiveHeader1. An
    ''' existing frmReceiveAll1 is only brought forward and keeps its current account.
    ''' </summary>
    Private Sub RecvClassic(ByVal AccntPos_In As Integer)
        Try
            If AccntPos_In = -1 Then
                If Trim(act_POP3Server(1)) = "" Then
                    MsgBox(Replace(LoadAString(617), "%username", szUserName, , , CompareMethod.Text), 64, LoadAString(333))
                    Exit Sub
                End If
            Else
                If Trim(act_POP3Server(AccntPos_In)) = "" Then
                    MsgBox(Replace(LoadAString(617), "%username", szUserName, , , CompareMethod.Text), 64, LoadAString(333))
                    Exit Sub
                End If
            End If
            '=================================================================
            If frmReceiveAll1 Is Nothing Then
                If frmReceive1 Is Nothing And frmArchiveHeader1 Is Nothing And frmRecvHeader1 Is Nothing Then

                    frmReceiveAll1 = New frmReceiveAll
                    frmReceiveAll1.Show()
                    frmReceiveAll1.CurRunAccntPosRecv = AccntPos_In
                    frmReceiveAll1.Timer1.Enabled = True

                ElseIf frmRecvHeader1 IsNot Nothing Then
                    frmRecvHeader1.Show()
                    frmRecvHeader1.BringToFront()
                ElseIf frmReceive1 IsNot Nothing Then
                    frmReceive1.Show()
                    frmReceive1.BringToFront()
                ElseIf frmArchiveHeader1 IsNot Nothing Then
                    frmArchiveHeader1.Show()
                    frmArchiveHeader1.BringToFront()
                End If
            Else
                frmReceiveAll1.Show()
                frmReceiveAll1.BringToFront()
            End If

        Catch tmpErr As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The header-based receive path, following the same pattern for frmRecvHeader1. It opens a new
    ''' header window for AccntPos_Recv when no receive or archive window exists. Otherwise it
    ''' surfaces the first open one, in the order frmReceive1, frmReceiveAll1, frmArchiveHeader1.
    ''' Unlike the other dispatchers, it shows its errors in a message box instead of swallowing
    ''' them.
    ''' </summary>
    Private Sub RecvThread()
        Try
            If AccntPos_Recv = -1 Then
                If Trim(act_POP3Server(1)) = "" Then
                    MsgBox(Replace(LoadAString(617), "%username", szUserName, , , CompareMethod.Text), 64, LoadAString(333))
                    Exit Sub
                End If
            Else
                If Trim(act_POP3Server(AccntPos_Recv)) = "" Then
                    MsgBox(Replace(LoadAString(617), "%username", szUserName, , , CompareMethod.Text), 64, LoadAString(333))
                    Exit Sub
                End If
            End If
            '=================================================================
            If frmRecvHeader1 Is Nothing Then
                If frmReceive1 Is Nothing And frmArchiveHeader1 Is Nothing And frmReceiveAll1 Is Nothing Then
                    frmRecvHeader1 = New frmRecvHeader
                    frmRecvHeader1.Show()
                    frmRecvHeader1.CurRunAccntPosRecv = AccntPos_Recv
                    frmRecvHeader1.Timer1.Enabled = True
                ElseIf frmReceive1 IsNot Nothing Then
                    frmReceive1.Show()
                    frmReceive1.BringToFront()
                ElseIf frmReceiveAll1 IsNot Nothing Then
                    frmReceiveAll1.Show()
                    frmReceiveAll1.BringToFront()
                ElseIf frmArchiveHeader1 IsNot Nothing Then
                    frmArchiveHeader1.Show()
                    frmArchiveHeader1.BringToFront()
                End If
            Else
                frmRecvHeader1.Show()
                frmRecvHeader1.BringToFront()
                If boolRecvAgain Then

                End If
            End If
        Catch objException As Exception
            MsgBox(objException.Message, MsgBoxStyle.Critical, "RecvThread")
        End Try
    End Sub


    ''' <summary>
    ''' Reports whether a message id has already been recorded for an account. The id is normalised
    ''' exactly as InsertUidl stores it: CRLF removed, then ".", "_", "," and "=" replaced by d, u,
    ''' c and e, then trimmed. Example: "ab.c_1=" becomes "abdcu1e". The Uidl file is searched
    ''' first, then Msg_ID, line by line, comparing trimmed lines exactly; the first hit returns
    ''' True. Missing files, no match or any exception give False.
    ''' </summary>
    Public Function IsUidlExist(ByVal uidl_In As String, ByVal AccntPos_In As Integer) As Boolean
        Dim FVB As StreamReader, StrLine As String, strUIDL As String
        Try
            ' The substitutions cannot be reversed, so two ids that differ only by, say, "."
            ' versus "d" normalise to the same text and count as one.
            strUIDL = Replace(uidl_In, vbCrLf, "")
            strUIDL = Replace(strUIDL, ".", "d")
            strUIDL = Replace(strUIDL, "_", "u")
            strUIDL = Replace(strUIDL, ",", "c")
            strUIDL = Replace(strUIDL, "=", "e")
            strUIDL = Trim(strUIDL)
            ' The folder comes from act_AccntName, so AccntPos_In has to be a real account index.
            ' A position of -1 raises an index error, which is caught and gives False.
            If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & "Uidl" & g_DataFileExtension) Then
                ' DoEvents lets the UI handle pending messages before the file is opened; other
                ' handlers can also run and change module state at this point.
                System.Windows.Forms.Application.DoEvents()
                FVB = New StreamReader(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & "Uidl" & g_DataFileExtension)
                ' Peek returns -1 at the end of the stream, so every line is read. Blank lines are
                ' skipped before comparing, and StrComp's default binary mode makes the match
                ' case-sensitive.
                Do While FVB.Peek <> -1
                    StrLine = Trim(FVB.ReadLine)
                    If StrComp(Trim(StrLine), "") <> 0 Then
                        If StrComp(Trim(StrLine), strUIDL) = 0 Then
                            IsUidlExist = True
                            FVB.Close()
                            FVB = Nothing
                            Exit Function
                        End If
                    End If
                Loop
                FVB.Close()
                FVB = Nothing
            End If
            ' Msg_ID is searched only when Uidl had no match, using the same normalised id.
            If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & "Msg_ID" & g_DataFileExtension) Then
                System.Windows.Forms.Application.DoEvents()
                FVB = New StreamReader(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & "Msg_ID" & g_DataFileExtension)
                Do While FVB.Peek <> -1
                    StrLine = Trim(FVB.ReadLine)
                    If StrComp(Trim(StrLine), "") <> 0 Then
                        If StrComp(Trim(StrLine), strUIDL) = 0 Then
                            IsUidlExist = True
                            FVB.Close()
                            FVB = Nothing
                            Exit Function
                        End If
                    End If
                Loop
                FVB.Close()
                FVB = Nothing
            End If
        Catch objException As Exception

        End Try
        IsUidlExist = False
    End Function


    ''' <summary>
    ''' Appends the normalised id, in the same form IsUidlExist compares against, as a new line in
    ''' the account's Uidl file. Duplicates are not checked here, so recording the same id twice
    ''' gives two lines.
    ''' </summary>
    Public Function InsertUidl(ByVal uidl_In As String, ByVal AccntPos_In As Integer) As Boolean
        Dim FVB As StreamWriter, strUIDL As String
        Try
            strUIDL = Replace(uidl_In, vbCrLf, "")
            strUIDL = Replace(strUIDL, ".", "d")
            strUIDL = Replace(strUIDL, "_", "u")
            strUIDL = Replace(strUIDL, ",", "c")
            strUIDL = Replace(strUIDL, "=", "e")
            strUIDL = Trim(strUIDL)
            ' In append mode StreamWriter creates the file but not the folder. If the account
            ' folder is missing, the error is swallowed and nothing is recorded.
            FVB = New StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & "Uidl" & g_DataFileExtension, True)
            FVB.WriteLine(strUIDL)
            FVB.Close()
        Catch objException As Exception

        End Try
    End Function

    ''' <summary>
    ''' Uses the same normalisation as InsertUidl, but appends the entry id to a single MsMsg file
    ''' in the user folder rather than to a per-account file. Errors are swallowed.
    ''' </summary>
    Public Function InsertMSMsg(ByVal EntryID_In As String) As Boolean
        Dim FVB As StreamWriter, strEntryID As String
        Try
            strEntryID = Replace(EntryID_In, vbCrLf, "")
            strEntryID = Replace(strEntryID, ".", "d")
            strEntryID = Replace(strEntryID, "_", "u")
            strEntryID = Replace(strEntryID, ",", "c")
            strEntryID = Replace(strEntryID, "=", "e")
            strEntryID = Trim(strEntryID)
            FVB = New StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & "MsMsg" & g_DataFileExtension, True)
            FVB.WriteLine(strEntryID)
            FVB.Close()
        Catch objException As Exception

        End Try
    End Function


    ''' <summary>
    ''' The Like pattern is a single character class of letters, "(", ")" and space, so only a
    ''' one-character string can match. Example: "a" and " " give True; "ab", "1" and "" give False.
    ''' </summary>
    Public Function IsAlpha(ByVal sChr As String) As Boolean
        IsAlpha = sChr Like "[A-Za-z( )]"
    End Function


    ''' <summary>
    ''' Adds digits to the IsAlpha test using InStr. InStr accepts any substring of "1234567890", so
    ''' "12" or "789" also give True. An empty string gives True too, because InStr returns the
    ''' start position for an empty search string.
    ''' </summary>
    Public Function IsAlphaNum(ByVal sChr As String) As Boolean
        On Error Resume Next
        Dim bTmp As Boolean = False
        bTmp = sChr Like "[A-Za-z( )]"
        If Not bTmp Then
            If InStr("1234567890", sChr) > 0 Then
                bTmp = True
            End If
        End If
        IsAlphaNum = bTmp
    End Function

    ''' <summary>
    ''' Check run before import or export. It returns False and brings the busy window forward if
    ''' frmRecvHeader1, frmReceive1, frmReceiveAll1 or frmSend1 exists, checked in that order;
    ''' otherwise it returns True. The receive windows share string 817 and the send window uses
    ''' string 818. When a resource string is blank, built-in English text is used instead.
    ''' frmArchiveHeader1 is not checked.
    ''' </summary>
    Public Function CheckProcessCanRun() As Boolean
        On Error Resume Next
        Dim StrMsg As String
        If StrComp(Trim(LoadAString(817)), "") <> 0 Then
            StrMsg = LoadAString(817)
        Else
            StrMsg = "You have to finish the downloading mail messages before proceed to Import/Export mail messages."
        End If
        ' Only the first busy window found gets a message, so a user with both a receive and a
        ' send window open sees just the receive notice.
        If frmRecvHeader1 IsNot Nothing Then
            MsgBox(StrMsg, MsgBoxStyle.Exclamation)
            If frmRecvHeader1 IsNot Nothing Then
                frmRecvHeader1.Show()
                frmRecvHeader1.BringToFront()
            End If
            CheckProcessCanRun = False
            Exit Function
        ElseIf frmReceive1 IsNot Nothing Then
            MsgBox(StrMsg, MsgBoxStyle.Exclamation)
            If frmReceive1 IsNot Nothing Then
                frmReceive1.Show()
                frmReceive1.BringToFront()
            End If
            CheckProcessCanRun = False
            Exit Function
        ElseIf frmReceiveAll1 IsNot Nothing Then
            MsgBox(StrMsg, MsgBoxStyle.Exclamation)
            If frmReceiveAll1 IsNot Nothing Then
                frmReceiveAll1.Show()
                frmReceiveAll1.BringToFront()
            End If
            CheckProcessCanRun = False
            Exit Function
        ElseIf frmSend1 IsNot Nothing Then
            If StrComp(Trim(LoadAString(818)), "") <> 0 Then
                MsgBox(LoadAString(818), MsgBoxStyle.Exclamation)
            Else
                MsgBox("You have to finish the sending mail messages before proceed to Import/Export mail messages.", MsgBoxStyle.Exclamation)
            End If
            If frmSend1 IsNot Nothing Then
                frmSend1.Show()
                frmSend1.BringToFront()
            End If
            CheckProcessCanRun = False
            Exit Function
        End If
        CheckProcessCanRun = True
    End Function

    ''' <summary>
    ''' Returns True when the trimmed FileID_In matches a whole trimmed line of the user folder's
    ''' MsgStatus file. Blank lines are skipped. A missing file, no match or a read error gives
    ''' False.
    ''' </summary>
    Public Function IsFileIDBold(ByVal FileID_In As String) As Boolean
        Dim FVB As StreamReader, StrLine As String, IsBold As Boolean = False
        If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & "MsgStatus" & g_DataFileExtension) Then
            Try
                System.Windows.Forms.Application.DoEvents()
                FVB = New StreamReader(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & "MsgStatus" & g_DataFileExtension)
                Do While FVB.Peek <> -1
                    StrLine = Trim(FVB.ReadLine)
                    If StrComp(StrLine, "") <> 0 Then
                        If StrComp(StrLine, Trim(FileID_In)) = 0 Then
                            IsBold = True
                            Exit Do
                        End If
                    End If
                Loop
                FVB.Close()
                FVB = Nothing
            Catch objException As Exception

            End Try
        End If
        IsFileIDBold = IsBold
    End Function

    ''' <summary>
    ''' Chooses the destination folder for an incoming message by walking the filter rules from
    ''' index 1; it returns "Inbox" when no rule applies. A rule is considered only if it belongs to
    ''' AccntPos_In, is enabled and has non-blank content. The first rule whose test passes ends the
    ''' search: its folder is returned if that folder exists under the account's directory, and
    ''' otherwise "Inbox" is kept.
    ''' </summary>
    Public Function MsgFilterRun(ByVal AccntPos_In As Integer, From_In As String, FromAddr_In As String, Subject_In As String) As String
        On Error Resume Next
        Dim intArr As Short
        '//
        MsgFilterRun = "Inbox"
        '//
        If MFilterIsLoading Then
            ' While the rules are being reloaded, this waits in 100 ms steps for at most 100
            ' steps, about ten seconds, pumping messages each time. After that the rules are read
            ' whether or not loading has finished.
            For intArr = 1 To 100
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(100)
                If MFilterIsLoading = False Then
                    Exit For
                End If
            Next

        End If
        '//
        For intArr = 1 To MFilterAccntPos.GetUpperBound(0)
            ' Rules for other accounts are skipped without ending the loop, so rules for several
            ' accounts can be mixed in one list.
            If MFilterAccntPos(intArr) = AccntPos_In Then
                If MFilterEna(intArr) = True And StrComp(Trim(MFilterContent(intArr)), "") <> 0 Then
                    If MFilterFrom(intArr) = 0 Then
                        If MFilterEqual(intArr) = 0 Then
                            ' Sender substring test: a case-insensitive match against the display
                            ' name only. Example: content "news" matches a From of "Daily NEWS
                            ' Team".
                            If InStr(LCase(From_In), LCase(MFilterContent(intArr))) > 0 Then
                                ' A rule that matches but whose folder is missing stops the search
                                ' and leaves "Inbox", so later rules are not tried.
                                If FolderExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & MFilterFolder(intArr)) Then
                                    MsgFilterRun = MFilterFolder(intArr)
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        ElseIf MFilterEqual(intArr) = 1 Then
                            ' Sender whole-value test: the display name is compared first, then
                            ' the address, each in full after lower-casing, and either one
                            ' matching is enough. Example: content "sales desk" matches From
                            ' "Sales Desk".
                            If StrComp(LCase(From_In), LCase(MFilterContent(intArr))) = 0 Then
                                If FolderExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & MFilterFolder(intArr)) Then
                                    MsgFilterRun = MFilterFolder(intArr)
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                            If StrComp(LCase(FromAddr_In), LCase(MFilterContent(intArr))) = 0 Then
                                If FolderExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & MFilterFolder(intArr)) Then
                                    MsgFilterRun = MFilterFolder(intArr)
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    ElseIf MFilterFrom(intArr) = 1 Then
                        ' Subject tests use the same codes: 0 means the lower-cased subject
                        ' contains the content, 1 means the whole subject equals it.
                        If MFilterEqual(intArr) = 0 Then
                            '// Subject
                            If InStr(LCase(Subject_In), LCase(MFilterContent(intArr))) > 0 Then
                                If FolderExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & MFilterFolder(intArr)) Then
                                    MsgFilterRun = MFilterFolder(intArr)
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        ElseIf MFilterEqual(intArr) = 1 Then
                            ' Neither side is trimmed for the comparison, so leading or trailing
                            ' spaces in the subject or the content prevent a match.
                            If StrComp(LCase(Subject_In), LCase(MFilterContent(intArr))) = 0 Then
                                If FolderExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(AccntPos_In) & "\" & MFilterFolder(intArr)) Then
                                    MsgFilterRun = MFilterFolder(intArr)
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Next
        '//
    End Function

    '// *****************************************************************************
    '//  Functions Check file is being read/write (search in array record)
    '//
    '// $Date: 2009-09-10 16:36:46 +0800 (Thu, 10 Sep 2009) $
    '// $Revision: 157 $
    '// *****************************************************************************
    '//
    Public Function CheckFileIsReading(ByVal FilePath As String) As Boolean
        ' Looks up a path's reading flag in the lock table. Paths are trimmed and lower-cased
        ' before matching, so "C:\A.dat" and " c:\a.dat" are the same entry. Unknown paths report
        ' False.
        On Error Resume Next
        Dim tmpFilePath As String, intArr As Integer
        tmpFilePath = Trim(LCase(FilePath))
        For intArr = 1 To g_DatFileInUseName.GetUpperBound(0)
            If StrComp(tmpFilePath, g_DatFileInUseName(intArr)) = 0 Then
                CheckFileIsReading = g_DatFileIsReadFlag(intArr)
                Exit Function
            End If
        Next
        CheckFileIsReading = False
    End Function

    ''' <summary>
    ''' Sets a path's reading flag. When the path is not listed yet, a new entry is added with the
    ''' in-use flag False.
    ''' </summary>
    Public Function SetFileIsReading(ByVal FilePath As String, ByVal FileIsReading As Boolean)
        Dim tmpFilePath As String, intArr As Integer
        tmpFilePath = Trim(LCase(FilePath))
        For intArr = 1 To g_DatFileInUseName.GetUpperBound(0)
            If StrComp(tmpFilePath, g_DatFileInUseName(intArr)) = 0 Then
                g_DatFileIsReadFlag(intArr) = FileIsReading
                Exit Function
            End If
        Next
        '// file not in list, add new
        intArr = g_DatFileInUseName.GetUpperBound(0) + 1
        ' A new entry goes at the current upper bound plus one, so all three arrays grow by
        ' exactly one slot and keep matching indices.
        ReDim Preserve g_DatFileInUseName(intArr)
        ReDim Preserve g_DatFileInUseFlag(intArr)
        ReDim Preserve g_DatFileIsReadFlag(intArr)
        g_DatFileInUseName(intArr) = tmpFilePath
        g_DatFileInUseFlag(intArr) = False
        g_DatFileIsReadFlag(intArr) = FileIsReading
    End Function

    ''' <summary>
    ''' Reads the in-use flag using the same path matching. Unknown paths, and any error, report
    ''' False.
    ''' </summary>
    Public Function IsFileInUse(ByVal FilePath As String) As Boolean
        On Error Resume Next
        Dim tmpFilePath As String, intArr As Integer
        tmpFilePath = Trim(LCase(FilePath))
        For intArr = 1 To g_DatFileInUseName.GetUpperBound(0)
            If StrComp(tmpFilePath, g_DatFileInUseName(intArr)) = 0 Then
                IsFileInUse = g_DatFileInUseFlag(intArr)
                Exit Function
            End If
        Next
        IsFileInUse = False
    End Function

    ''' <summary>
    ''' Tests and sets the in-use flag in one step. It returns True if the path is already held and
    ''' leaves the flag alone. Otherwise it marks the path held and returns False; the caller then
    ''' owns the file and must release it with FreeFileInUse. Example: two calls in a row on the
    ''' same path return False, then True.
    ''' </summary>
    Public Function CheckSetFileInUse(ByVal FilePath As String) As Boolean
        Dim tmpFilePath As String, intArr As Integer
        tmpFilePath = Trim(LCase(FilePath))
        For intArr = 1 To g_DatFileInUseName.GetUpperBound(0)
            If StrComp(tmpFilePath, g_DatFileInUseName(intArr)) = 0 Then
                If g_DatFileInUseFlag(intArr) Then
                    CheckSetFileInUse = True
                    '// on use
                Else
                    CheckSetFileInUse = False
                    g_DatFileInUseFlag(intArr) = True
                End If
                Exit Function
            End If
        Next
        '// file not in list, add new
        intArr = g_DatFileInUseName.GetUpperBound(0) + 1
        ' Registering and claiming happen together here, so a path seen for the first time starts
        ' out held.
        ReDim Preserve g_DatFileInUseName(intArr)
        ReDim Preserve g_DatFileInUseFlag(intArr)
        ReDim Preserve g_DatFileIsReadFlag(intArr)
        g_DatFileInUseName(intArr) = tmpFilePath
        g_DatFileInUseFlag(intArr) = True
        g_DatFileIsReadFlag(intArr) = False
        CheckSetFileInUse = False
    End Function

    ''' <summary>
    ''' Clears the in-use flag of a listed path. Unknown paths are ignored, and entries are never
    ''' removed, so the table only grows.
    ''' </summary>
    Public Function FreeFileInUse(ByVal FilePath As String)
        On Error Resume Next
        Dim tmpFilePath As String, intArr As Integer
        tmpFilePath = Trim(LCase(FilePath))
        For intArr = 1 To g_DatFileInUseName.GetUpperBound(0)
            If StrComp(tmpFilePath, g_DatFileInUseName(intArr)) = 0 Then
                g_DatFileInUseFlag(intArr) = False
                Exit Function
            End If
        Next
    End Function


    '// wait desired file not being in current use
    Public Function WaitFileToExists(ByVal FilePath As String)
        ' Waits only when the path is marked in use and the file does not exist yet. It checks
        ' once a second for at most three seconds, pumping messages between checks. No result is
        ' set, so callers cannot tell whether the file appeared.
        On Error Resume Next
        Dim intArr As Short
        '//
        If Not IsFileInUse(FilePath) Then Exit Function
        If Not FileExists(FilePath) Then
            For intArr = 1 To 3
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(1000)
                If FileExists(FilePath) Then Exit For
            Next

        End If
    End Function

    '// wait desired file not being in read-only
    Public Function WaitFileFinishRead(ByVal FilePath As String)
        ' Waits while the path's reading flag is set, polling once a second for at most three
        ' seconds, then returns whether or not the flag has cleared. Unknown paths, and paths that
        ' are not being read, return at once. The flag can only clear during the wait if a handler
        ' run by DoEvents lowers it.
        On Error Resume Next
        Dim tmpFilePath As String, intArr As Integer
        tmpFilePath = Trim(LCase(FilePath))
        Dim intLoop As Short
        For intArr = 1 To g_DatFileInUseName.GetUpperBound(0)
            If StrComp(tmpFilePath, g_DatFileInUseName(intArr)) = 0 Then
                If g_DatFileIsReadFlag(intArr) Then
                    For intLoop = 1 To 3
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(1000)
                        If g_DatFileIsReadFlag(intArr) = False Then Exit For
                    Next

                End If
                Exit Function
            End If
        Next
    End Function

    '// Check every queue file name(s)
    Public Function GetValidQueueFile(ByVal FilePath As String, ByVal FileInitialName As String) As String
        ' Finds a free file name in the Pipe folder beside FilePath, creating the folder if
        ' needed. Names are tried as the prefix plus 1 to 200 plus ".ste", and the first one that
        ' does not exist is returned. Example: with Rep1.ste and Rep2.ste present, prefix "Rep"
        ' gives Pipe\Rep3.ste. When all 200 names are taken, an empty string is returned.
        On Error Resume Next
        Dim DirectoryPipe As String, QueueFile As String = ""
        ' The Pipe folder comes from FilePath's own directory, so each data folder keeps its own
        ' queue.
        DirectoryPipe = Path.GetDirectoryName(FilePath) & "\" & "Pipe"
        ' create Pipe folder
        If Not FolderExists(DirectoryPipe) Then
            MkDir(DirectoryPipe)
        End If
        '// find free file
        Dim IntIndexChk As Short
        For IntIndexChk = 1 To 200
            QueueFile = DirectoryPipe & "\" & FileInitialName & CStr(IntIndexChk) & ".ste"
            If Not FileExists(QueueFile) Then
                GetValidQueueFile = QueueFile
                Exit Function
            End If
        Next
        GetValidQueueFile = ""
    End Function

    ''' <summary>
    ''' Folds finished Pipe queue files into FileToProcess, then moves it over FilePath. Lines
    ''' listed in QueDel files are removed from FileToProcess by whole-line match, lines from QueAdd
    ''' files are appended, and each queue file is deleted once read. Deletes are applied before
    ''' adds, so an id that appears in both ends up present. Without a Pipe folder nothing is done;
    ''' with one, ReplaceRealDatFile runs even when no queue file was found.
    ''' </summary>
    Public Function CombineQueueMsgStatusFile(ByVal FilePath As String, ByVal FileToProcess As String)
        '' Whenever program start
        ''// delete msg ID and msgId origin id exists in queuedel
        ''// probably there is not ID info in queueadd
        Dim DirectoryFile As String, DirectoryPipe As String, QueueFile As String
        DirectoryFile = Path.GetDirectoryName(FilePath) & "\"
        DirectoryPipe = Path.GetDirectoryName(FilePath) & "\" & "Pipe"
        QueueFile = ""
        Dim CntDelTrash As Integer = 0, DelTrash(0) As String
        Dim StrLine As String, IntArr As Integer
        Dim FileRead As StreamReader, strSplitArr() As String
        '//
        Dim FWriteOrigImport As StreamWriter
        Dim IntFWrOrig As Integer, IntSplitFWr As Integer
        Dim bFlagFoundFWr As Boolean, strFileFWr As String
        '//
        Dim CntCurrOrigImport As Integer = 0
        Dim ArrCurrOrigImport(0) As String
        Dim IntFRdOrig As Integer
        '//
        Dim CntAddTrash As Integer = 0, AddTrash(0) As String
        Dim ArrCurrOrigAdd(0) As String
        Dim ArrCurrOrigUpd(0) As String
        Dim intFileAddUpd As Integer
        Dim IntArrAdd As Integer
        Dim FWriteAdd As StreamWriter, strTempAddDel As String
        Dim FWriteUpd As StreamWriter, strTempAddUpd As String
        Dim Delete_X(,) As String, AddUpdate_X(,) As String
        Dim intDelX, intAddUpdX As Integer
        Dim IntFRdAD, IntFRdDel As Integer
        '//
        If FolderExists(DirectoryPipe) Then
            '// Delete
            CntDelTrash = 0
            ' DelTrash is rebuilt from scratch and used from index 1; ReDim Preserve grows it by
            ' one slot per collected line.
            ReDim DelTrash(CntDelTrash)
            ' Directory.GetFiles returns names in no guaranteed order, so lines from several queue
            ' files are gathered in whatever order the file system lists them.
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueDel*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                ' Line breaks are removed before the last five characters are taken, so the check
                ' passes whether or not the marker line ends with a newline.
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        ' Blank lines and the marker line itself are not collected, and every
                        ' entry is trimmed.
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntDelTrash = CntDelTrash + 1
                            ReDim Preserve DelTrash(CntDelTrash)
                            DelTrash(CntDelTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    File.Delete(QueueFile)

                End If
            Next
            ' FileToProcess is read fully into memory first, because opening its writer with
            ' append False empties the file before anything is written.
            If CntDelTrash > 0 And FileExists(FileToProcess) Then
                FileRead = New StreamReader(FileToProcess)
                IntFRdOrig = 0
                Do While FileRead.Peek <> -1
                    IntFRdOrig = IntFRdOrig + 1
                    ReDim Preserve ArrCurrOrigImport(IntFRdOrig)
                    ArrCurrOrigImport(IntFRdOrig) = Trim(FileRead.ReadLine)
                Loop
                FileRead.Close()
                FileRead = Nothing
                '// compare to collection for each in fileimport do
                '// here data in file import only exits FileName not Filepath
                '// and do not compare the FromAddr
                If IntFRdOrig > 0 Then
                    FWriteOrigImport = New StreamWriter(FileToProcess, False)
                    For IntFWrOrig = 1 To IntFRdOrig
                        Try
                            bFlagFoundFWr = False
                            For IntSplitFWr = 1 To CntDelTrash
                                If StrComp(Trim(ArrCurrOrigImport(IntFWrOrig)), Trim(DelTrash(IntSplitFWr))) = 0 Then
                                    '// Do Not Write to file
                                    bFlagFoundFWr = True
                                    Exit For
                                End If
                            Next
                            ' Lines that survive are written back in trimmed form, since they were
                            ' trimmed when read; blank lines are kept.
                            If Not bFlagFoundFWr Then FWriteOrigImport.WriteLine(ArrCurrOrigImport(IntFWrOrig))
                            System.Windows.Forms.Application.DoEvents()
                        Catch objException As Exception
                            ' A failure on one line shows a message and moves on to the next, so
                            ' the rest of the file is still written back.
                            MsgBox(objException.Message.ToString(), MsgBoxStyle.Critical, "frmmain-DeleteTrash")
                        End Try
                    Next
                    FWriteOrigImport.Close()
                    FWriteOrigImport = Nothing
                End If
            End If
            '//
            CntAddTrash = 0
            ReDim AddTrash(CntAddTrash)
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueAdd*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntAddTrash = CntAddTrash + 1
                            ReDim Preserve AddTrash(CntAddTrash)
                            AddTrash(CntAddTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    File.Delete(QueueFile)
                End If
            Next
            If CntAddTrash > 0 Then
                ' Adds go to the end of FileToProcess; if the file does not exist, the append-mode
                ' writer creates it.
                FWriteAdd = New StreamWriter(FileToProcess, True)
                For intFileAddUpd = 1 To CntAddTrash
                    FWriteAdd.WriteLine(AddTrash(intFileAddUpd))
                Next
                FWriteAdd.Close()
            End If
            '// replace current dat file with this current running file
            ReplaceRealDatFile(FilePath, FileToProcess)
        End If
    End Function

    ' *************************************************************************
    ' Queue read-write file function
    ' *************************************************************************
    Public Function QueueMsgStatusFileProcess(ByVal FilePath As String)
        ' Runs the same delete-then-add merge as CombineQueueMsgStatusFile, but on FilePath
        ' itself, and swaps a copy in only when something changed. With deletes pending, FilePath
        ' is copied to a fresh Pipe\RepN.ste and edited there; without them, adds are appended
        ' straight to FilePath. The copy replaces FilePath only when a delete removed a line or an
        ' add was written. Otherwise the copy is deleted.
        Dim DirectoryFile As String, DirectoryPipe As String, QueueFile As String
        DirectoryFile = Path.GetDirectoryName(FilePath) & "\"
        DirectoryPipe = Path.GetDirectoryName(FilePath) & "\" & "Pipe"
        QueueFile = ""
        Dim CntDelTrash As Integer = 0, DelTrash(0) As String
        Dim StrLine As String, IntArr As Integer
        Dim FileRead As StreamReader, strSplitArr() As String
        Dim bFileNeedUpdate As Boolean, bFileWasCopied As Boolean, QueueFileTemp As String
        '//
        Dim FWriteOrigImport As StreamWriter
        Dim IntFWrOrig As Integer, IntSplitFWr As Integer
        Dim bFlagFoundFWr As Boolean, strFileFWr As String
        '//
        Dim CntCurrOrigImport As Integer = 0
        Dim ArrCurrOrigImport(0) As String
        Dim IntFRdOrig As Integer
        '//
        Dim CntAddTrash As Integer = 0, AddTrash(0) As String
        Dim ArrCurrOrigAdd(0) As String
        Dim ArrCurrOrigUpd(0) As String
        Dim intFileAddUpd As Integer
        Dim IntArrAdd As Integer
        Dim FWriteAdd As StreamWriter, strTempAddDel As String
        Dim FWriteUpd As StreamWriter, strTempAddUpd As String
        Dim Delete_X(,) As String, AddUpdate_X(,) As String
        Dim intDelX, intAddUpdX As Integer
        Dim IntFRdAD, IntFRdDel As Integer
        '//
        If FolderExists(DirectoryPipe) Then
            '// Delete
            CntDelTrash = 0
            ReDim DelTrash(CntDelTrash)
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueDel*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntDelTrash = CntDelTrash + 1
                            ReDim Preserve DelTrash(CntDelTrash)
                            DelTrash(CntDelTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    ' Each queue file is deleted as soon as its lines are collected, before the
                    ' target is edited, so a later failure in the rewrite does not bring those
                    ' entries back.
                    File.Delete(QueueFile)

                End If
            Next
            bFileNeedUpdate = False
            bFileWasCopied = False
            If CntDelTrash > 0 Then
                ' If GetValidQueueFile returns an empty string because all 200 names are taken,
                ' File.Copy throws out of this function.
                QueueFileTemp = GetValidQueueFile(FilePath, "Rep")
                ' When FilePath does not exist, there is nothing to copy, but bFileWasCopied is
                ' still set. The read below is then skipped, and pending adds alone create the
                ' copy and are swapped in as the new FilePath.
                If FileExists(FilePath) Then
                    File.Copy(FilePath, QueueFileTemp, True)
                End If
                bFileWasCopied = True
            Else
                QueueFileTemp = FilePath
            End If
            If CntDelTrash > 0 And FileExists(QueueFileTemp) Then
                FileRead = New StreamReader(QueueFileTemp)
                IntFRdOrig = 0
                Do While FileRead.Peek <> -1
                    IntFRdOrig = IntFRdOrig + 1
                    ReDim Preserve ArrCurrOrigImport(IntFRdOrig)
                    ArrCurrOrigImport(IntFRdOrig) = Trim(FileRead.ReadLine)
                Loop
                FileRead.Close()
                FileRead = Nothing
                '// compare to collection for each in fileimport do
                '// here data in file import only exits FileName not Filepath
                '// and do not compare the FromAddr
                If IntFRdOrig > 0 Then
                    ' The copy is read fully into memory first, because opening the writer with
                    ' append False empties it.
                    FWriteOrigImport = New StreamWriter(QueueFileTemp, False)
                    For IntFWrOrig = 1 To IntFRdOrig
                        Try
                            System.Windows.Forms.Application.DoEvents()
                            bFlagFoundFWr = False
                            For IntSplitFWr = 1 To CntDelTrash
                                If StrComp(Trim(ArrCurrOrigImport(IntFWrOrig)), Trim(DelTrash(IntSplitFWr))) = 0 Then
                                    '// Do Not Write to file
                                    bFlagFoundFWr = True
                                    Exit For
                                End If
                            Next
                            '//
                            If bFlagFoundFWr Then
                                ' Only a line actually removed by a delete marks the copy as
                                ' changed; a delete entry with no matching line leaves it
                                ' unchanged.
                                bFileNeedUpdate = True
                            Else
                                FWriteOrigImport.WriteLine(ArrCurrOrigImport(IntFWrOrig))

                            End If
                        Catch objException As Exception
                            MsgBox(objException.Message.ToString(), MsgBoxStyle.Critical, "frmmain-DeleteTrash")
                        End Try
                    Next
                    FWriteOrigImport.Close()
                    FWriteOrigImport = Nothing
                End If
            End If
            '//
            CntAddTrash = 0
            ReDim AddTrash(CntAddTrash)
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueAdd*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntAddTrash = CntAddTrash + 1
                            ReDim Preserve AddTrash(CntAddTrash)
                            AddTrash(CntAddTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    File.Delete(QueueFile)
                End If
            Next
            If CntAddTrash > 0 Then
                ' Without pending deletes, QueueFileTemp is FilePath itself, so adds go straight
                ' into the live file and no swap follows.
                FWriteAdd = New StreamWriter(QueueFileTemp, True)
                For intFileAddUpd = 1 To CntAddTrash
                    FWriteAdd.WriteLine(AddTrash(intFileAddUpd))
                    bFileNeedUpdate = True
                Next
                FWriteAdd.Close()
            End If
            '// replace current dat file with this current running file
            If bFileNeedUpdate And bFileWasCopied Then
                ' The swap happens only when a working copy exists and was changed; an unchanged
                ' copy is removed so it does not block a later RepN name.
                ReplaceRealDatFile(FilePath, QueueFileTemp)
            ElseIf bFileWasCopied Then
                If FileExists(QueueFileTemp) Then
                    File.Delete(QueueFileTemp)
                End If
            End If
            '// end
        End If
    End Function

    ''' <summary>
    ''' Startup merge for a data file with one record per line, fields separated by "&lt;~|!&gt;".
    ''' Field 0 is the record's base file name, and only lines with at least eight fields are
    ''' handled. QueDel and QueUpd entries are collected first. The file is then rewritten, keeping
    ''' each record whose .eml or .zip still exists beside FilePath and using the matching QueUpd
    ''' line in place of the original when there is one. QueAdd lines are appended last, and
    ''' FileToProcess then replaces FilePath.
    ''' </summary>
    Public Function CombineQueueDatFile(ByVal FilePath As String, ByVal FileToProcess As String)
        '' Objectives :
        '' When the program is executing, import file can be added into .dat file before finishing the download.
        '' If a certain message deleted during the download another brand new address book object file imported,
        '' this may conflict then from old one previously deleted reappear on the program.
        '' It also can not prevent the import function select imported msg without finishing download entirely.

        '' Whenever program start
        '' Processing those trashes (delete or update) from last program closing
        '' Check .dat header trashes
        '' compare import file if there is an item about same Filename compare the FromAddr
        '' if same then do not copy from to replace with this file
        Dim DirectoryFile As String, DirectoryPipe As String, QueueFile As String
        DirectoryFile = Path.GetDirectoryName(FilePath) & "\"
        DirectoryPipe = Path.GetDirectoryName(FilePath) & "\" & "Pipe"
        QueueFile = ""
        Dim CntDelTrash As Integer = 0, DelTrash(0) As String
        Dim StrLine As String, IntArr As Integer
        Dim FileRead As StreamReader, strSplitArr() As String
        '//
        Dim FWriteOrigImport As StreamWriter
        Dim IntFWrOrig As Integer, IntSplitFWr, IntSplitTmpFWr As Integer
        Dim bFlagFoundFWr As Boolean, strFileFWr As String
        Dim strSplitTmpArr() As String, bFlagFileFWrExists As Boolean, strTempRepl As String
        '//
        Dim CntCurrOrigImport As Integer = 0
        Dim ArrCurrOrigImport(0) As String
        Dim IntFRdOrig As Integer
        '//
        Dim CntAddTrash As Integer = 0, AddTrash(0) As String
        Dim ArrCurrOrigAdd(0) As String
        Dim CntUpdTrash As Integer = 0
        Dim ArrCurrOrigUpd(0) As String
        Dim intFileAddUpd As Integer
        Dim IntArrAdd, IntArrUpd As Integer
        Dim FWriteAdd As StreamWriter, strTempAddDel As String
        Dim FWriteUpd As StreamWriter, strTempAddUpd As String
        Dim Delete_X(,) As String, AddUpdate_X(,) As String
        Dim intDelX, intAddUpdX As Integer
        Dim IntFRdAD, IntFRdUpd, IntFRdDel As Integer
        '//
        If FolderExists(DirectoryPipe) Then
            '// Delete
            CntDelTrash = 0
            ReDim DelTrash(CntDelTrash)
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueDel*.ste")
                ' The marker is checked on the whole text with line breaks removed, so a trailing
                ' newline after "Done." does not matter.
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                ' A queue file is consumed only once its text, with its line breaks removed, ends in
                ' "Done.". That is the writer's finished marker, so a half-written file is left in
                ' Pipe for a later pass. A marker not at the very end also leaves the file unread.
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntDelTrash = CntDelTrash + 1
                            ReDim Preserve DelTrash(CntDelTrash)
                            DelTrash(CntDelTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    File.Delete(QueueFile)

                End If
            Next
            '//
            CntUpdTrash = 0
            ReDim ArrCurrOrigUpd(CntUpdTrash)
            ' Update entries are full replacement records, not ids. Each one is later split on the
            ' same separator and matched by its own field 0.
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueUpd*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntUpdTrash = CntUpdTrash + 1
                            ReDim Preserve ArrCurrOrigUpd(CntUpdTrash)
                            ArrCurrOrigUpd(CntUpdTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    File.Delete(QueueFile)

                End If
            Next
            ' The rewrite runs only when deletes or updates are pending; otherwise FileToProcess
            ' keeps all its lines, including short or orphaned ones.
            If (CntDelTrash > 0 Or CntUpdTrash > 0) And FileExists(FileToProcess) Then
                FileRead = New StreamReader(FileToProcess)
                IntFRdOrig = 0
                Do While FileRead.Peek <> -1
                    IntFRdOrig = IntFRdOrig + 1
                    ReDim Preserve ArrCurrOrigImport(IntFRdOrig)
                    ArrCurrOrigImport(IntFRdOrig) = Trim(FileRead.ReadLine)
                Loop
                FileRead.Close()
                FileRead = Nothing
                '// compare to collection for each in fileimport do
                '// here data in file import only exits FileName not Filepath
                '// and do not compare the FromAddr
                If IntFRdOrig > 0 Then
                    FWriteOrigImport = New StreamWriter(FileToProcess, False)
                    For IntFWrOrig = 1 To IntFRdOrig
                        Try
                            System.Windows.Forms.Application.DoEvents()
                            strSplitTmpArr = Split(ArrCurrOrigImport(IntFWrOrig), "<~|!>")
                            ' A record with fewer than eight fields is not written back, so
                            ' malformed lines disappear whenever a rewrite happens.
                            If strSplitTmpArr.GetUpperBound(0) > 6 Then

                                bFlagFoundFWr = False
                                For IntSplitFWr = 1 To CntDelTrash
                                    ' Deletes match on the trimmed field 0 only; the rest of the
                                    ' record is not compared.
                                    If StrComp(Trim(strSplitTmpArr(0)), Trim(DelTrash(IntSplitFWr))) = 0 Then
                                        '// Do Not Write to file
                                        bFlagFoundFWr = True
                                        Exit For
                                    End If
                                Next
                                '//
                                bFlagFileFWrExists = False
                                strTempRepl = ""
                                ' The first QueUpd line whose own field 0 matches supplies the
                                ' replacement, so when several updates exist for one record, the
                                ' file listing order decides which one wins. Update lines with
                                ' fewer than eight fields are ignored.
                                For IntSplitTmpFWr = 1 To CntUpdTrash
                                    strSplitArr = Split(ArrCurrOrigUpd(IntSplitTmpFWr), "<~|!>")
                                    If strSplitArr.GetUpperBound(0) > 6 Then
                                        If StrComp(Trim(strSplitTmpArr(0)), Trim(strSplitArr(0))) = 0 Then
                                            strTempRepl = ArrCurrOrigUpd(IntSplitTmpFWr)
                                            bFlagFileFWrExists = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                '//
                                strFileFWr = ""
                                ' The .eml file is checked before the .zip file, and the found
                                ' extension is used only as a presence test. Cases: deleted with
                                ' no file is dropped; deleted with the file still present is kept,
                                ' or replaced if an update exists; not deleted with no file is
                                ' dropped; present and updated is written as the update line;
                                ' otherwise the original is written.
                                If FileExists(DirectoryFile & Trim(strSplitTmpArr(0)) & ".eml") Then
                                    strFileFWr = ".eml"
                                ElseIf FileExists(DirectoryFile & Trim(strSplitTmpArr(0)) & ".zip") Then
                                    strFileFWr = ".zip"
                                End If
                                '//
                                If bFlagFoundFWr And StrComp(strFileFWr, "") = 0 Then
                                    '// do not write trash
                                ElseIf bFlagFileFWrExists And StrComp(strFileFWr, "") <> 0 Then
                                    FWriteOrigImport.WriteLine(strTempRepl)
                                ElseIf StrComp(strFileFWr, "") <> 0 Then
                                    FWriteOrigImport.WriteLine(ArrCurrOrigImport(IntFWrOrig))
                                End If
                            End If

                        Catch objException As Exception
                            MsgBox(objException.Message.ToString(), MsgBoxStyle.Critical, "frmmain-DeleteTrash")
                        End Try
                    Next
                    FWriteOrigImport.Close()
                    FWriteOrigImport = Nothing
                End If
            End If
            '//
            CntAddTrash = 0
            ReDim AddTrash(CntAddTrash)
            ' Adds are collected only after the rewrite, so a record added in this pass is not
            ' checked against deletes, updates or the message-file test.
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueAdd*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntAddTrash = CntAddTrash + 1
                            ReDim Preserve AddTrash(CntAddTrash)
                            AddTrash(CntAddTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    File.Delete(QueueFile)
                End If
            Next
            If CntAddTrash > 0 Then
                FWriteAdd = New StreamWriter(FileToProcess, True)
                For intFileAddUpd = 1 To CntAddTrash
                    FWriteAdd.WriteLine(AddTrash(intFileAddUpd))
                Next
                FWriteAdd.Close()
            End If
            '// replace current dat file with this current running file
            ReplaceRealDatFile(FilePath, FileToProcess)
        End If
    End Function

    ''' <summary>
    ''' The counterpart of CombineQueueDatFile that works on FilePath itself. Whenever deletes or
    ''' updates are pending, the same field-based rules run on a Pipe\RepN.ste copy. The copy
    ''' replaces FilePath only when a record was dropped by a delete, replaced by an update, or
    ''' added. With no deletes or updates pending, adds go straight into FilePath.
    ''' </summary>
    Public Function QueueDatFileProcess(ByVal FilePath As String)
        ' Dat file read-write
        Dim DirectoryFile As String, DirectoryPipe As String, QueueFile As String
        DirectoryFile = Path.GetDirectoryName(FilePath) & "\"
        DirectoryPipe = Path.GetDirectoryName(FilePath) & "\" & "Pipe"
        QueueFile = ""
        Dim CntDelTrash As Integer = 0, DelTrash(0) As String
        Dim StrLine As String, IntArr As Integer
        Dim FileRead As StreamReader, strSplitArr() As String
        Dim bFileNeedUpdate As Boolean, bFileWasCopied As Boolean, QueueFileTemp As String
        '//
        Dim FWriteOrigImport As StreamWriter
        Dim IntFWrOrig As Integer, IntSplitFWr, IntSplitTmpFWr As Integer
        Dim bFlagFoundFWr As Boolean, strFileFWr As String
        Dim strSplitTmpArr() As String, bFlagFileFWrExists As Boolean, strTempRepl As String
        '//
        Dim CntCurrOrigImport As Integer = 0
        Dim ArrCurrOrigImport(0) As String
        Dim IntFRdOrig As Integer
        '//
        Dim CntAddTrash As Integer = 0, AddTrash(0) As String
        Dim ArrCurrOrigAdd(0) As String
        Dim CntUpdTrash As Integer = 0
        Dim ArrCurrOrigUpd(0) As String
        Dim intFileAddUpd As Integer
        Dim IntArrAdd, IntArrUpd As Integer
        Dim FWriteAdd As StreamWriter, strTempAddDel As String
        Dim FWriteUpd As StreamWriter, strTempAddUpd As String
        Dim Delete_X(,) As String, AddUpdate_X(,) As String
        Dim intDelX, intAddUpdX As Integer
        Dim IntFRdAD, IntFRdUpd, IntFRdDel As Integer
        '//
        If FolderExists(DirectoryPipe) Then
            '// Delete
            CntDelTrash = 0
            ReDim DelTrash(CntDelTrash)
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueDel*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntDelTrash = CntDelTrash + 1
                            ReDim Preserve DelTrash(CntDelTrash)
                            DelTrash(CntDelTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    ' Removing the queue file right after reading means its entries are applied at
                    ' most once, even if the rest of the merge fails.
                    File.Delete(QueueFile)

                End If
            Next
            '//
            CntUpdTrash = 0
            ReDim ArrCurrOrigUpd(CntUpdTrash)
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueUpd*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntUpdTrash = CntUpdTrash + 1
                            ReDim Preserve ArrCurrOrigUpd(CntUpdTrash)
                            ArrCurrOrigUpd(CntUpdTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    File.Delete(QueueFile)

                End If
            Next
            bFileNeedUpdate = False
            bFileWasCopied = False
            ' Any pending delete or update is enough to force a working copy.
            If CntDelTrash > 0 Or CntUpdTrash > 0 Then
                QueueFileTemp = GetValidQueueFile(FilePath, "Rep")
                If FileExists(FilePath) Then
                    File.Copy(FilePath, QueueFileTemp, True)
                End If
                bFileWasCopied = True
            Else
                QueueFileTemp = FilePath
            End If
            ' Here the rewrite depends on a copy having been made, so pending updates alone also
            ' trigger it.
            If bFileWasCopied And FileExists(QueueFileTemp) Then
                FileRead = New StreamReader(QueueFileTemp)
                IntFRdOrig = 0
                Do While FileRead.Peek <> -1
                    IntFRdOrig = IntFRdOrig + 1
                    ReDim Preserve ArrCurrOrigImport(IntFRdOrig)
                    ArrCurrOrigImport(IntFRdOrig) = Trim(FileRead.ReadLine)
                Loop
                FileRead.Close()
                FileRead = Nothing
                '// compare to collection for each in fileimport do
                '// here data in file import only exits FileName not Filepath
                '// and do not compare the FromAddr
                If IntFRdOrig > 0 Then
                    FWriteOrigImport = New StreamWriter(QueueFileTemp, False)
                    For IntFWrOrig = 1 To IntFRdOrig
                        Try
                            System.Windows.Forms.Application.DoEvents()
                            ' A record dropped only because its message file is missing, or
                            ' because it has too few fields, does not mark the copy as changed. If
                            ' nothing else changed, the copy is discarded and FilePath keeps that
                            ' record.
                            strSplitTmpArr = Split(ArrCurrOrigImport(IntFWrOrig), "<~|!>")
                            If strSplitTmpArr.GetUpperBound(0) > 6 Then

                                bFlagFoundFWr = False
                                For IntSplitFWr = 1 To CntDelTrash
                                    If StrComp(Trim(strSplitTmpArr(0)), Trim(DelTrash(IntSplitFWr))) = 0 Then
                                        '// Do Not Write to file
                                        bFlagFoundFWr = True
                                        Exit For
                                    End If
                                Next
                                '//
                                bFlagFileFWrExists = False
                                strTempRepl = ""
                                For IntSplitTmpFWr = 1 To CntUpdTrash
                                    strSplitArr = Split(ArrCurrOrigUpd(IntSplitTmpFWr), "<~|!>")
                                    If strSplitArr.GetUpperBound(0) > 6 Then
                                        If StrComp(Trim(strSplitTmpArr(0)), Trim(strSplitArr(0))) = 0 Then
                                            strTempRepl = ArrCurrOrigUpd(IntSplitTmpFWr)
                                            bFlagFileFWrExists = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                '//
                                strFileFWr = ""
                                If FileExists(DirectoryFile & Trim(strSplitTmpArr(0)) & ".eml") Then
                                    strFileFWr = ".eml"
                                ElseIf FileExists(DirectoryFile & Trim(strSplitTmpArr(0)) & ".zip") Then
                                    strFileFWr = ".zip"
                                End If
                                '//
                                If bFlagFoundFWr And StrComp(strFileFWr, "") = 0 Then
                                    '// do not write trash
                                    bFileNeedUpdate = True
                                ElseIf bFlagFileFWrExists And StrComp(strFileFWr, "") <> 0 Then
                                    ' Writing an update line counts as a change even when its text
                                    ' is identical to the original.
                                    FWriteOrigImport.WriteLine(strTempRepl)
                                    bFileNeedUpdate = True
                                ElseIf StrComp(strFileFWr, "") <> 0 Then
                                    FWriteOrigImport.WriteLine(ArrCurrOrigImport(IntFWrOrig))

                                End If
                            End If

                        Catch objException As Exception
                            MsgBox(objException.Message.ToString(), MsgBoxStyle.Critical, "frmmain-DeleteTrash")
                        End Try
                    Next
                    FWriteOrigImport.Close()
                    FWriteOrigImport = Nothing
                End If
            End If
            '//
            CntAddTrash = 0
            ReDim AddTrash(CntAddTrash)
            For Each QueueFile In Directory.GetFiles(DirectoryPipe, "QueAdd*.ste")
                StrLine = Replace(ReadTextFile(QueueFile), Environment.NewLine, "")
                If StrComp(Right(StrLine, 5), "Done.") = 0 Then
                    '// add to collection
                    FileRead = New StreamReader(QueueFile)
                    Do While FileRead.Peek <> -1
                        StrLine = Trim(FileRead.ReadLine)
                        If StrComp(StrLine, "") <> 0 And StrComp(StrLine, "Done.") <> 0 Then
                            CntAddTrash = CntAddTrash + 1
                            ReDim Preserve AddTrash(CntAddTrash)
                            AddTrash(CntAddTrash) = StrLine
                        End If
                    Loop
                    FileRead.Close()
                    FileRead = Nothing
                    File.Delete(QueueFile)
                End If
            Next
            If CntAddTrash > 0 Then
                ' QueueFileTemp is the copy when one was made and FilePath otherwise, so adds land
                ' where the rest of this pass's edits went.
                FWriteAdd = New StreamWriter(QueueFileTemp, True)
                For intFileAddUpd = 1 To CntAddTrash
                    FWriteAdd.WriteLine(AddTrash(intFileAddUpd))
                    bFileNeedUpdate = True
                Next
                FWriteAdd.Close()
            End If
            '// replace current dat file with this current running file
            If bFileNeedUpdate And bFileWasCopied Then
                ReplaceRealDatFile(FilePath, QueueFileTemp)
            ElseIf bFileWasCopied Then
                If FileExists(QueueFileTemp) Then
                    File.Delete(QueueFileTemp)
                End If
            End If
            '// end
        End If
    End Function


    ' *************************************************************************
    ' Replace original data file with the file being handling
    ' This function can not be run until file handling has not been run
    ' In case of duplicate file detection, do not replace original one
    ' *************************************************************************
    Public Function ReplaceRealDatFile(ByVal SrcFolderPath_In As String, ByVal SrcFolderWrite_In As String)
        ' Swaps a finished working file into place. After waiting up to about three seconds for
        ' any reader of the target, it copies the target to the same path with "back" appended, so
        ' List.dat becomes List.datback. It then deletes the target and moves the working file
        ' onto it. The target is deleted only when the working file exists, so a missing working
        ' file leaves the target in place apart from the refreshed backup. Errors are shown in a
        ' message box.
        Try
            WaitFileFinishRead(SrcFolderPath_In)
            If FileExists(SrcFolderPath_In) Then
                File.Copy(SrcFolderPath_In, SrcFolderPath_In & "back", True)
                If FileExists(SrcFolderWrite_In) Then
                    File.Delete(SrcFolderPath_In)
                End If
            End If
            If FileExists(SrcFolderWrite_In) Then
                ' File.Move renames the file, so the working file is gone afterwards. If the
                ' target is still there, Move throws and the working file stays where it was.
                File.Move(SrcFolderWrite_In, SrcFolderPath_In)
            End If
        Catch objException As Exception
            MsgBox(objException.Message)
        End Try
    End Function

    ''' <summary>
    ''' Merges a data file's queue while the program runs. It claims the path with CheckSetFileInUse
    ''' and, only if the path was free, runs QueueDatFileProcess and releases the claim. If the path
    ''' is already held, it returns at once and the queue files wait in Pipe for a later call.
    ''' Exceptions from the merge are swallowed, so the release still runs.
    ''' </summary>
    Public Function CallNSeeGotQueueFile(ByVal DropFolderPath As String)
        Dim fileinuse As Boolean
        '// go check file is in use or not
        fileinuse = CheckSetFileInUse(DropFolderPath)
        If Not fileinuse Then
            Try
                QueueDatFileProcess(DropFolderPath)
            Catch objException As Exception

            End Try
            FreeFileInUse(DropFolderPath)
        End If
    End Function


    ''' <summary>
    ''' Applies the same claim, run and release sequence to QueueMsgStatusFileProcess, using the
    ''' same lock table keyed by the trimmed, lower-cased path.
    ''' </summary>
    Public Function CallNSeeGotQueueMsgStatus(ByVal DropFolderPath As String)
        Dim fileinuse As Boolean
        '// go check file is in use or not
        fileinuse = CheckSetFileInUse(DropFolderPath)
        If Not fileinuse Then
            Try
                QueueMsgStatusFileProcess(DropFolderPath)
            Catch objException As Exception

            End Try
            FreeFileInUse(DropFolderPath)
        End If
    End Function


    ' *************************************************************************
    '  Log Initialisation function
    ' *************************************************************************
    Public Sub InitialiesLog()
        ' Rotates the three logs once per calendar day when logging is on. LogDateCurr.txt holds
        ' the last rotation date as yyyy-MM-dd. When it is missing or differs from today, today's
        ' date is written, and LogReceive, LogReceiveAll and LogSend are each renamed to their
        ' _bak name, replacing any older backup. Only one earlier log of each kind is kept; for
        ' example, yesterday's entries become the _bak files and today's start in fresh files.
        Dim StrCurrDat As String
        Dim StrLog As String, tmpLogDate As String
        Dim boolLog As Boolean
        Dim fText1 As StreamWriter
        ' Log-Start
        Try
            If g_OpenLogFile = False Then Exit Sub
            If Not FolderExists(System.Windows.Forms.Application.StartupPath & "\LogFile") Then
                MkDir(System.Windows.Forms.Application.StartupPath & "\LogFile")
            End If
            StrCurrDat = Format(Now(), "yyyy-MM-dd")
            '// log date information file name
            StrLog = System.Windows.Forms.Application.StartupPath & "\LogFile\LogDateCurr.txt"
            boolLog = False
            If FileExists(StrLog) Then
                tmpLogDate = ReadTextFile(StrLog)
                ' The stored text must equal today's formatted date exactly; any other content
                ' counts as a new day and triggers rotation.
                If StrComp(tmpLogDate, StrCurrDat) = 0 Then
                    boolLog = True
                End If
            End If
            If Not boolLog Then
                fText1 = New StreamWriter(StrLog, False)
                fText1.Write(StrCurrDat)
                fText1.Close()
                fText1 = Nothing
                '// rename old log file and insert current initial date log
                '// log file name for Receive and send and receiveall
                StrLog = System.Windows.Forms.Application.StartupPath & "\LogFile\LogReceive.txt"
                tmpLogDate = System.Windows.Forms.Application.StartupPath & "\LogFile\LogReceive_bak.txt"
                If FileExists(StrLog) Then
                    If FileExists(tmpLogDate) Then
                        File.Delete(tmpLogDate)
                    End If
                    Rename(StrLog, tmpLogDate)
                End If
                StrLog = System.Windows.Forms.Application.StartupPath & "\LogFile\LogReceiveAll.txt"
                tmpLogDate = System.Windows.Forms.Application.StartupPath & "\LogFile\LogReceiveAll_bak.txt"
                If FileExists(StrLog) Then
                    If FileExists(tmpLogDate) Then
                        File.Delete(tmpLogDate)
                    End If
                    Rename(StrLog, tmpLogDate)
                End If

                StrLog = System.Windows.Forms.Application.StartupPath & "\LogFile\LogSend.txt"
                tmpLogDate = System.Windows.Forms.Application.StartupPath & "\LogFile\LogSend_bak.txt"
                If FileExists(StrLog) Then
                    If FileExists(tmpLogDate) Then
                        File.Delete(tmpLogDate)
                    End If
                    Rename(StrLog, tmpLogDate)
                End If
            End If
        Catch objException As Exception

        End Try
    End Sub


    ' *************************************************************************
    ' Creates log Txt file for future debug and error reporting
    ' *************************************************************************
    Public Function LogReceive(ByVal strIn As String)
        ' Appends one line to LogReceive.txt when logging is on. It depends on the LogFile folder
        ' that InitialiesLog creates under the same flag, and write errors are ignored.
        Dim SWrite_Log As StreamWriter
        Try
            If g_OpenLogFile = False Then Exit Function
            SWrite_Log = New StreamWriter(System.Windows.Forms.Application.StartupPath & "\LogFile\LogReceive.txt", True)
            SWrite_Log.WriteLine(strIn)
            SWrite_Log.Close()
            SWrite_Log = Nothing
        Catch objException As Exception

        End Try
    End Function

    Public Function LogReceivePrevDown()
        ' Writes PrevDownload from index 1 as two lines per entry: first the number with UIDL,
        ' account position and the Download and Delete flags, then the number with the subject.
        ' Example: entry 2 writes "2. UIDL: ..." followed by "2. Subject: ...". If PrevDownload is
        ' not allocated, GetUpperBound throws and the exception is swallowed.
        Dim SWrite_Log As StreamWriter
        Dim IntArr As Integer
        Dim strTemp As String
        Try
            If g_OpenLogFile = False Then Exit Function
            SWrite_Log = New StreamWriter(System.Windows.Forms.Application.StartupPath & "\LogFile\LogReceive.txt", True)
            For IntArr = 1 To PrevDownload.GetUpperBound(0)
                strTemp = CStr(IntArr) & ". UIDL: " & PrevDownload(IntArr).UIDL _
                    & "   ,<> Account Pos : " & PrevDownload(IntArr).AccntPos _
                    & "   ,<> Download : " & PrevDownload(IntArr).Download _
                    & "   ,<> Delete : " & PrevDownload(IntArr).Delete
                SWrite_Log.WriteLine(strTemp)
                SWrite_Log.WriteLine(CStr(IntArr) & ". Subject: " & PrevDownload(IntArr).Subject)
            Next
            SWrite_Log.Close()
            SWrite_Log = Nothing
        Catch objException As Exception

        End Try
    End Function

    Public Function LogReceiveAll(ByVal strIn As String)
        ' Appends one line to LogReceiveAll.txt, the file InitialiesLog rotates for the
        ' receive-all path; write errors are ignored.
        Dim SWrite_Log As StreamWriter
        Try
            If g_OpenLogFile = False Then Exit Function
            SWrite_Log = New StreamWriter(System.Windows.Forms.Application.StartupPath & "\LogFile\LogReceiveAll.txt", True)
            SWrite_Log.WriteLine(strIn)
            SWrite_Log.Close()
            SWrite_Log = Nothing
        Catch objException As Exception

        End Try
    End Function

    Public Function LogSend(ByVal strIn As String)
        ' Appends one line to LogSend.txt under the same logging flag; write errors are ignored.
        Dim SWrite_Log As StreamWriter
        Try
            If g_OpenLogFile = False Then Exit Function
            SWrite_Log = New StreamWriter(System.Windows.Forms.Application.StartupPath & "\LogFile\LogSend.txt", True)
            SWrite_Log.WriteLine(strIn)
            SWrite_Log.Close()
            SWrite_Log = Nothing
        Catch objException As Exception

        End Try
    End Function


End Module
