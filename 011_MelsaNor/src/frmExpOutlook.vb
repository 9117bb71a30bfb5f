' Lets the user pick messages from the main window's message list and pass them to an external
' Outlook export program. On load it checks that the helper executable exists and applies the
' loaded captions, and then a one-shot timer copies rows from frmMain1.lvMessages into ListView1.
' OK writes one full message-file path per selected row into a list file under the MSOutlook
' folder. It also writes the encrypted login password to a second file there and starts the
' helper. Callers must set ExpAccntPos and ExpFolder before OK is pressed, because they choose the
' folder that the written paths point into.
Option Strict Off
Option Explicit On
Public Class frmExpOutlook
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Index into act_AccntName for the account whose folder holds the messages; it is read only
    ''' when cmdOK_Click builds the paths.
    ''' </summary>
    Public ExpAccntPos As Integer
    ''' <summary>
    ''' Name of the folder under the account folder that holds the exported message files.
    ''' </summary>
    Public ExpFolder As String
    Private Sub frmExpOutlook_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' If the helper is missing, the form closes at once, before any captions load or the timer
        ' starts.
        If FileExists(Application.StartupPath & "\MSOutlook\ExpMSOutlook.exe") = False Then
            MsgBox("Missing " & Application.StartupPath & "\MSOutlook\ExpMSOutlook.exe", MsgBoxStyle.Critical)
            Me.Close()
            Exit Sub
        End If

        LoadCaption()

        ' Filling the list is left to Timer1_Tick instead of being done inside Load.
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' The item's own Text stays empty, so the five values land in SubItems(1) to SubItems(5);
    ''' cmdOK_Click relies on the message id being SubItems(5). Any exception is swallowed and that
    ''' row is not added.
    ''' </summary>
    Private Sub LVAdd(ByVal From_In As String, ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As String, ByVal EmlID_in As String)
        Dim ListX As New ListViewItem

        Try
            With ListX
                .SubItems.Add(From_In)
                .SubItems.Add(Subject_In)
                .SubItems.Add(Date_In)
                .SubItems.Add(Size_In)
                .SubItems.Add(EmlID_in)
                ' State image 1 is neither the selected value 0 nor the cleared value -1, so new
                ' rows count as unselected in cmdOK_Click.
                .StateImageIndex = 1
            End With

            ListView1.Items.Add(ListX)
        Catch Excep As Exception

        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        Dim i As Integer

        ' Disabling the timer before doing anything else makes this handler run only once.
        Timer1.Enabled = False

        For i = 0 To frmMain1.lvMessages.Items.Count - 1
            ' Reads columns 1 to 5 of the main list in the same order that LVAdd stores them.
            LVAdd(frmMain1.lvMessages.Items.Item(i).SubItems(1).Text, frmMain1.lvMessages.Items.Item(i).SubItems(2).Text, frmMain1.lvMessages.Items.Item(i).SubItems(3).Text, frmMain1.lvMessages.Items.Item(i).SubItems(4).Text, frmMain1.lvMessages.Items.Item(i).SubItems(5).Text)
        Next
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next

        ' Despite its name, this is the path of the list file that the helper reads.
        Dim a_ErrMsgStr As String = Application.StartupPath & "\MSOutlook\ExpData" & g_DataFileExtension
        Dim StrFolder As String
        Dim StreamData As IO.StreamWriter
        Dim ii As Integer
        Dim iSel As Boolean = False
        If FolderExists(Application.StartupPath & "\MSOutlook") = False Then
            MsgBox(Application.StartupPath & "\MSOutlook folder missing!!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        cmdOK.Enabled = False

        ' Deleting the old file first means the append-mode writer below starts from an empty file
        ' instead of adding to an earlier export.
        If FileExists(a_ErrMsgStr) = True Then
            IO.File.Delete(a_ErrMsgStr)
        End If

        ' A row counts as selected only when its state image is 0.
        For ii = 0 To ListView1.Items.Count - 1
            If ListView1.Items(ii).StateImageIndex = 0 Then
                iSel = True
                Exit For
            End If
        Next

        If iSel = False Then
            If Trim(LoadAString(715)) <> "" Then
                MsgBox(LoadAString(715), MsgBoxStyle.Critical)
            Else
                MsgBox("Please make the selection for the mail messages to be export into Microsoft Outlook.", MsgBoxStyle.Critical)
            End If
            ' The button is enabled again so the user can make a selection and retry.
            cmdOK.Enabled = True
            Exit Sub
        End If

        ' For example, with StartupPath C:\App, UserFolder Users, account Work and ExpFolder
        ' Inbox, a row with id 12.eml is written as C:\App\Users\Work\Inbox\12.eml.
        StrFolder = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ExpAccntPos) & "\" & ExpFolder & "\"

        StreamData = New IO.StreamWriter(a_ErrMsgStr, True)

        For ii = 0 To ListView1.Items.Count - 1
            If ListView1.Items(ii).StateImageIndex = 0 Then
                StreamData.WriteLine(StrFolder & ListView1.Items(ii).SubItems(5).Text)
            End If
        Next
        StreamData.Close()

        If FileExists(Application.StartupPath & "\MSOutlook\ExpMSOutlook.exe") = True Then
            Dim oEnc As New clsEncDecString
            Dim strEnc, OutputStr As String

            ' The login password is encrypted with a fixed key string and written as one line,
            ' overwriting any earlier file, for the helper to read.
            strEnc = oEnc.EncryptString128Bit(g_LoginPass, "3jForExport4&@Lo..")

            OutputStr = Application.StartupPath & "\MSOutlook\Da736134" & g_DataFileExtension
            StreamData = New IO.StreamWriter(OutputStr, False)
            StreamData.WriteLine(strEnc)
            StreamData.Close()

            ' If the helper has disappeared since the form loaded, the list file is still left in
            ' place and the form simply closes.
            FileExecute(Application.StartupPath & "\MSOutlook\ExpMSOutlook.exe", "")
        End If

        Me.Close()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.CheckedChanged
        On Error Resume Next
        Dim ii As Integer

        ' Checking the box sets every row to 0 (selected) and unchecking sets every row to -1;
        ' neither restores the initial value of 1.
        For ii = 0 To ListView1.Items.Count - 1
            If CheckBox1.Checked = True Then
                ListView1.Items(ii).StateImageIndex = 0
            Else
                ListView1.Items(ii).StateImageIndex = -1
            End If
        Next
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadCaption()
        On Error Resume Next
        'LOAD TITLE
        If Trim(LoadAString(222)) <> "" Then
            Me.Text = LoadAString(222)
        End If

        ' Each caption replaces the designer text only when its loaded string is not blank, and
        ' the size column also gets a KB suffix.
        If Trim(LoadAString(162)) <> "" Then
            ListView1.Columns.Item(1).Text = LoadAString(162)
        End If

        If Trim(LoadAString(164)) <> "" Then
            ListView1.Columns.Item(2).Text = LoadAString(164)
        End If

        If Trim(LoadAString(165)) <> "" Then
            ListView1.Columns.Item(3).Text = LoadAString(165)
        End If

        If Trim(LoadAString(166)) <> "" Then
            ListView1.Columns.Item(4).Text = LoadAString(166) & " (KB)"
        End If

        If Trim(LoadAString(711)) <> "" Then
            lbTitle.Text = LoadAString(711)
        End If

        If Trim(LoadAString(712)) <> "" Then
            CheckBox1.Text = LoadAString(712)
        End If

        If Trim(LoadAString(713)) <> "" Then
            lbDown.Text = LoadAString(713)
        End If

        If Trim(LoadAString(714)) <> "" Then
            lbBlank.Text = LoadAString(714)
        End If

        If Trim(LoadAString(143)) <> "" Then
            cmdOK.Text = LoadAString(143)
        End If

        If Trim(LoadAString(144)) <> "" Then
            cmdCancel.Text = LoadAString(144)
        End If

        ' The two listed language ids get size-9 fonts, and every other id uses size 8.
        Select Case szLangid
            Case "0804", "0404"
                lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_9, Single), FontStyle.Bold)
                CheckBox1.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_9, Single), FontStyle.Regular)
                lbDown.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_9, Single), FontStyle.Regular)
                lbBlank.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_9, Single), FontStyle.Regular)

                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_9, Single), FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_9, Single), FontStyle.Regular)
            Case Else
                lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_8, Single), FontStyle.Bold)
                CheckBox1.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_8, Single), FontStyle.Regular)
                lbDown.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_8, Single), FontStyle.Regular)
                lbBlank.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_8, Single), FontStyle.Regular)

                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_8, Single), FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, CType(DEFAULT_FONTSIZE_8, Single), FontStyle.Regular)
        End Select
    End Sub
End Class
