' Loads each account's message-filter rules from disk into shared parallel arrays and handles the
' context-menu and mouse events of the From, To and Cc boxes. LoadMsgFilter fills the MFilter
' arrays with one slot per rule, and MFilterIsLoading is set while that runs. A mouse-up or
' double-click in an address box calls an AutoSelect routine, which selects the single address
' around the caret and stores it in str_EmailAddr. Right mouse-down records in txtCopyFlag which
' box was clicked, so CMenuCopy copies from that box and CMenuAddAddr passes str_EmailAddr to an
' external contact program.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports AxSHDocVw
Imports System.IO
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Net.Sockets

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    '   frmMain: main form of this application

    '<winbegin>####################################################################
    '   [Keyboard/Mouse/Menu/Accel/Scroll Procedures] (For main form)
    '<winend>######################################################################

    Sub LoadMsgFilter()
        ' Errors are ignored statement by statement, so an unreadable file or a bad line skips
        ' ahead instead of aborting the load; MFilterIsLoading is still cleared at the end.
        On Error Resume Next
        Dim tmpstr As String
        Dim tmparr As String()
        Dim tmpmfcount As Integer

        Dim accntpos As Integer
        Dim tmpfilename As String
        Dim fs As StreamReader
        Dim buf As String

        ' Index 0 of every MFilter array is left as an unused slot, and rules are stored from
        ' index 1 upward. With no filter files at all, each array ends with the single slot 0.
        tmpmfcount = 0

        MFilterIsLoading = True

        ' All six arrays are parallel and are resized together, so the same index describes one
        ' rule across all of them.
        ReDim MFilterAccntPos(tmpmfcount)
        ReDim MFilterEna(tmpmfcount)
        ReDim MFilterFrom(tmpmfcount)
        ReDim MFilterEqual(tmpmfcount)
        ReDim MFilterFolder(tmpmfcount)
        ReDim MFilterContent(tmpmfcount)

        ' Accounts are read from index 1, matching the 1-based account arrays. Each rule records
        ' the account position it came from in MFilterAccntPos.
        For accntpos = 1 To act_AccntName.GetUpperBound(0)
            tmpfilename = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(accntpos) & "\MsgFilterDetail" & g_DataFileExtension
            If FileExists(tmpfilename) Then
                fs = New StreamReader(tmpfilename)
                While fs.Peek <> -1
                    ' DoEvents keeps the form responsive on long files, which means other event
                    ' handlers can run in the middle of a load while MFilterIsLoading is True.
                    Application.DoEvents()
                    buf = Trim(fs.ReadLine())
                    If Trim(buf) <> "" Then
                        ' Fields are separated by the literal token "<~|!>". An upper bound above
                        ' 3 means at least five fields; shorter lines are skipped, and fields
                        ' after the fifth are ignored.
                        tmparr = Split(buf, "<~|!>")
                        If tmparr.GetUpperBound(0) > 3 Then
                            tmpmfcount = tmpmfcount + 1
                            ReDim Preserve MFilterAccntPos(tmpmfcount)
                            ReDim Preserve MFilterEna(tmpmfcount)
                            ReDim Preserve MFilterFrom(tmpmfcount)
                            ReDim Preserve MFilterEqual(tmpmfcount)
                            ReDim Preserve MFilterFolder(tmpmfcount)
                            ReDim Preserve MFilterContent(tmpmfcount)

                            MFilterAccntPos(tmpmfcount) = accntpos
                            ' Only the exact text "1" enables a rule; any other value, including
                            ' "true", disables it.
                            If Trim(tmparr(0)) = "1" Then
                                MFilterEna(tmpmfcount) = True
                            Else
                                MFilterEna(tmpmfcount) = False
                            End If

                            ' The second field is an index into MFilterFromArr. Non-numeric text
                            ' and numbers above that array's upper bound both fall back to 0. For
                            ' example, "2" is kept when MFilterFromArr has an upper bound of 2 or
                            ' more, and "9" becomes 0 when the upper bound is 3.
                            tmpstr = Trim(tmparr(1))
                            If IsDigit(tmpstr) Then
                                If CInt(tmpstr) > MFilterFromArr.GetUpperBound(0) Then
                                    MFilterFrom(tmpmfcount) = 0
                                Else
                                    MFilterFrom(tmpmfcount) = CInt(tmpstr)
                                End If
                            Else
                                MFilterFrom(tmpmfcount) = 0
                            End If

                            ' The third field is checked the same way against MFilterEqualArr's
                            ' upper bound.
                            tmpstr = Trim(tmparr(2))
                            If IsDigit(tmpstr) Then
                                If CInt(tmpstr) > MFilterEqualArr.GetUpperBound(0) Then
                                    MFilterEqual(tmpmfcount) = 0
                                Else
                                    MFilterEqual(tmpmfcount) = CInt(tmpstr)
                                End If
                            Else
                                MFilterEqual(tmpmfcount) = 0
                            End If

                            ' The fourth and fifth fields are stored trimmed as the target folder
                            ' and the content text.
                            MFilterFolder(tmpmfcount) = Trim(tmparr(3))
                            MFilterContent(tmpmfcount) = Trim(tmparr(4))
                        End If
                    End If
                End While
                ' Each account's reader is closed before the next account's file is opened.
                fs.Close()
                fs = Nothing
            End If
        Next accntpos
        MFilterIsLoading = False
    End Sub

    Private Sub CMenuItemMsgFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMenuItemMsgFilter.Click
        On Error Resume Next

        ' The add-filter form is shown modelessly and pre-filled with the active account and the
        ' current From and Subject text.
        Dim msgfilteradd As New frmMsgFilterAdd
        msgfilteradd.SelectAccntPos = ActiveAccntPos
        msgfilteradd.MFilterAdd_From = txtFrom.Text
        msgfilteradd.MFilterAdd_Subject = txtSub.Text
        msgfilteradd.Show()

    End Sub

    'use this event to wipe eml file after
    Private Sub HtmlMail_NavigateComplete2(ByVal eventSender As System.Object, ByVal eventArgs As AxSHDocVw.DWebBrowserEvents2_NavigateComplete2Event) Handles HtmlMail.NavigateComplete2
        On Error Resume Next

        ' Wiping happens only after the browser reports that navigation has completed, and only
        ' when the flag is set and the file still exists. The flag is not reset here.
        If NeedToWipeEml Then
            If FileExists(WipeEmlFilePath) Then
                STWipe(WipeEmlFilePath)
            End If
        End If
    End Sub

    'Open address book dialog
    Private Sub mnuAddrBook_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddrBook.Click
        CallAddressBook()
    End Sub

    Private Sub txtTo_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtTo.MouseDown
        ' MouseButtons.Left is &H100000 and Right is &H200000, so integer division gives 1 for the
        ' left button and 2 for the right button.
        Dim Button As Integer = eventArgs.Button \ &H100000
        Try
            'RightButton
            If Button = 2 Then
                If Trim(txtTo.SelectedText) <> "" Then
                    ' The Copy menu is enabled only when there is non-blank selected text.
                    CMenuCopy.Enabled = True
                Else
                    CMenuCopy.Enabled = False
                End If
                ' txtCopyFlag tells CMenuCopy_Click which box to copy from: 0 is From, 1 is To and
                ' 2 is Cc.
                txtCopyFlag = 1
            ElseIf Button = 1 Then '--leftbutton
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-txtTo_MouseDown")
        End Try
    End Sub
    Private Sub txtTo_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtTo.MouseUp
        AutoSelectTo(True)
    End Sub
    ''' <summary>
    ''' Selects the single address segment around the caret in txtTo and publishes it in
    ''' str_EmailAddr for CMenuAddAddr_Click. str_EmailAddr and the Add menu are reset first, so a
    ''' failed or empty pick leaves nothing to add.
    ''' </summary>
    Private Sub AutoSelectTo(ByVal MouseUp As Boolean)
        Try
            str_EmailAddr = ""
            'should be select by mouse down or double clcik
            If (MouseUp = True AndAlso (InStr(txtTo.SelectedText, ";") > 0 Or InStr(txtTo.SelectedText, ",") > 0 Or Trim(txtTo.Text) = "")) Then
                CMenuAddAddr.Enabled = False
                Exit Sub
            End If
            CMenuAddAddr.Enabled = False
            Dim AutoSelectText As String
            AutoSelectText = ""
            Dim PartPos As Integer
            ' When text is already selected, SelectionStart is the start of that selection, so the
            ' segment is found around that start point.
            PartPos = txtTo.SelectionStart
            Dim ToPart As String
            ToPart = txtTo.Text
            Dim in_ck_from_pos, in_ck_to_pos, i, i1 As Integer
            Dim in_ck_char As String
            Dim ck_char As String
            Dim ns_text As String
            If PartPos >= 0 Then
                ns_text = ""
                in_ck_from_pos = 0
                ' Scans leftward from the caret until the previous ";" or ",", prepending
                ' characters. The start position ends one past that separator, or at 0 when no
                ' separator is found.
                For i = 1 To PartPos
                    in_ck_char = ToPart.Substring(PartPos - i, 1)
                    in_ck_from_pos = PartPos - i
                    If in_ck_char = ";" Or in_ck_char = "," Then
                        in_ck_from_pos += 1
                        Exit For
                    End If
                    ns_text = in_ck_char & ns_text
                Next
                in_ck_to_pos = 0
                For i1 = PartPos To ToPart.Length - 1
                    in_ck_to_pos = in_ck_to_pos + 1
                    ck_char = ToPart.Substring(PartPos + in_ck_to_pos - 1, 1)
                    If ck_char = ";" Or ck_char = "," Then Exit For
                    ns_text = ns_text & ck_char
                Next
                txtTo.SelectionStart = in_ck_from_pos
                ' The selection covers any spaces around the address, because ns_text is not
                ' trimmed.
                txtTo.SelectionLength = ns_text.Length
                'By right, one nickname is more than 3 charactor
                If Len(Trim(ns_text)) < 3 Then
                    Dim strCurText As String
                    strCurText = Replace(ns_text, "<", "")
                    strCurText = Replace(strCurText, ">", "")
                    If Trim(strCurText) = "" Then
                        ns_text = ""
                    End If
                End If
                str_EmailAddr = ns_text
            End If
            If Trim(str_EmailAddr) <> "" Then
                CMenuAddAddr.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-AutoSelectTo")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same left/right separator scan as AutoSelectTo, applied to txtFrom. It also writes
    ''' to the shared str_EmailAddr, so whichever box was clicked last decides what Add Contact
    ''' receives.
    ''' </summary>
    Private Sub AutoSelectFrom(ByVal MouseUp As Boolean)
        Try
            str_EmailAddr = ""
            'should be select by mouse down or double clcik
            If (MouseUp = True AndAlso (InStr(txtFrom.SelectedText, ";") > 0 Or InStr(txtFrom.SelectedText, ",") > 0 Or Trim(txtFrom.Text) = "")) Then
                CMenuAddAddr.Enabled = False
                Exit Sub
            End If
            CMenuAddAddr.Enabled = False
            Dim AutoSelectText As String
            AutoSelectText = ""
            Dim PartPos As Integer
            PartPos = txtFrom.SelectionStart
            Dim FromPart As String
            FromPart = txtFrom.Text
            Dim in_ck_from_pos, in_ck_to_pos, i, i1 As Integer
            Dim in_ck_char As String
            Dim ck_char As String
            Dim ns_text As String
            If PartPos >= 0 Then
                ns_text = ""
                in_ck_from_pos = 0
                For i = 1 To PartPos
                    in_ck_char = FromPart.Substring(PartPos - i, 1)
                    in_ck_from_pos = PartPos - i
                    If in_ck_char = ";" Or in_ck_char = "," Then
                        in_ck_from_pos += 1
                        Exit For
                    End If
                    ns_text = in_ck_char & ns_text
                Next
                in_ck_to_pos = 0
                For i1 = PartPos To FromPart.Length - 1
                    in_ck_to_pos = in_ck_to_pos + 1
                    ck_char = FromPart.Substring(PartPos + in_ck_to_pos - 1, 1)
                    If ck_char = ";" Or ck_char = "," Then Exit For
                    ns_text = ns_text & ck_char
                Next
                txtFrom.SelectionStart = in_ck_from_pos
                txtFrom.SelectionLength = ns_text.Length
                'By right, one nickname is more than 3 charactor
                If Len(Trim(ns_text)) < 3 Then
                    Dim strCurText As String
                    strCurText = Replace(ns_text, "<", "")
                    strCurText = Replace(strCurText, ">", "")
                    If Trim(strCurText) = "" Then
                        ns_text = ""
                    End If
                End If

                str_EmailAddr = ns_text
            End If
            If Trim(str_EmailAddr) <> "" Then
                CMenuAddAddr.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-AutoSelectFrom")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same separator scan again, applied to txtCc, with the same early exit on mouse-up
    ''' and the same clearing of bracket-only segments.
    ''' </summary>
    Private Sub AutoSelectCc(ByVal MouseUp As Boolean)
        Try
            str_EmailAddr = ""
            'should be select by mouse down or double clcik
            If (MouseUp = True AndAlso (InStr(txtCc.SelectedText, ";") > 0 Or InStr(txtCc.SelectedText, ",") > 0 Or Trim(txtCc.Text) = "")) Then
                CMenuAddAddr.Enabled = False
                Exit Sub
            End If
            CMenuAddAddr.Enabled = False
            Dim AutoSelectText As String
            AutoSelectText = ""
            Dim PartPos As Integer
            PartPos = txtCc.SelectionStart
            Dim CcPart As String
            CcPart = txtCc.Text
            Dim in_ck_from_pos, in_ck_to_pos, i, i1 As Integer
            Dim in_ck_char As String
            Dim ck_char As String
            Dim ns_text As String
            If PartPos >= 0 Then
                ns_text = ""
                in_ck_from_pos = 0
                For i = 1 To PartPos
                    in_ck_char = CcPart.Substring(PartPos - i, 1)
                    in_ck_from_pos = PartPos - i
                    If in_ck_char = ";" Or in_ck_char = "," Then
                        in_ck_from_pos += 1
                        Exit For
                    End If
                    ns_text = in_ck_char & ns_text
                Next
                in_ck_to_pos = 0
                For i1 = PartPos To CcPart.Length - 1
                    in_ck_to_pos = in_ck_to_pos + 1
                    ck_char = CcPart.Substring(PartPos + in_ck_to_pos - 1, 1)
                    If ck_char = ";" Or ck_char = "," Then Exit For
                    ns_text = ns_text & ck_char
                Next
                txtCc.SelectionStart = in_ck_from_pos
                txtCc.SelectionLength = ns_text.Length
                'By right, one nickname is more than 3 charactor
                If Len(Trim(ns_text)) < 3 Then
                    Dim strCurText As String
                    strCurText = Replace(ns_text, "<", "")
                    strCurText = Replace(strCurText, ">", "")
                    If Trim(strCurText) = "" Then
                        ns_text = ""
                    End If
                End If

                str_EmailAddr = ns_text
            End If
            If Trim(str_EmailAddr) <> "" Then
                CMenuAddAddr.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmmain-AutoSelectCc")
        End Try
    End Sub
    Private Sub CMenuAddAddr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMenuAddAddr.Click
        On Error Resume Next

        ' The contact helper is expected in myaddrbook under the startup folder. If that program
        ' is missing, the click does nothing.
        Dim add_addr As String = Application.StartupPath & "\myaddrbook\AddContact.exe"
        If FileExists(add_addr) Then
            ' The address chosen by the last AutoSelect call is passed through
            ' frmMain1.GetValidEmail before it becomes the program's argument.
            FileExecute(add_addr, frmMain1.GetValidEmail(str_EmailAddr))
        End If
    End Sub

    Private Sub txtTo_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.DoubleClick
        AutoSelectTo(False)
    End Sub

    Private Sub txtCc_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtCc.MouseDown
        On Error Resume Next

        ' The same button decoding as in txtTo_MouseDown applies: 2 means the right button.
        Dim Button As Integer = eventArgs.Button \ &H100000

        '--rightbutton
        If Button = 2 Then
            If Trim(txtCc.SelectedText) <> "" Then
                CMenuCopy.Enabled = True
            Else
                CMenuCopy.Enabled = False
            End If
            ' Flag 2 routes a later Copy command to txtCc.
            txtCopyFlag = 2
        End If
    End Sub
    Private Sub txtCc_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtCc.MouseUp
        AutoSelectCc(True)
    End Sub

    Private Sub txtCc_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCc.DoubleClick
        AutoSelectCc(False)
    End Sub

    Private Sub txtFrom_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtFrom.MouseDown
        On Error Resume Next

        ' The same button decoding as in txtTo_MouseDown applies.
        Dim Button As Integer = eventArgs.Button \ &H100000

        '--rightbutton
        If Button = 2 Then
            If Trim(txtFrom.SelectedText) <> "" Then
                CMenuCopy.Enabled = True
            Else
                CMenuCopy.Enabled = False
            End If
            ' Flag 0 routes a later Copy command to txtFrom.
            txtCopyFlag = 0

        End If
    End Sub
    Private Sub txtFrom_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtFrom.MouseUp
        AutoSelectFrom(True)
    End Sub

    Private Sub txtFrom_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.DoubleClick
        AutoSelectFrom(False)
    End Sub

    Private Sub CMenuCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMenuCopy.Click
        On Error Resume Next

        ' Copies only from the box that last received a right mouse-down. Any flag value other
        ' than 0, 1 or 2 copies nothing.
        Select Case txtCopyFlag
            Case 0
                txtFrom.Copy()
            Case 1
                txtTo.Copy()
            Case 2
                txtCc.Copy()
        End Select
    End Sub
End Class
