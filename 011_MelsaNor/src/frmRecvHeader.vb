Option Strict Off
Option Explicit On

Imports System.Threading

''' <summary>
''' Lists the messages waiting on the POP3 server of one account, or of every account when
''' CurRunAccntPosRecv is -1, that are not yet received. The user ticks which to download and
''' which to delete; OK fills ModMail.PrevDownload and hands on to frmReceive. ModMail.RecvThread
''' shows the form, sets CurRunAccntPosRecv and enables Timer1, which starts the listing.
''' frmArchiveHeader is this form in archive mode.
''' </summary>
Public Class frmRecvHeader
    ''' <summary>
    ''' -1 lists every account, and 1 up to the account count lists that one. Any other value lists
    ''' nothing, which leaves the grid empty and OK disabled.
    ''' </summary>
    Public CurRunAccntPosRecv As Integer = 0
    ''' <summary>
    ''' Set by frmArchiveHeader: the list then holds the messages already received, for removal
    ''' from the server, and nothing is downloaded.
    ''' </summary>
    Protected ArchiveMode As Boolean = False
    ''' <summary>
    ''' ListAccount appends error lines here from the worker thread. They are shown when the listing
    ''' ends, and each Timer1 tick empties the text again.
    ''' </summary>
    Private ErrText As String = ""
    ''' <summary>
    ''' The form keeps this reference so that closing it can abort a listing still in progress.
    ''' </summary>
    Private newThread As Thread

    Private Sub frmRecvHeader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadCaption()
        ' OK stays disabled until ListHeaders ends with at least one row.
        colDownload.Visible = Not ArchiveMode
        cmdOK.Enabled = False
    End Sub


    ''' <summary>
    ''' This is called from the worker thread, so the update goes through RunUI. It also copies the
    ''' text to panel 1 of the main window's status bar.
    ''' </summary>
    Private Sub ShowStatus(ByVal StatusStr As String)
        RunUI(Me, Sub()
                  lbStatus.Text = StatusStr
                  frmMain1.StatusBar1.Panels(1).Text = StatusStr
              End Sub)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' The timer only triggers the run. It is switched off first so one enable gives one
        ' listing, and the grid and errors are reset before the new thread starts.
        Timer1.Enabled = False
        DataGridView1.Rows.Clear()
        ErrText = ""
        cmdOK.Enabled = False
        newThread = New Thread(AddressOf ListHeaders)
        newThread.Start()
    End Sub

    Private Sub ListHeaders()
        Dim i As Integer
        Try
            ' Accounts are numbered from 1, and each account is listed in turn. An error in one
            ' account is recorded and the next account is still listed.
            If CurRunAccntPosRecv = -1 Then
                For i = 1 To act_AccntName.GetUpperBound(0)
                    ListAccount(i)
                Next i
            ElseIf CurRunAccntPosRecv > 0 And CurRunAccntPosRecv <= act_AccntName.GetUpperBound(0) Then
                ListAccount(CurRunAccntPosRecv)
            End If
            ' The progress text is cleared before the final label is set. The label shows the
            ' gathered errors in firebrick, or else the row count, for example "3 message(s)".
            ShowStatus("")
            RunUI(Me, Sub()
                      If ErrText <> "" Then
                          lbStatus.ForeColor = System.Drawing.Color.Firebrick
                          lbStatus.Text = ErrText
                      Else
                          lbStatus.Text = DataGridView1.Rows.Count & " message(s)"
                      End If
                      ' OK depends only on rows being present, so messages from working accounts
                      ' can still be picked when another account failed.
                      cmdOK.Enabled = DataGridView1.Rows.Count > 0
                  End Sub)
        Catch threadex As ThreadAbortException
        Catch ex As Exception
            ' An abort from closing the form is swallowed by the ThreadAbortException catch above.
            ' Any other exception shows a message box and leaves OK as it was.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmRecvHeader-ListHeaders")
        End Try
    End Sub

    Private Sub ListAccount(ByVal AccntPos_In As Integer)
        Dim MailServer As String = act_POP3Server(AccntPos_In)
        Dim ErrMsgStr As String = ""
        ' An account without a POP3 server is skipped silently and adds no error.
        If Trim(MailServer) = "" Then Exit Sub

        Dim oClient As New EAGetMail.MailClient("EAGETMAIL-LICENSE-KEY")
        Dim oServer As New EAGetMail.MailServer(MailServer, act_UserName(AccntPos_In), act_Password(AccntPos_In), act_POPSSL(AccntPos_In) <> 0, _
                                                EAGetMail.ServerAuthType.AuthLogin, EAGetMail.ServerProtocol.Pop3)
        ' The port is set only when the stored value is numeric; otherwise the library's default
        ' port for the protocol is kept.
        If IsNumeric(act_POP3Port(AccntPos_In)) Then oServer.Port = act_POP3Port(AccntPos_In)
        If act_ProxyEnable(AccntPos_In) = 1 Then
            oServer.SocksProxyServer = act_ProxyAddress(AccntPos_In)
            oServer.SocksProxyPort = CInt(act_ProxyPort(AccntPos_In))
            If act_ProxyAuth(AccntPos_In) = 1 Then
                oServer.SocksProxyUser = act_ProxyUserName(AccntPos_In)
                oServer.SocksProxyPassword = act_ProxyPassword(AccntPos_In)
            End If
            ' Only the exact texts "SOCKS4" and "SOCKS5" pick those protocols; any other proxy
            ' type is treated as HTTP.
            If act_ProxyType(AccntPos_In) = "SOCKS4" Then
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.Socks4
            ElseIf act_ProxyType(AccntPos_In) = "SOCKS5" Then
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.Socks5
            Else
                oServer.ProxyProtocol = EAGetMail.SocksProxyProtocol.Http
            End If
        End If

        ' The connecting text comes from the language string when it is not blank, with an English
        ' fallback.
        If Trim(LoadAString(794)) <> "" Then
            ShowStatus(LoadAString(794) & " " & MailServer)
        Else
            ShowStatus("Connecting " & MailServer)
        End If
        Try
            oClient.Connect(oServer)
            Dim infos() As EAGetMail.MailInfo = oClient.GetMailInfos()
            For Each info As EAGetMail.MailInfo In infos
                ' Receive lists what is not yet received; archive lists what is.
                If IsUidlExist(info.UIDL, AccntPos_In) = ArchiveMode Then
                    Dim oMail As New EAGetMail.Mail("EAGETMAIL-LICENSE-KEY")
                    ' Only the header is fetched, so a message is not downloaded just to be
                    ' listed.
                    oMail.Load(oClient.GetMailHeader(info))
                    ' Delete starts ticked when the account does not leave mail on the server.
                    Dim Row() As Object = {Not ArchiveMode, ArchiveMode Or act_LeaveMail(AccntPos_In) <> 1, oMail.Subject, oMail.From.ToString, _
                                           Format(info.Size / 1024, "0.0"), act_AccntName(AccntPos_In), info.UIDL, AccntPos_In}
                    ' The row's cell order must match the grid's columns: download tick, delete
                    ' tick, subject, from, size, account name, UIDL, account position. cmdOK_Click
                    ' reads these cells back by column. Size is shown in KB with one decimal
                    ' place, so 2560 bytes shows as "2.5".
                    RunUI(Me, Sub() DataGridView1.Rows.Add(Row))
                End If
            Next
            ' Quit is reached only when the listing succeeded. After an exception it is skipped,
            ' but Close below still runs.
            oClient.Quit()
        Catch ex As EAGetMail.MailServerException
            ' Server replies and socket errors name the account and server; any other exception
            ' gives only its message.
            ErrMsgStr = "Account Name = " & act_AccntName(AccntPos_In) & " , Server  = " & MailServer & " response : " & ex.Message.ToString
        Catch ex As System.Net.Sockets.SocketException
            ErrMsgStr = "Account Name = " & act_AccntName(AccntPos_In) & " , Server  = " & MailServer & " connection error : " & ex.Message.ToString
        Catch ex As Exception
            ErrMsgStr = "System Error: " & ex.Message.ToString
        End Try
        If ErrMsgStr <> "" Then
            ' Errors from several accounts are joined with line breaks, each prefixed "==> ", and
            ' every error is also logged.
            If ErrText <> "" Then ErrText = ErrText & vbCrLf
            ErrText = ErrText & "==> " & ErrMsgStr
            LogReceive("Error Str : " & ErrMsgStr)
        End If
        oClient.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim n As Integer = 0, nDownload As Integer = 0
        ' EndEdit commits a checkbox edit still in progress, so the tick clicked last is counted.
        DataGridView1.EndEdit()
        ' ReDim(0) leaves entry 0 as unused filler, and each ticked row adds one entry. For
        ' example, 2 ticked rows out of 5 give an upper bound of 2.
        ReDim PrevDownload(0)
        ' PrevDownload is 1-based, one entry per ticked message (frmReceive.RecvMailClick).
        For Each r As DataGridViewRow In DataGridView1.Rows
            ' Rows with neither box ticked are left out entirely.
            If CBool(r.Cells(colDownload.Index).Value) Or CBool(r.Cells(colDelete.Index).Value) Then
                n = n + 1
                ReDim Preserve PrevDownload(n)
                PrevDownload(n).AccntPos = CInt(r.Cells(colAccntPos.Index).Value)
                PrevDownload(n).UIDL = CStr(r.Cells(colUIDL.Index).Value)
                PrevDownload(n).Subject = CStr(r.Cells(colSubject.Index).Value)
                ' In archive mode Download is always False, whatever the cell holds, so only
                ' deletion happens.
                PrevDownload(n).Download = CBool(r.Cells(colDownload.Index).Value) And Not ArchiveMode
                PrevDownload(n).Delete = CBool(r.Cells(colDelete.Index).Value)
                If PrevDownload(n).Download Then nDownload = nDownload + 1
            End If
        Next
        ' The trial allows at most 9 messages a run, as in frmReceiveAll.
        If boolTrial And nDownload > 9 Then
            ' The form stays open so the user can untick messages. PrevDownload is already filled,
            ' but frmReceive is not opened.
            MsgBox(LoadAString(646), MsgBoxStyle.Critical, LoadAString(643))
            Exit Sub
        End If
        ' When nothing is ticked, the form just closes and no receive window opens.
        If n > 0 Then
            frmReceive1 = New frmReceive
            frmReceive1.ArchiveDelete = ArchiveMode
            frmReceive1.Show()
            ' frmReceive is started the same way as this form: Show first, then its Timer1 starts
            ' the work.
            frmReceive1.Timer1.Enabled = True
        End If
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmRecvHeader_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing while the listing runs aborts the worker thread; ListHeaders swallows the
        ' ThreadAbortException.
        If Not newThread Is Nothing Then
            If newThread.IsAlive Then newThread.Abort()
        End If
    End Sub

    Private Sub frmRecvHeader_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared reference so the next receive or archive opens a new window.
        If ArchiveMode Then
            frmArchiveHeader1 = Nothing
        Else
            frmRecvHeader1 = Nothing
        End If
    End Sub

    Private Sub LoadCaption()
        On Error Resume Next
        ' In archive mode the title falls back to the English "Archive Mail" when the language
        ' string is blank.
        If ArchiveMode Then
            Me.Text = "Archive Mail"
            If Trim(LoadAString(702)) <> "" Then Me.Text = LoadAString(702)
        Else
            If Trim(LoadAString(121)) <> "" Then Me.Text = LoadAString(121) '"Receive Mail"
        End If
        ' The "&" is removed from the Delete header text. The Size header gets " (KB)", to match
        ' the size format used in the rows.
        If Trim(LoadAString(116)) <> "" Then colDelete.HeaderText = Replace(LoadAString(116), "&", "") '"Delete"
        If Trim(LoadAString(164)) <> "" Then colSubject.HeaderText = LoadAString(164) '"Subject"
        If Trim(LoadAString(162)) <> "" Then colFrom.HeaderText = LoadAString(162) '"From"
        If Trim(LoadAString(166)) <> "" Then colSize.HeaderText = LoadAString(166) & " (KB)" '"Size"
        If Trim(LoadAString(143)) <> "" Then cmdOK.Text = LoadAString(143) '"OK"
        If Trim(LoadAString(144)) <> "" Then cmdCancel.Text = LoadAString(144) '"Cancel"
    End Sub
End Class
