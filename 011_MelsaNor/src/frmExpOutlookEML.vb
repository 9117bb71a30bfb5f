' Shows the messages from frmMain1.lvMessages as a checkable list and exports the ones the user
' ticks as .eml files into a folder the user picks. Load checks for the helper executable,
' localizes the captions and starts Timer1, whose single tick fills ListView1. cmdOK validates the
' selection and the folder, builds the source folder from ExpAccntPos and ExpFolder, and queues
' ExportEML. ExportEML copies each stored .eml, or extracts it from a .zip, and then raises
' Completed, whose handler reports NumMailExport and closes the form. The caller must set
' ExpAccntPos and ExpFolder before OK is clicked.
Option Strict Off
Option Explicit On

Public Class frmExpOutlookEML

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub

    ''' <summary>
    ''' Index into act_AccntName; it picks the account subfolder that ExpEmlPath is built from.
    ''' </summary>
    Public ExpAccntPos As Integer
    Public ExpFolder As String
	Private ExportPath As String
	''' <summary>
	''' Source folder ending in a backslash, so appending an ID plus ".eml" or ".zip" gives the
	''' stored file's path.
	''' </summary>
	Private ExpEmlPath As String
	Private boolCancel As Boolean
    ''' <summary>
    ''' Set once ExportEML starts; after that, Cancel only raises boolCancel and no longer closes
    ''' the form directly.
    ''' </summary>
    Private StartExport As Boolean
	''' <summary>
	''' Counts files actually written, by copy or by extraction and rename; EvntCompleted shows it.
	''' </summary>
	Private NumMailExport As Integer = 0
    Private Event Completed()

	
	''' <summary>
	''' With On Error Resume Next, any failure in here is skipped silently. A missing
	''' ExpMSOutlook.exe closes the dialog before the list is filled.
	''' </summary>
	Private Sub frmExpOutlookExp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        If FileExists(Application.StartupPath & "\MSOutlook\ExpMSOutlook.exe") = False Then
            MsgBox("Missing " & Application.StartupPath & "\MSOutlook\ExpMSOutlook.exe", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Me.Close()
            Exit Sub
        End If

		LoadCaption()

        StartExport = False
        Timer1.Enabled = True
	End Sub
	
	
	''' <summary>
	''' The item's own text stays empty, so the values land in SubItems(1) to (5), the same indices
	''' that the main list and ExportEML use. StateImageIndex 1 means unchecked, because only 0
	''' counts as checked.
	''' </summary>
	Private Sub LVAdd(ByVal From_In As String, ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As String, ByVal EmlID_in As String)
        Dim tmp As New ListViewItem
		Try
            tmp.SubItems.Add(From_In)
            tmp.SubItems.Add(Subject_In)
            tmp.SubItems.Add(Date_In)
            tmp.SubItems.Add(Size_In)
            tmp.SubItems.Add(EmlID_in)
            tmp.StateImageIndex = 1
            ListView1.Items.Add(tmp)
		Catch ex As Exception
		End Try
	End Sub
	
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Disabled first so the list is copied only once, on the first tick after loading.
        Timer1.Enabled = False

        Dim i As Integer

        For i = 0 To frmMain1.lvMessages.Items.Count - 1
            LVAdd(frmMain1.lvMessages.Items(i).SubItems(1).Text, frmMain1.lvMessages.Items(i).SubItems(2).Text, frmMain1.lvMessages.Items(i).SubItems(3).Text, frmMain1.lvMessages.Items(i).SubItems(4).Text, frmMain1.lvMessages.Items(i).SubItems(5).Text)
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        cmdOK.Enabled = False

        Dim Export1 As Boolean
        Export1 = False
        Dim i As Integer
        ' Stops at the first item whose StateImageIndex is 0; no selection shows a message and
        ' re-enables OK.
        For i = 0 To ListView1.Items.Count - 1
            If ListView1.Items.Item(i).StateImageIndex = 0 Then  'Checked
                Export1 = True
                Exit For
            End If
        Next i
        If Export1 = False Then
            ' Each localized string is used only when it is non-blank; otherwise the English text
            ' is the fallback.
            If Trim(LoadAString(721)) <> "" Then
                MsgBox(LoadAString(721), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Else
                MsgBox("Please make the selection for the mail messages to be export into EML files.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            End If
            cmdOK.Enabled = True
            Exit Sub
        End If

        If Trim(LoadAString(722)) <> "" Then
            FolderBrowserDialog1.Description = LoadAString(722)
        Else
            FolderBrowserDialog1.Description = "Please select a folder to export the EML files."
        End If
        ' Every early exit re-enables OK so the user can try again.
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            cmdOK.Enabled = True
            Exit Sub
        End If
        ExportPath = FolderBrowserDialog1.SelectedPath
        If Trim(ExportPath) = "" Then
            cmdOK.Enabled = True
            Exit Sub
        End If
        If FolderExists(ExportPath) = False Then
            cmdOK.Enabled = True
            Exit Sub
        End If

        ' For example, StartupPath\<UserFolder>\<account name>\<ExpFolder>\, where stored messages
        ' are named by the ID in SubItems(5).
        ExpEmlPath = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ExpAccntPos) & "\" & ExpFolder & "\"
        boolCancel = False

        If Trim(LoadAString(720)) <> "" Then
            StatusBar1.Panels(0).Text = LoadAString(720) & " ..."
        Else
            StatusBar1.Panels(0).Text = "Please wait. Exporting mail messages to EML files ..."
        End If
        Panel1.Visible = True

        ' OK stays disabled once the export is queued, so this handler is attached only once per
        ' dialog.
        AddHandler Completed, AddressOf EvntCompleted
        ' The export runs on the form's thread once this click has returned. The dialog reports
        ' and closes only when Completed is raised.
        Me.BeginInvoke(New MethodInvoker(AddressOf ExportEML))

    End Sub

    Private Sub EvntCompleted()
        On Error Resume Next
        ' Hidden first so the result box appears without the dialog behind it.
        Me.Hide()
        If Trim(LoadAString(723)) <> "" Then
            MsgBox(CStr(NumMailExport) & " " & LoadAString(723), MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
        Else
            MsgBox(CStr(NumMailExport) & " Email message(s) have been successfully exported into EML files.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
        End If
        Me.Close()
    End Sub

    Private Sub ExportEML()
        StartExport = True
        Dim i As Integer
        Dim j As Integer
        Dim strEmlFile As String
        Dim strEmlFile1 As String
        Dim strEmlFile2 As String
        Dim k As Integer
        Dim rc As Short
        Dim ii As Integer
        Dim strTmp2 As String
        Dim ex As Exception

        i = 0

        ' Runs on the UI thread, so DoEvents is what lets a Cancel click set boolCancel between
        ' items.
        For j = 0 To ListView1.Items.Count - 1
            If boolCancel = True Then
                Exit For
            End If
            Application.DoEvents()
            ' The bar counts every row, checked or not, and wraps. With Maximum 100, row 101 sets
            ' it back to 1.
            i = i + 1
            If i > ProgressBar1.Maximum Then
                i = 1
            End If
            ProgressBar1.Value = i

            If ListView1.Items.Item(j).StateImageIndex = 0 Then
                ' Checked
                Try
                    ' Source is the stored <ID>.eml. The target name comes from the subject in
                    ' SubItems(2) after cleaning.
                    strEmlFile1 = ExpEmlPath & ListView1.Items.Item(j).SubItems(5).Text & ".eml"
                    strEmlFile2 = GetValidFileName(ListView1.Items.Item(j).SubItems(2).Text)
                    strEmlFile = ExportPath & "\" & strEmlFile2 & ".eml"
                    ' On a name clash it tries Subject1.eml up to Subject100.eml and takes the
                    ' first one that is free.
                    If FileExists(strEmlFile) = True Then
                        ' Save As Same File Name
                        For k = 1 To 100
                            strEmlFile = ExportPath & "\" & strEmlFile2 & CStr(k) & ".eml"
                            If FileExists(strEmlFile) = False Then
                                Exit For
                            End If
                        Next
                    End If
                    If FileExists(strEmlFile1) Then
                        System.IO.File.Copy(strEmlFile1, strEmlFile, True)
                        NumMailExport = NumMailExport + 1
                    Else
                        ' With no stored .eml, the message is taken from <ID>.zip, which is
                        ' extracted into ExportPath.
                        If FileExists(ExpEmlPath & ListView1.Items.Item(j).SubItems(5).Text & ".zip") Then
                            ' The archive is expected to yield <ID>.eml in ExportPath. An existing
                            ' file with that name is first moved aside to <ID>1.eml up to
                            ' <ID>100.eml so that it is not mistaken for the extracted one.
                            If FileExists(ExportPath & "\" & ListView1.Items.Item(j).SubItems(5).Text & ".eml") Then
                                For ii = 1 To 100
                                    strTmp2 = ExportPath & "\" & ListView1.Items.Item(j).SubItems(5).Text & CStr(ii) & ".eml"
                                    If FileExists(strTmp2) = False Then
                                        Rename(ExportPath & "\" & ListView1.Items.Item(j).SubItems(5).Text & ".eml", strTmp2)
                                        Exit For
                                    End If
                                Next ii
                            End If

                            ' The archive is opened with g_LoginPass, and only a return code of 1
                            ' is treated as success.
                            rc = extractfileTo(ExpEmlPath & ListView1.Items.Item(j).SubItems(5).Text & ".zip", g_LoginPass, ExportPath)
                            If rc = 1 Then
                                If FileExists(ExportPath & "\" & ListView1.Items.Item(j).SubItems(5).Text & ".eml") Then
                                    ' The extracted file is renamed to the subject-based name
                                    ' chosen above, and only then is it counted.
                                    Rename(ExportPath & "\" & ListView1.Items.Item(j).SubItems(5).Text & ".eml", strEmlFile)
                                    NumMailExport = NumMailExport + 1
                                End If
                            End If
                        End If
                    End If
                Catch ex
                    ' The error is shown for this message and the loop carries on with the next
                    ' row.
                    MsgBox(ex.Message)
                End Try
            End If
        Next j
        ' Raised after a cancel too, so the report covers only what was exported so far.
        RaiseEvent Completed()
    End Sub


    ''' <summary>
    ''' Removes characters that Windows rejects in file names, and every dot as well, so the ".eml"
    ''' added later is the only extension. For example, "Re: v1.2?" becomes "Re v12". An empty
    ''' subject gives the name ".eml".
    ''' </summary>
    Private Function GetValidFileName(ByVal FileName_In As Object) As String
        On Error Resume Next
        GetValidFileName = Replace(CStr(FileName_In), ":", "")
        GetValidFileName = Replace(GetValidFileName, "*", "")
        GetValidFileName = Replace(GetValidFileName, "?", "")
        GetValidFileName = Replace(GetValidFileName, "<", "")
        GetValidFileName = Replace(GetValidFileName, ">", "")
        GetValidFileName = Replace(GetValidFileName, "|", "")
        GetValidFileName = Replace(GetValidFileName, "/", "")
        GetValidFileName = Replace(GetValidFileName, "\", "")
        GetValidFileName = Replace(GetValidFileName, Chr(34), "")
        GetValidFileName = Replace(GetValidFileName, ".", "")
    End Function

    ''' <summary>
    ''' Ticks every row (0) or clears its state image (-1); both -1 and LVAdd's 1 fail the "= 0"
    ''' checked test.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.CheckedChanged
        On Error Resume Next
        Dim i As Integer
        For i = 0 To ListView1.Items.Count - 1
            If CheckBox1.Checked = True Then
                ListView1.Items.Item(i).StateImageIndex = 0
            Else
                ListView1.Items.Item(i).StateImageIndex = -1
            End If
        Next i
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        boolCancel = True
        ' During an export the flag alone stops the loop, and Completed then reports and closes.
        If StartExport = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each caption is replaced only by a non-blank localized string, so the designer text stays as
    ''' the fallback. Columns start at 1 because column 0 holds the empty item text.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(223)) <> "" Then
            Me.Text = LoadAString(223)
        End If
        If Trim(LoadAString(162)) <> "" Then
            ListView1.Columns(1).Text = LoadAString(162)
        End If
        If Trim(LoadAString(164)) <> "" Then
            ListView1.Columns(2).Text = LoadAString(164)
        End If
        If Trim(LoadAString(165)) <> "" Then
            ListView1.Columns(3).Text = LoadAString(165)
        End If
        If Trim(LoadAString(166)) <> "" Then
            ListView1.Columns(4).Text = LoadAString(166) & " (KB)"
        End If
        If Trim(LoadAString(716)) <> "" Then
            lbTitle.Text = LoadAString(716)
        End If
        If Trim(LoadAString(717)) <> "" Then
            CheckBox1.Text = LoadAString(717)
        End If
        If Trim(LoadAString(718)) <> "" Then
            lbDown.Text = LoadAString(718)
        End If
        If Trim(LoadAString(719)) <> "" Then
            lbBlank.Text = LoadAString(719)
        End If
        If Trim(LoadAString(143)) <> "" Then
            cmdOK.Text = LoadAString(143)
        End If
        If Trim(LoadAString(144)) <> "" Then
            cmdCancel.Text = LoadAString(144)
        End If
        If Trim(LoadAString(720)) <> "" Then
            lbWait.Text = LoadAString(720)
        End If
        ' Language codes "0804" and "0404" get the size-9 fonts; every other language gets size 8.
        Select Case szLangid
            Case "0804", "0404"
                Me.lbTitle.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                Me.CheckBox1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.lbDown.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.lbBlank.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.lbWait.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
            Case Else
                Me.lbTitle.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                Me.CheckBox1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.lbDown.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.lbBlank.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.lbWait.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
        End Select
    End Sub
End Class
