' Shows the options dialog: it copies the shared receive, compose and compression settings into
' its controls on load and tracks which of its two tabs has unsaved edits. On Apply or OK it
' writes each setting to its own small file under the user folder and updates the matching shared
' variable. The per-tab flags in OptGotChange decide whether Apply is enabled as the user switches
' tabs, and OK saves only the tabs that are flagged. Saving the receive tab in non-preview mode
' calls RunRecvAuto on frmMain1, and saving the compression tab with apply-to-all ticked opens
' frmZip with the chosen method.
Imports System.IO

Public Class frmOptions
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' One dirty flag per tab, indexed by TabControl1.SelectedIndex: element 0 belongs to the
    ''' receive tab (saved by SaveReceipt) and element 1 to the compression tab (saved by
    ''' SaveCompress). Each change handler marks whichever tab is currently shown, not the tab that
    ''' owns the control.
    ''' </summary>
    Private OptGotChange(1) As Boolean

    ''' <summary>
    ''' Apply saves only the tab now shown, then disables itself and clears that tab's flag so a
    ''' later OK does not save it again.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        On Error Resume Next

        Select Case Me.TabControl1.SelectedIndex
            Case 0
                SaveReceipt()
                Me.cmdApply.Enabled = False

            Case 1
                SaveCompress()
                Me.cmdApply.Enabled = False

        End Select
        OptGotChange(Me.TabControl1.SelectedIndex) = False

    End Sub


    ''' <summary>
    ''' Control assignments in this method raise the CheckedChanged handlers, which enable Apply and
    ''' set flags. The reset at the end of the method is what leaves the dialog unchanged after
    ''' loading.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        LoadCaption()

        Dim i As Integer
        ' Items are the strings "1" to "480", the same range that the stored interval is checked
        ' against below.
        For i = 1 To 480
            Me.ComboBoxMin.Items.Add(CStr(i))
        Next


        If DeleteClassicFlag Then Me.ChkBoxDeleteMail.Checked = True Else Me.ChkBoxDeleteMail.Checked = False


        ' A stored interval outside 1 to 480 shows 30 instead. For example, the 0 that SaveReceipt
        ' writes when the box was empty reloads as 30.
        If RecvAutoMin > 0 And RecvAutoMin < 481 Then
            Me.ComboBoxMin.Text = RecvAutoMin
        Else
            Me.ComboBoxMin.Text = 30
        End If

        If RecvAutoFlag Then
            Me.ChkBoxAutoRecv.Checked = True
            Me.ComboBoxMin.Enabled = True
        Else
            Me.ChkBoxAutoRecv.Checked = False
            Me.ComboBoxMin.Enabled = False
        End If

        ' This block runs after the auto-receive block and overrides it. Preview mode disables the
        ' delete, auto-receive and interval controls whatever the stored flags say.
        If RecvClassicFlag Then
            Me.RadioBNoPreview.Checked = True
            Me.ChkBoxDeleteMail.Enabled = True
            Me.ChkBoxAutoRecv.Enabled = True
            Me.ComboBoxMin.Enabled = Me.ChkBoxAutoRecv.Checked
        Else
            Me.RadioBPreview.Checked = True

            Me.ChkBoxDeleteMail.Enabled = False

            Me.ChkBoxAutoRecv.Enabled = False
            Me.ComboBoxMin.Enabled = False
        End If

        If g_AutoTypeEmail Then
            Me.CheckBoxAutoTypeEmail.Checked = True
        Else
            Me.CheckBoxAutoTypeEmail.Checked = False
        End If

        ' Only a stored value of 3 selects RadioButton3. Every other value, including 2, selects
        ' RadioButton1.
        If g_CompressMail = 3 Then
            Me.RadioButton3.Checked = True
        Else
            Me.RadioButton1.Checked = True
        End If

        ' Must stay last, after every control assignment above has fired its change handler.
        Me.cmdApply.Enabled = False
        OptGotChange(0) = False
        OptGotChange(1) = False

    End Sub

    ''' <summary>
    ''' When the user switches modes, this handler and RadioBNoPreview_CheckedChanged both fire.
    ''' Only the one whose button became checked changes which controls are enabled, but both mark
    ''' the tab dirty.
    ''' </summary>
    Private Sub RadioBPreview_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBPreview.CheckedChanged
        On Error Resume Next

        If Me.RadioBPreview.Checked Then
            Me.ChkBoxDeleteMail.Enabled = False

            Me.ChkBoxAutoRecv.Enabled = False
            Me.ComboBoxMin.Enabled = False
        End If

        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True

    End Sub

    Private Sub RadioBNoPreview_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBNoPreview.CheckedChanged
        On Error Resume Next

        If Me.RadioBNoPreview.Checked Then
            Me.ChkBoxDeleteMail.Enabled = True

            Me.ChkBoxAutoRecv.Enabled = True
            ' The interval box is only enabled again if auto-receive is ticked.
            Me.ComboBoxMin.Enabled = Me.ChkBoxAutoRecv.Checked
        End If

        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True

    End Sub

    ''' <summary>
    ''' Writes the method (1 to 3) and the apply-all flag as "method,flag", overwriting the file.
    ''' For example, RadioButton2 with apply-all ticked writes "2,1". It then updates g_CompressMail
    ''' and, when apply-all is ticked, shows frmZip modally with the same method.
    ''' </summary>
    Private Sub SaveCompress()
        On Error Resume Next

        Dim strCompress As String
        Dim CompressSelect As Short
        ' If no button is checked, CompressSelect keeps its Short default of 0.
        If Me.RadioButton1.Checked Then CompressSelect = 1 Else If Me.RadioButton2.Checked Then CompressSelect = 2 Else If Me.RadioButton3.Checked Then CompressSelect = 3
        If Me.CheckBoxApplyAll.Checked Then strCompress = CStr(CompressSelect) & ",1" Else strCompress = CStr(CompressSelect) & ",0"

        Dim sWriter As New StreamWriter(Application.StartupPath & "\" & UserFolder & "\CompressMethod" & g_DataFileExtension, False)
        sWriter.WriteLine(strCompress)
        sWriter.Close()
        g_CompressMail = CompressSelect

        ' frmZip is shown only after the file and g_CompressMail already hold the new method.
        If Me.CheckBoxApplyAll.Checked Then
            Dim frmZip As frmZip
            frmZip = New frmZip()
            frmZip.OptSelect = CompressSelect
            frmZip.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Validates first, so that an empty interval with non-preview mode and auto-receive both on
    ''' shows a message and returns before any file is written. Otherwise it rewrites each setting
    ''' file and the shared flags, and in non-preview mode it restarts automatic receiving on
    ''' frmMain1.
    ''' </summary>
    Private Sub SaveReceipt()
        Try
            If Me.RadioBNoPreview.Checked And Me.ChkBoxAutoRecv.Checked Then
                If Me.ComboBoxMin.Text = "" Then
                    ' Each message uses the string-table text when it is not blank and falls back
                    ' to the built-in English otherwise.
                    If Trim(LoadAString(779)) <> "" Then
                        MsgBox(LoadAString(779), 16)
                    Else
                        MsgBox("Please enter a time between 1 and 480 minutes.", 16)
                    End If

                    Me.ComboBoxMin.Focus()
                    Exit Sub
                End If
            End If

            Dim sWriter As StreamWriter
            ' DownMethod is removed here and rewritten by whichever branch runs at the mode check
            ' below.
            If FileExists(Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension) Then File.Delete(Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension)
            ' AutoTypeEmail is written in both modes, before the mode branch.
            If Me.CheckBoxAutoTypeEmail.Checked = True Then
                sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\AutoTypeEmail" & g_DataFileExtension, False)
                sWriter.Write("1")
                sWriter.Close()
                g_AutoTypeEmail = True
            Else
                sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\AutoTypeEmail" & g_DataFileExtension, False)
                sWriter.Write("0")
                sWriter.Close()
                g_AutoTypeEmail = False
            End If

            ' Preview mode writes "0" and clears all three receive flags in memory. It leaves the
            ' DelClassicMail, DownAuto and DownAutoTime files as they were and does not touch the
            ' timer.
            If Me.RadioBPreview.Checked Then
                sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension, False)
                sWriter.Write("0")
                sWriter.Close()
                RecvClassicFlag = False
                DeleteClassicFlag = False
                RecvAutoFlag = False
            Else
                sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\DownMethod" & g_DataFileExtension, False)
                sWriter.Write("1")
                sWriter.Close()
                RecvClassicFlag = True
                If Me.ChkBoxDeleteMail.Checked Then
                    sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\DelClassicMail" & g_DataFileExtension, False)
                    sWriter.Write("1")
                    sWriter.Close()
                    DeleteClassicFlag = True
                Else
                    sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\DelClassicMail" & g_DataFileExtension, False)
                    sWriter.Write("0")
                    sWriter.Close()
                    DeleteClassicFlag = False
                End If

                If Me.ChkBoxAutoRecv.Checked Then
                    sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\DownAuto" & g_DataFileExtension, False)
                    sWriter.Write("1")
                    sWriter.Close()
                    RecvAutoFlag = True
                Else
                    sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\DownAuto" & g_DataFileExtension, False)
                    sWriter.Write("0")
                    sWriter.Close()
                    RecvAutoFlag = False
                End If

                ' An empty box can only reach this point with auto-receive off, because the
                ' validation at the top returns in the other case. The value is stored as 0.
                If Me.ComboBoxMin.Text = "" Then
                    sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\DownAutoTime" & g_DataFileExtension, False)
                    sWriter.Write("0")
                    sWriter.Close()
                    RecvAutoMin = 0
                    RecvAutoTime = 0
                Else
                    sWriter = New StreamWriter(Application.StartupPath & "\" & UserFolder & "\DownAutoTime" & g_DataFileExtension, False)
                    sWriter.Write(Me.ComboBoxMin.Text)
                    sWriter.Close()
                    ' The text is converted implicitly. For example, "30" gives RecvAutoMin 30 and
                    ' RecvAutoTime 1800000 (30 × 60000). Text that is not a number throws here and
                    ' goes to the Catch, after the earlier files have already been written.
                    RecvAutoMin = Me.ComboBoxMin.Text
                    RecvAutoTime = RecvAutoMin * 60000
                End If
                ' The timer is stopped first, and then RunRecvAuto is called with the new values
                ' already in the shared variables.
                If frmMain1.Timer2RecvAuto.Enabled Then
                    frmMain1.Timer2RecvAuto.Enabled = False
                End If

                frmMain1.RunRecvAuto()
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, 16, "frmOptions-SaveReceipt")
        End Try
    End Sub

    ''' <summary>
    ''' The interval box is only usable while auto-receive is ticked.
    ''' </summary>
    Private Sub ChkBoxAutoRecv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBoxAutoRecv.CheckedChanged
        On Error Resume Next

        If Me.ChkBoxAutoRecv.Checked Then
            Me.ComboBoxMin.Enabled = True
        Else
            Me.ComboBoxMin.Enabled = False
        End If

        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True

    End Sub

    Private Sub ChkBoxDeleteMail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBoxDeleteMail.CheckedChanged
        On Error Resume Next
        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True
    End Sub


    ''' <summary>
    ''' Only SelectedIndexChanged is handled, so typing into the box without picking a list item
    ''' does not mark the tab dirty or enable Apply.
    ''' </summary>
    Private Sub ComboBoxMin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMin.SelectedIndexChanged
        On Error Resume Next
        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True
    End Sub

    ''' <summary>
    ''' The Click handlers repeat the marking done by CheckedChanged, so clicking a button that is
    ''' already checked still enables Apply.
    ''' </summary>
    Private Sub RadioBPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBPreview.Click
        On Error Resume Next
        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True
    End Sub

    Private Sub RadioBNoPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBNoPreview.Click
        On Error Resume Next
        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True
    End Sub

    ''' <summary>
    ''' Closes without saving. Shared variables are changed only by the two save methods, so they
    ''' keep their values.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Saves every flagged tab, receive tab before compression tab, whichever tab is shown, and
    ''' then closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        If OptGotChange(0) Then SaveReceipt()
        If OptGotChange(1) Then SaveCompress()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Apply follows the flag of the newly shown tab. For example, an edit on tab 0 followed by a
    ''' switch to an unedited tab 1 disables Apply.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        On Error Resume Next

        If OptGotChange(Me.TabControl1.SelectedIndex) Then
            Me.cmdApply.Enabled = True
        Else
            Me.cmdApply.Enabled = False
        End If
    End Sub


    Private Sub TabPage2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.Click

    End Sub

    ''' <summary>
    ''' Selecting a different method raises CheckedChanged on both the old and the new button.
    ''' Either handler sets the same flag.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        On Error Resume Next

        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        On Error Resume Next

        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        On Error Resume Next

        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True
    End Sub

    ''' <summary>
    ''' The flag is captured before marking, so a No answer can put Apply and the flag back to how
    ''' they were before the tick. The warning text depends on which method is selected.
    ''' </summary>
    Private Sub CheckBoxApplyAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxApplyAll.CheckedChanged
        On Error Resume Next
        Dim wasChanged As Boolean = OptGotChange(Me.TabControl1.SelectedIndex)
        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True

        If Me.CheckBoxApplyAll.Checked Then
            Dim strTempMessage As String
            If Me.RadioButton1.Checked Then
                If Trim(LoadAString(780)) <> "" Then
                    strTempMessage = LoadAString(780)
                Else
                    strTempMessage = "This option will compress and encrypt all the existing email messages with the login passphrase."
                End If
            ElseIf Me.RadioButton2.Checked Then
                If Trim(LoadAString(781)) <> "" Then
                    strTempMessage = LoadAString(781)
                Else
                    strTempMessage = "This option will compress all the existing email messages."
                End If
            Else
                If Trim(LoadAString(782)) <> "" Then
                    strTempMessage = LoadAString(782)
                Else
                    strTempMessage = "This option will uncompress all the existing email messages."
                End If
            End If

            If Trim(LoadAString(783)) <> "" Then
                strTempMessage &= vbCrLf & LoadAString(783)
            Else
                strTempMessage &= vbCrLf & "Do you want to continue with this selection?"
            End If

            If MessageBox.Show(strTempMessage, g_OEMProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                ' Unticking here re-enters this handler, which takes the unticked path, skips the
                ' prompt and sets the flag. The two lines after it then run and restore the
                ' captured value.
                Me.CheckBoxApplyAll.Checked = False
                Me.cmdApply.Enabled = wasChanged
                OptGotChange(Me.TabControl1.SelectedIndex) = wasChanged
            End If
        End If

    End Sub

    Private Sub CheckBoxAutoTypeEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutoTypeEmail.CheckedChanged
        Me.cmdApply.Enabled = True
        OptGotChange(Me.TabControl1.SelectedIndex) = True
    End Sub

    ''' <summary>
    ''' Each string-table entry replaces the designer caption only when it is not blank. Fonts are
    ''' chosen by szLangid: the listed ids use the size-9 constant and all others the size-8
    ''' constant. The three section labels lbRecvMsg, lbCompose and lbCompress are bold in both
    ''' cases.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next

        If Trim(LoadAString(819)) <> "" Then Me.Text = LoadAString(819)
        If Trim(LoadAString(766)) <> "" Then Me.TabPage1.Text = LoadAString(766)
        If Trim(LoadAString(767)) <> "" Then Me.TabPage2.Text = LoadAString(767)
        If Trim(LoadAString(768)) <> "" Then Me.lbRecvMsg.Text = LoadAString(768)
        If Trim(LoadAString(284)) <> "" Then Me.RadioBPreview.Text = LoadAString(284)
        If Trim(LoadAString(285)) <> "" Then Me.RadioBNoPreview.Text = LoadAString(285)
        If Trim(LoadAString(286)) <> "" Then Me.ChkBoxDeleteMail.Text = LoadAString(286)

        If Trim(LoadAString(769)) <> "" Then Me.ChkBoxAutoRecv.Text = LoadAString(769)
        If Trim(LoadAString(770)) <> "" Then Me.lbMin.Text = LoadAString(770)

        If Trim(LoadAString(771)) <> "" Then Me.lbCompose.Text = LoadAString(771)
        If Trim(LoadAString(772)) <> "" Then Me.CheckBoxAutoTypeEmail.Text = LoadAString(772)


        If Trim(LoadAString(773)) <> "" Then Me.lbCompress.Text = LoadAString(773)
        If Trim(LoadAString(774)) <> "" Then Me.RadioButton1.Text = LoadAString(774)
        If Trim(LoadAString(775)) <> "" Then Me.RadioButton2.Text = LoadAString(775)
        If Trim(LoadAString(776)) <> "" Then Me.RadioButton3.Text = LoadAString(776)
        If Trim(LoadAString(777)) <> "" Then Me.CheckBoxApplyAll.Text = LoadAString(777)

        If Trim(LoadAString(143)) <> "" Then Me.cmdOK.Text = LoadAString(143)
        If Trim(LoadAString(144)) <> "" Then Me.cmdCancel.Text = LoadAString(144)
        If Trim(LoadAString(778)) <> "" Then Me.cmdApply.Text = LoadAString(778)

        Select Case szLangid
            'Chinese
            Case "0804", "0404"
                Me.lbRecvMsg.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.RadioBPreview.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.RadioBNoPreview.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.ChkBoxDeleteMail.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.ChkBoxAutoRecv.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.lbMin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.lbCompose.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.CheckBoxAutoTypeEmail.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.lbCompress.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.RadioButton1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.RadioButton2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.RadioButton3.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.CheckBoxApplyAll.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.cmdApply.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                'English
            Case Else
                Me.lbRecvMsg.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.RadioBPreview.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.RadioBNoPreview.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.ChkBoxDeleteMail.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.ChkBoxAutoRecv.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.lbMin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.lbCompose.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.CheckBoxAutoTypeEmail.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.lbCompress.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.RadioButton1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.RadioButton2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.RadioButton3.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.CheckBoxApplyAll.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.cmdApply.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select

    End Sub

End Class
