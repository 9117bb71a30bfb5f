' Handles the main mail window's startup and loads the saved mail accounts and options into shared
' global state. Form Load resets the shared arrays and arms Timer1. Its first tick runs once: it
' applies the saved maximised state, calls LoadInitial, points FileSystemWatcher1 at the root of
' the startup drive, and opens the account manager if the first account slot has no POP3 server.
' LoadAccount decrypts the account store to a temporary INI, fills the parallel act_ arrays from
' index 1, disposes of the temporary file, then reads small option files into global flags before
' starting the log and message filter. Under On Error Resume Next, a failing line is skipped and
' the method carries on.
Option Strict Off
Option Explicit On
Imports System.IO
Imports EAGetMail
Imports EASendMail
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Public variable"
#End Region

#Region "General variable"

#End Region

#Region "Main Form Stillity"

    ''' <summary>
    ''' Load does only cheap setup and enables Timer1; the heavier setup waits for the first tick,
    ''' which can only run after Load has returned.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        ' Each ReDim to (0) leaves an array with a single empty slot at index 0.
        ReDim g_DatFileInUseName(0)
        ReDim g_DatFileInUseFlag(0)
        ReDim g_DatFileIsReadFlag(0)

        ReDim gArr_AttachName(0)
        ReDim gArr_AttachPath(0)

        MainProgramIsRunning = True

        Call LoadWindowSize()

        Call LoadCaption()

        ' The column sorter is attached once here, so later sorts of lvMessages use it.
        lvMessages.ListViewItemSorter = lvwColumnSorter

        Timer1.Enabled = True

    End Sub
    ''' <summary>
    ''' Right-aligns the progress bar 10 pixels inside Panel1, then lines up the labels to its left
    ''' with small overlaps. For example, with Panel1 600 wide and ProgressBar1 150 wide,
    ''' ProgressBar1.Left is 440; a 40-wide lblPercent then sits at 408.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        On Error Resume Next

        ProgressBar1.Left = Panel1.Width - ProgressBar1.Width - 10
        lblPercent.Left = ProgressBar1.Left - lblPercent.Width + 8
        lblSize.Left = lblPercent.Left - lblSize.Width + 4
        ' Lays ProgressBarShowMail over the first status-bar panel, 4 pixels below the bar's top,
        ' and matches that panel's width.
        ProgressBarShowMail.Location = New Point(StatusBar1.Location.X, StatusBar1.Location.Y + 4)
        ProgressBarShowMail.Width = Me.StatusBar1.Panels(0).Width

        Call ResizeToNCc()

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next

        ' Turning the timer off first makes the tick a one-shot, even if a later step fails and is
        ' skipped.
        Timer1.Enabled = False

        If WindowMaximize = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Call LoadInitial()

        ' Strings.Left takes only the drive letter of the startup path. For example, C:\Apps\Mail
        ' gives a watch path of C:\.
        FileSystemWatcher1.Path = Strings.Left(Application.StartupPath, 1) & ":\"
        ' An empty server in slot 1 is taken to mean that no account is set up yet.
        If (Trim(act_POP3Server(1)) = "") Then
            ' The message text comes from string resource 617. Every %username in it is replaced
            ' by szUserName, matched without regard to case.
            MsgBox(Replace(LoadAString(617), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.Information, LoadAString(333))
            frmManageAccount1 = New frmManageAccount
            ' ShowDialog blocks here until the account manager is closed.
            frmManageAccount1.ShowDialog()
        End If

    End Sub
#End Region

#Region "Load Account Data"

    Public Sub CreateNewAccnt_testing(ByVal AccntName As String, ByVal AccntPos As Integer)
        On Error GoTo SubErrr

SubErrr:

    End Sub
    ''' <summary>
    ''' Account settings live in an encrypted .stp file. They are decrypted to tp_account.ini, read
    ''' section by section into the act_ arrays, and the temporary file is then wiped. Option files
    ''' are read after that. Because errors resume at the next line, a bad value leaves its setting
    ''' at its default instead of stopping the load.
    ''' </summary>
    Private Sub LoadAccount()
        Dim SS As String
        Dim TTL_Account As Integer
        Dim encDec As clsEncDecString
        Dim i As Integer
        Dim HoldData, Data_File_Stream, nyFilename As String

        On Error Resume Next

        nyFilename = Application.StartupPath & "\" & UserFolder & "\account.stp"
        Data_File_Stream = Application.StartupPath & "\" & UserFolder & "\account.ini"
        encDec = New clsEncDecString

        ' Migration runs only when a plain account.ini exists and no .stp exists yet, so an
        ' existing .stp is never replaced by the plain file.
        If (FileExists(Data_File_Stream) = True) And (FileExists(nyFilename) = False) Then
            encDec.EncryptFile128Bit(Data_File_Stream, nyFilename, g_Password)
            ' The encryption swallows its own errors: only a whole .stp (always longer than its
            ' plain text) lets the plain file go. The flag is set first, as an error skips a line.
            Dim bEncrypted As Boolean = False
            bEncrypted = FileExists(nyFilename) AndAlso FileLen(nyFilename) > FileLen(Data_File_Stream)
            If bEncrypted Then
                Call STWipe(Data_File_Stream)
            End If
        End If

        ' Data_File_Stream is reused from here on to hold the path of the temporary decrypted
        ' file.
        Data_File_Stream = Application.StartupPath & "\" & UserFolder & "\tp_account.ini"

        If (FileExists(nyFilename) = True) Then
            encDec.DecryptFile128Bit(nyFilename, Data_File_Stream, g_Password)
            ' A missing, blank or non-numeric NoOfAccnt gives a count of 0, so the loop below
            ' never runs and every act_ array keeps just its index-0 slot.
            HoldData = ReadINI("NoOfAccnt", "NoOfAccnt", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")
            If Trim(HoldData) <> "" Then
                If IsDigit(HoldData) = True Then
                    TTL_Account = CInt(HoldData)
                Else
                    TTL_Account = 0
                End If
            Else
                TTL_Account = 0
            End If

        Else
            TTL_Account = 0
        End If
        encDec = Nothing

        ' Resetting every array drops accounts from any earlier load. Each array then grows by one
        ' slot per account, so index i always means account i across all of them.
        ReDim act_AccntName(0)
        ReDim act_FromName(0)
        ReDim act_FromAddress(0)
        ReDim act_UserName(0)
        ReDim act_Password(0)
        ReDim act_POP3Server(0)
        ReDim act_POP3Port(0)
        ReDim act_LeaveMail(0)
        ReDim act_SMTPServer(0)
        ReDim act_SMTPPort(0)
        ReDim act_LogonPOP3(0)
        ReDim act_AddSignature(0)
        ReDim act_NoSigReply(0)
        ReDim act_Signatures(0)
        ReDim act_POPSSL(0)
        ReDim act_SMTPSSL(0)
        ReDim act_RTLDoc(0)
        ReDim act_ProxyEnable(0)
        ReDim act_ProxyAddress(0)
        ReDim act_ProxyPort(0)
        ReDim act_ProxyType(0)
        ReDim act_ProxyAuth(0)
        ReDim act_ProxyUserName(0)
        ReDim act_ProxyPassword(0)

        For i = 1 To TTL_Account

            ReDim Preserve act_AccntName(i)
            ' Accounts are listed as sections Accnt1, Accnt2 and so on. The name read here
            ' prefixes the account's own sections: for an account named Work, those are WorkFrom,
            ' WorkLogon, WorkReceive, WorkSend, WorkProxy and WorkSig.
            act_AccntName(i) = Trim(ReadINI("Accnt" & CStr(i), "Name", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))
            SS = act_AccntName(i)

            ReDim Preserve act_FromName(i)
            act_FromName(i) = ReadINI(SS & "From", "Name", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")


            ReDim Preserve act_FromAddress(i)
            act_FromAddress(i) = ReadINI(SS & "From", "Email", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_UserName(i)
            act_UserName(i) = ReadINI(SS & "Logon", "Username", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_Password(i)
            act_Password(i) = ReadINI(SS & "Logon", "Password", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_POP3Server(i)
            act_POP3Server(i) = ReadINI(SS & "Receive", "Server", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_POP3Port(i)
            act_POP3Port(i) = ReadINI(SS & "Receive", "Port", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_LeaveMail(i)
            ' Numeric switches default to 0. If a stored value cannot be converted by CShort, the
            ' assignment is skipped and the new slot keeps its default.
            act_LeaveMail(i) = CShort(ReadINI(SS & "Receive", "LeaveMail", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ReDim Preserve act_POPSSL(i)
            act_POPSSL(i) = CShort(ReadINI(SS & "Receive", "POPSSL", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ReDim Preserve act_SMTPServer(i)
            act_SMTPServer(i) = ReadINI(SS & "Send", "Server", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_SMTPPort(i)
            act_SMTPPort(i) = ReadINI(SS & "Send", "Port", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_LogonPOP3(i)
            act_LogonPOP3(i) = CShort(ReadINI(SS & "Send", "LogonPOP", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ReDim Preserve act_SMTPSSL(i)
            act_SMTPSSL(i) = CShort(ReadINI(SS & "Send", "SMTPSSL", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ReDim Preserve act_RTLDoc(i)
            act_RTLDoc(i) = CShort(ReadINI(SS & "Send", "RTLDoc", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ' proxy
            ReDim Preserve act_ProxyEnable(i)
            act_ProxyEnable(i) = CShort(ReadINI(SS & "Proxy", "ProxyEnable", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ReDim Preserve act_ProxyAddress(i)
            act_ProxyAddress(i) = ReadINI(SS & "Proxy", "ProxyAddress", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_ProxyPort(i)
            act_ProxyPort(i) = ReadINI(SS & "Proxy", "ProxyPort", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_ProxyType(i)
            ' The proxy type falls back to HTTP when the key is absent.
            act_ProxyType(i) = ReadINI(SS & "Proxy", "ProxyType", "HTTP", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_ProxyAuth(i)
            act_ProxyAuth(i) = CShort(ReadINI(SS & "Proxy", "ProxyAuth", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ReDim Preserve act_ProxyUserName(i)
            act_ProxyUserName(i) = ReadINI(SS & "Proxy", "ProxyUserName", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_ProxyPassword(i)
            act_ProxyPassword(i) = ReadINI(SS & "Proxy", "ProxyPassword", "", Application.StartupPath & "\" & UserFolder & "\tp_account.ini")

            ReDim Preserve act_AddSignature(i)
            act_AddSignature(i) = CShort(ReadINI(SS & "Sig", "AddSig", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ReDim Preserve act_NoSigReply(i)
            act_NoSigReply(i) = CShort(ReadINI(SS & "Sig", "NoSigReply", CShort(0), Application.StartupPath & "\" & UserFolder & "\tp_account.ini"))

            ReDim Preserve act_Signatures(i)
            ' A signature is read only from a Sig file in the account's own folder; if there is
            ' none, the slot is left unset.
            If FileExists(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(i) & "\Sig" & g_DataFileExtension) = True Then
                act_Signatures(i) = ReadTextFile(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(i) & "\Sig" & g_DataFileExtension, "")
            End If

            ' In trial mode, each account's logonother file is deleted on every load.
            If boolTrial = True Then
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(i) & "\logonother" & g_DataFileExtension) = True Then
                    File.Delete(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(i) & "\logonother" & g_DataFileExtension)
                End If
            End If

        Next

        ' The decrypted plain text stays on disk only while the values are being read.
        If FileExists(Data_File_Stream) = True Then
            Call STWipe(Data_File_Stream)
        End If

        ' For these flag files, only a first non-blank character of 1 turns the option on. Any
        ' other content, or a missing file, turns it off.
        If FileExists(Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension) Then
            HoldData = ReadTextFile(Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension, "")
            If (Strings.Left(Trim(HoldData), 1) = "1") Then
                RecvClassicFlag = True
            Else
                RecvClassicFlag = False
            End If
        Else
            RecvClassicFlag = False
        End If

        If FileExists(Application.StartupPath & "\" & UserFolder & "\DownAuto" & g_DataFileExtension) Then
            HoldData = ReadTextFile(Application.StartupPath & "\" & UserFolder & "\DownAuto" & g_DataFileExtension, "")
            If (Strings.Left(Trim(HoldData), 1) = "1") Then
                RecvAutoFlag = True
            Else
                RecvAutoFlag = False
            End If
        Else
            RecvAutoFlag = False
        End If

        ' TTL_Account is reused as scratch for the minute value. Values above 480 reset to 30
        ' rather than to 480, and negatives become 0. For example, 600 gives 30 and 45 stays 45.
        If FileExists(Application.StartupPath & "\" & UserFolder & "\DownAutoTime" & g_DataFileExtension) Then
            HoldData = ReadTextFile(Application.StartupPath & "\" & UserFolder & "\DownAutoTime" & g_DataFileExtension, "")
            If IsDigit(Trim(HoldData)) Then
                TTL_Account = CInt(Trim(HoldData))
                If TTL_Account > 480 Then
                    TTL_Account = 30
                ElseIf TTL_Account < 0 Then
                    TTL_Account = 0
                End If
                RecvAutoMin = TTL_Account
            Else
                RecvAutoMin = 0
            End If
        Else
            RecvAutoMin = 0
        End If

        ' Trial mode overrides the files: classic receiving is forced on and automatic receiving
        ' off.
        If boolTrial = True Then
            RecvClassicFlag = True
            RecvAutoFlag = False
        End If

        HoldData = ""
        If FileExists(Application.StartupPath & "\" & UserFolder & "\DelClassicMail" & g_DataFileExtension) Then
            HoldData = ""
            HoldData = ReadTextFile(Application.StartupPath & "\" & UserFolder & "\DelClassicMail" & g_DataFileExtension, "")
            If (Strings.Left(Trim(HoldData), 1) = "1") Then
                DeleteClassicFlag = True
            Else
                DeleteClassicFlag = False
            End If
        Else
            DeleteClassicFlag = False
        End If

        ' The default is 3. Only the first comma-separated field counts: 3 keeps 3, and any other
        ' number gives 1, so 2,5 yields 1. A blank or non-digit field keeps 3.
        g_CompressMail = 3
        If FileExists(Application.StartupPath & "\" & UserFolder & "\CompressMethod" & g_DataFileExtension) Then
            HoldData = ReadTextFile(Application.StartupPath & "\" & UserFolder & "\CompressMethod" & g_DataFileExtension, "")
            If (Trim(HoldData) <> "") Then
                Dim SplitData() As String
                SplitData = Split(HoldData, ",")
                If (Trim(SplitData(0)) <> "") Then

                    If IsDigit(SplitData(0)) = True Then
                        TTL_Account = CInt(SplitData(0))
                        If TTL_Account = 3 Then
                            g_CompressMail = 3
                        Else
                            g_CompressMail = 1
                        End If
                    End If

                End If
            End If
        End If

        ' These two options work the other way round: they default to on, and only a leading 0
        ' turns them off.
        g_AutoTypeEmail = True
        If FileExists(Application.StartupPath & "\" & UserFolder & "\AutoTypeEmail" & g_DataFileExtension) Then
            HoldData = ""
            HoldData = ReadTextFile(Application.StartupPath & "\" & UserFolder & "\AutoTypeEmail" & g_DataFileExtension, "")
            If (Strings.Left(Trim(HoldData), 1) = "0") Then
                g_AutoTypeEmail = False
            End If
        End If

        g_OpenLogFile = True
        If FileExists(Application.StartupPath & "\" & UserFolder & "\LogFileEnable" & g_DataFileExtension) Then
            HoldData = ""
            HoldData = ReadTextFile(Application.StartupPath & "\" & UserFolder & "\LogFileEnable" & g_DataFileExtension, "")
            If (Strings.Left(Trim(HoldData), 1) = "0") Then
                g_OpenLogFile = False
            End If
        End If

        ' The log is started only after g_OpenLogFile has been decided above.
        InitialiesLog()
        LoadMsgFilter()
    End Sub
    ''' <summary>
    ''' Builds a detached tree node. The tag string is stored in Tag, so callers can find the node
    ''' by that key rather than by its display text.
    ''' </summary>
    Private Function CreateTVNode(ByVal TVTagName As String, ByVal TVText As String, ByVal TVImage As Integer, ByVal TVSelImage As Integer) As TreeNode
        Dim TNode As TreeNode = New TreeNode
        TNode.Text = TVText
        TNode.ImageIndex = TVImage
        TNode.SelectedImageIndex = TVSelImage
        TNode.Tag = TVTagName
        Return TNode
    End Function

#End Region

End Class
