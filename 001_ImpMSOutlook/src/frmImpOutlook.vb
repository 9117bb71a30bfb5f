' Imports mail from the local Outlook profile in two passes over every store's folder tree. On
' load a temporary folder is rebuilt, and a one-shot timer scans the folders and fills ListView1
' with mail items whose ENTRYID is not yet recorded in the MsMsg data file. cmdOK copies the
' checked rows' entry IDs and folder paths into DownEntryIDArr and DownFolderArr, then starts a
' worker thread. That thread walks the same folders again and saves each selected message, with
' its attachments, as a numbered .eml file in the temporary folder, logging each one in the
' ImpData file. boolCancel is polled throughout both walks, and cmdCancel deletes the partial
' output.
Option Strict Off
Option Explicit On
Imports office = Microsoft.Office.Core

Imports System.IO
Imports System.Data.OleDb
Imports EASendMail

Public Class frmImpOutlook

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Event Completed() 'declare the event

    ''' <summary>
    ''' Running number for saved .eml files; it is a field, so numbering continues across every
    ''' recursion level of one download.
    ''' </summary>
    Dim EmlPos As Integer = 0
    ''' <summary>
    ''' Name of the store being scanned, removed from folder paths so list rows show a path relative
    ''' to the store.
    ''' </summary>
    Dim MainFolder As String
    ''' <summary>
    ''' Writer for the ImpData file, opened by the worker thread and also closed by cmdCancel while
    ''' a download runs.
    ''' </summary>
    Dim objWriterDown As System.IO.StreamWriter
    ''' <summary>
    ''' Current progress bar value, written by the worker thread and applied on the UI thread by
    ''' ShowProgress.
    ''' </summary>
    Dim ProgressValue As Integer = 0
    ''' <summary>
    ''' Set by cmdCancel and polled by both folder walks so they stop at the next check.
    ''' </summary>
    Dim boolCancel As Boolean
    ''' <summary>
    ''' True only while objWriterDown is open, so cmdCancel closes the writer only when one exists.
    ''' </summary>
    Dim boolStartDownload As Boolean

    Private Sub frmImpOutlook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        LoadCaption()

        ' The temporary folder sits under the user's Personal folder and is deleted recursively
        ' and recreated, so each run starts with it empty.
        Dim dirInfo As New System.IO.DirectoryInfo(Environment.GetFolderPath(System.Environment.SpecialFolder.Personal))
        MelsaNorTempFolder = dirInfo.FullName & "\" & "MelsaNorMailTemp"

        If FolderExists(MelsaNorTempFolder) Then
            Dim tempFolder As New System.IO.DirectoryInfo(MelsaNorTempFolder)
            tempFolder.Delete(True)
        End If
        MkDir(MelsaNorTempFolder)

        ' A leftover ImpData file from an earlier run is removed before anything new is listed.
        If FileExists(System.Windows.Forms.Application.StartupPath & "\ImpData" & g_DataFileExtension) Then
            File.Delete(System.Windows.Forms.Application.StartupPath & "\ImpData" & g_DataFileExtension)
        End If

        UserFolder = "Default"
        ' The scan runs in Timer1's Tick handler, after Load has returned.
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Adds one row per unimported message; cmdOK later reads the ENTRYID back from SubItems(7) and
    ''' the folder path from SubItems(2), so the order of the Add calls must not change.
    ''' </summary>
    Private Sub LVAdd(ByVal AccntPos_In As Integer, ByVal UIDL_In As String, ByVal Folder_In As String, ByVal From_In As String, _
                    ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As Integer)
        Dim ListItem As New ListViewItem
        Try
            ' Size is shown in KB, and CInt rounds to nearest with ties to even: 1536 bytes gives
            ' 1.5 and becomes 2, 2560 bytes gives 2.5 and also becomes 2.
            Dim FileSize As Integer = CInt(Size_In / 1024)

            ' SubItems(0) is the item's own empty text, so the row number lands at index 1; it
            ' counts from the rows already present, giving 1, 2, 3 and so on.
            ListItem.SubItems.Add(CStr(ListView1.Items.Count + 1))
            ListItem.SubItems.Add(Folder_In)
            ListItem.SubItems.Add(From_In)
            ListItem.SubItems.Add(Subject_In)
            ListItem.SubItems.Add(Date_In)
            ListItem.SubItems.Add(CStr(FileSize))
            ListItem.SubItems.Add(UIDL_In)
            ListItem.SubItems.Add(CStr(AccntPos_In))
            ListView1.Items.Add(ListItem)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Starts Outlook through COM and hands each top-level folder (one per store) to
    ''' GetOutlookFolder, setting MainFolder first so paths can be made relative to that store.
    ''' </summary>
    Private Sub GetAllOutlook()
        On Error Resume Next

        ' Declaring the variables.
        Dim objFolder As Outlook.MAPIFolder
        Dim AllFolders As Outlook.MAPIFolder

        Dim Session As Outlook._NameSpace
        Dim objApp As Outlook._Application


        objApp = CType(New Outlook.Application, Outlook._Application)
        Session = CType(objApp.Session, Outlook._NameSpace)

        ' Enumerating all the top level folders for the current user.
        For Each objFolder In Session.Folders
            AllFolders = Session.Folders(objFolder.Name)
            MainFolder = objFolder.Name
            GetOutlookFolder(AllFolders)
        Next

    End Sub

    ''' <summary>
    ''' Walks the subfolders of objFolder depth first; only subfolders are examined, so items stored
    ''' directly in the folder passed in are never listed.
    ''' </summary>
    Private Function GetOutlookFolder(ByVal objFolder As Outlook.MAPIFolder)
        On Error Resume Next

        Dim objSubFolder As Outlook.MAPIFolder
        Dim objItems As Outlook._Items
        Dim dtDate As String
        Dim strSenderAddress As String
        Dim strPath As String
        Dim strSubject As String
        Dim strSize As String

        Dim lintCounter As Integer
        Dim lintItemCounter As Integer

        Dim lintSubFolders As Integer

        For Each objSubFolder In objFolder.Folders
            Application.DoEvents()

            ' Recursion happens before this folder's own items are read, so the deepest folders
            ' are listed first; the cancel check right after stops every level as the calls
            ' unwind.
            GetOutlookFolder(objSubFolder)

            If boolCancel = True Then
                Exit Function
            End If

            If objSubFolder.DefaultItemType = Outlook.OlItemType.olMailItem Then
                ' Example: a FolderPath of "\\Store\Inbox" with MainFolder "Store" becomes
                ' "\\\Inbox", and the loop below strips the leading backslashes, leaving "Inbox".
                strPath = Replace(objSubFolder.FolderPath, MainFolder, "")
                For lintSubFolders = 1 To Len(strPath)
                    If Strings.Left(strPath, 1) = "\" Then
                        strPath = Strings.Right(strPath, Len(strPath) - 1)
                    Else
                        Exit For
                    End If
                Next lintSubFolders

                objItems = objSubFolder.Items
                lintCounter = objItems.Count

                ' Outlook's Items collection is 1-based, so the loop runs from 1 to Count.
                For lintItemCounter = 1 To lintCounter
                    If boolCancel = True Then
                        Exit Function
                    End If
                    If TypeOf objItems.Item(lintItemCounter) Is Outlook.MailItem Then
                        ' A message is listed only when IsEntryIDExist does not find its ENTRYID
                        ' in the MsMsg data file under ParentFolder and UserFolder. ParentFolder
                        ' must already be set, which Timer1_Tick does before scanning.
                        If IsEntryIDExist(objItems.Item(lintItemCounter).ENTRYID, ParentFolder & "\" & UserFolder & "\MsMsg" & g_DataFileExtension) = False Then
                            strSenderAddress = objItems.Item(lintItemCounter).SenderEmailAddress
                            strSize = CStr(objItems.Item(lintItemCounter).Size)
                            strSubject = CStr(objItems.Item(lintItemCounter).Subject)
                            dtDate = CStr(objItems.Item(lintItemCounter).ReceivedTime)

                            ' The account position is always 1 here, and the ENTRYID is stored in
                            ' the UIDL column that cmdOK reads back.
                            LVAdd(1, objItems.Item(lintItemCounter).ENTRYID, strPath, strSenderAddress, strSubject, dtDate, CInt(strSize))
                        End If
                    End If
                Next

            End If
        Next objSubFolder
    End Function

    ''' <summary>
    ''' The timer is switched off first, so the scan runs only once per form.
    ''' </summary>
    Private Sub Timer1_Tick_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        Timer1.Enabled = False
        boolStartDownload = False
        boolCancel = False

        Dim dirInfo As New System.IO.DirectoryInfo(System.Windows.Forms.Application.StartupPath)
        ' ParentFolder is the parent of the startup directory, for example "C:\App" for
        ' "C:\App\bin", and the MsMsg path checked during the scan is built from it.
        ParentFolder = dirInfo.Parent.FullName

        If Trim(LoadAString(117)) <> "" Then
            StatusBar1.Panels(0).Text = LoadAString(117) & " ..."
        Else
            StatusBar1.Panels(0).Text = "Importing Microsoft Outlook mail messages header ..."
        End If

        GetAllOutlook()
        StatusBar1.Panels(0).Text = ""
        ' When the scan lists nothing, the user is told and the form closes instead of showing an
        ' empty list.
        If ListView1.Items.Count < 1 Then
            If Trim(LoadAString(118)) <> "" Then
                MsgBox(LoadAString(118), MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation)
            Else
                MsgBox("There are no mail message to be import from Microsoft Outlook.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation)
            End If
            Me.Close()
        End If

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next

        Dim I As Integer
        ' Slot 0 of both arrays stays unused, so selected entries sit at 1..DownEntryIDPos; three
        ' checked rows give arrays of length four.
        DownEntryIDPos = 0
        ReDim DownEntryIDArr(DownEntryIDPos)
        ReDim DownFolderArr(DownEntryIDPos)

        cmdOK.Enabled = False
        For I = 0 To ListView1.Items.Count - 1
            ' A StateImageIndex of 0 marks a checked row, matching what CheckBox1 sets for
            ' select-all.
            If ListView1.Items(I).StateImageIndex = 0 Then
                DownEntryIDPos = DownEntryIDPos + 1
                ReDim Preserve DownEntryIDArr(DownEntryIDPos)
                ReDim Preserve DownFolderArr(DownEntryIDPos)
                DownEntryIDArr(DownEntryIDPos) = ListView1.Items(I).SubItems(7).Text
                DownFolderArr(DownEntryIDPos) = ListView1.Items(I).SubItems(2).Text

            End If
        Next

        If DownEntryIDPos > 0 Then
            If Trim(LoadAString(119)) <> "" Then
                StatusBar1.Panels(0).Text = LoadAString(119) & " ..."
            Else
                StatusBar1.Panels(0).Text = "Importing Microsoft Outlook mail messages ..."
            End If

            Panel1.Visible = True
            Dim nt As Threading.Thread
            ' The import runs on a separate thread; it reaches the UI only through Invoke and
            ' BeginInvoke.
            nt = New Threading.Thread(AddressOf Me.GetAllOutlookData)
            nt.Start()

        Else
            If Trim(LoadAString(120)) <> "" Then
                MsgBox(Replace(LoadAString(120), "%ProgramName", g_OEMProgramName, 1, -1, CompareMethod.Text), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical)
            Else
                MsgBox("Please make the selection for the mail messages to be import into " & g_OEMProgramName & ".", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical)
            End If

            ' With nothing selected, the button is enabled again so the user can pick messages and
            ' retry.
            cmdOK.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Linear search through the selected entry IDs, returning the 1-based slot of the first match
    ''' or 0 when the message was not selected; the slot also indexes DownFolderArr.
    ''' </summary>
    Private Function DownloadProceed(ByVal EntryID_In As String) As Integer
        On Error Resume Next

        DownloadProceed = 0
        Dim I As Integer
        For I = 1 To DownEntryIDPos
            If DownEntryIDArr(I) = EntryID_In Then
                DownloadProceed = I
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Worker-thread entry: opens Outlook again, recreates ImpData, walks every store with
    ''' GetOutlookFolderData and then closes the form.
    ''' </summary>
    Private Sub GetAllOutlookData()
        On Error Resume Next

        ' Declaring the variables.
        Dim objFolder As Outlook.MAPIFolder
        Dim AllFolders As Outlook.MAPIFolder

        Dim Session As Outlook._NameSpace
        Dim objApp As Outlook._Application

        objApp = CType(New Outlook.Application, Outlook._Application)
        Session = CType(objApp.Session, Outlook._NameSpace)

        If FileExists(System.Windows.Forms.Application.StartupPath & "\ImpData" & g_DataFileExtension) Then
            File.Delete(System.Windows.Forms.Application.StartupPath & "\ImpData" & g_DataFileExtension)
        End If
        ' The file is opened for append, but it was just deleted, so it starts empty; its first
        ' line is the temporary folder path where the .eml files go.
        objWriterDown = New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\ImpData" & g_DataFileExtension, True)
        objWriterDown.WriteLine(MelsaNorTempFolder)
        boolStartDownload = True

        For Each objFolder In Session.Folders
            AllFolders = Session.Folders(objFolder.Name)
            GetOutlookFolderData(AllFolders)
        Next

        objWriterDown.Close()
        boolStartDownload = False
        ' BeginInvoke runs Close on the UI thread without making this worker thread wait for it.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))

    End Sub

    ''' <summary>
    ''' Same depth-first walk as GetOutlookFolder, but it builds and saves each selected message.
    ''' Every call level creates its own SmtpMail and reuses it for that folder's messages.
    ''' </summary>
    Private Function GetOutlookFolderData(ByVal objFolder As Outlook.MAPIFolder)
        On Error Resume Next
        Dim objSubFolder As Outlook.MAPIFolder
        Dim MailMsg As New EASendMail.SmtpMail("YOUR-EASENDMAIL-LICENSE-CODE")
        Dim objItems As Outlook._Items
        Dim strSenderAddress As String
        Dim EmlFile As String
        Dim lintCounter As Integer
        Dim lintItemCounter As Integer
        Dim I As Integer
        Dim attstrFile As String
        Dim myBccString, myBody As String
        Dim Pos As Integer

        For Each objSubFolder In objFolder.Folders
            Application.DoEvents()
            ' The progress bar tracks folders visited, not messages; past Maximum it wraps to 1,
            ' so with Maximum 100 the 101st folder shows 1.
            ProgressValue = ProgressValue + 1
            If ProgressValue > ProgressBar1.Maximum Then
                ProgressValue = 1
            End If
            ' Invoke waits until the UI thread has applied ProgressValue to the bar.
            Me.Invoke(New MethodInvoker(AddressOf ShowProgress))
            GetOutlookFolderData(objSubFolder)

            If boolCancel = True Then
                MailMsg = Nothing
                Exit Function
            End If

            If objSubFolder.DefaultItemType = Outlook.OlItemType.olMailItem Then

                objItems = objSubFolder.Items
                lintCounter = objItems.Count

                For lintItemCounter = 1 To lintCounter
                    If TypeOf (objItems(lintItemCounter)) Is Outlook.MailItem Then
                        ' Messages that are not in the selection get Pos 0 and are skipped.
                        Pos = DownloadProceed(objItems.Item(lintItemCounter).ENTRYID)
                        If Pos > 0 Then
                            strSenderAddress = objItems.Item(lintItemCounter).SenderEmailAddress

                            ' E-mail address of the sender
                            MailMsg.From = New MailAddress(strSenderAddress)
                            If Trim(objItems.Item(lintItemCounter).To) <> "" Then
                                MailMsg.To = New AddressCollection(objItems.Item(lintItemCounter).To)
                            End If
                            If Trim(objItems.Item(lintItemCounter).CC) <> "" Then
                                MailMsg.Cc = New AddressCollection(objItems.Item(lintItemCounter).CC)
                            End If
                            If Trim(objItems.Item(lintItemCounter).Bcc) <> "" Then
                                ' Outlook separates Bcc addresses with semicolons, and they are
                                ' rewritten with commas for the header: "a@x; b@y" becomes "a@x,
                                ' b@y".
                                myBccString = Replace(objItems.Item(lintItemCounter).Bcc, ";", ",")
                                MailMsg.Headers.ReplaceHeader("Bcc", myBccString)
                            End If
                            MailMsg.Subject = objItems.Item(lintItemCounter).Subject
                            MailMsg.Charset = "utf-8"
                            MailMsg.Date = objItems.Item(lintItemCounter).ReceivedTime
                            Dim rec As Outlook.Recipient
                            For Each rec In objItems.Item(lintItemCounter).Recipients

                            Next

                            myBody = ""
                            ' The HTML body is preferred and the plain body is the fallback.
                            ' Only the HTML body goes through ImportHtml; the plain body is set as text.
                            If Trim(objItems.Item(lintItemCounter).HTMLBody) <> "" Then
                                myBody = objItems.Item(lintItemCounter).HTMLBody
                            Else
                                If Trim(objItems.Item(lintItemCounter).Body) <> "" Then
                                    MailMsg.TextBody = objItems.Item(lintItemCounter).Body
                                End If
                            End If

                            If Trim(myBody) <> "" Then
                                MailMsg.ImportHtml(myBody, System.Windows.Forms.Application.ExecutablePath, CType(1, EASendMail.ImportHtmlBodyOptions))
                            End If

                            For I = 1 To objItems.Item(lintItemCounter).Attachments.Count
                                ' AttachmentFileName strips any directory part from the attachment
                                ' name, so the saved file lands directly inside the temporary
                                ' folder.
                                attstrFile = MelsaNorTempFolder & "\" & AttachmentFileName(objItems.Item(lintItemCounter).Attachments.Item(I).FileName)
                                objItems.Item(lintItemCounter).Attachments.Item(I).SaveAsFile(attstrFile)
                                If FileExists(attstrFile) Then
                                    MailMsg.AddAttachment(attstrFile)
                                End If
                            Next

                            If boolCancel = True Then
                                MailMsg = Nothing
                                Exit Function
                            End If

                            ' EmlPos is incremented before the save, so the first file is 1.eml; a
                            ' failed save still uses up its number.
                            EmlPos = EmlPos + 1
                            EmlFile = MelsaNorTempFolder & "\" & CStr(EmlPos) & ".eml"
                            ' Under On Error Resume Next, clearing Err first makes Err.Number
                            ' reflect only the SaveAs call.
                            Err.Clear()
                            MailMsg.SaveAs(EmlFile, True)
                            Dim boolSaved As Boolean = (Err.Number = 0)
                            ' Reset clears the message before the next item, because To, Cc, Bcc
                            ' and the body are set only when they are nonblank and would otherwise
                            ' carry over.
                            MailMsg.Reset()

                            If boolCancel = True Then
                                MailMsg = Nothing
                                Exit Function
                            End If
                            ' Each field is preceded by its length so a reader can split it even
                            ' when it contains spaces: folder "My Inbox", a 4-character ENTRYID
                            ' "ABCD" and file 3 give "8 My Inbox 4 ABCD 3".
                            If boolSaved Then objWriterDown.WriteLine(Len(DownFolderArr(Pos)) & " " & DownFolderArr(Pos) & " " & Len(objItems.Item(lintItemCounter).ENTRYID) & " " & objItems.Item(lintItemCounter).ENTRYID & " " & CStr(EmlPos))

                        End If
                    End If
                Next

            End If
        Next objSubFolder

        MailMsg = Nothing
    End Function


    ''' <summary>
    ''' Must run on the UI thread; the worker calls it through Invoke.
    ''' </summary>
    Private Sub ShowProgress()
        ProgressBar1.Value = ProgressValue
    End Sub

    ''' <summary>
    ''' Keeps the text after the last backslash, slash or colon: "C:\x\a.txt" gives "a.txt", a name
    ''' with none of these is returned whole, and Nothing gives "".
    ''' </summary>
    Private Function AttachmentFileName(ByVal name As String) As String
        If name Is Nothing Then Return ""
        Dim p As Integer = name.LastIndexOfAny(New Char() {"\"c, "/"c, ":"c})
        Return name.Substring(p + 1)
    End Function

    ''' <summary>
    ''' Escapes angle brackets as HTML entities, so "a&lt;b&gt;" becomes "a&amp;lt;b&amp;gt;".
    ''' </summary>
    Private Function _EncodeAddress(ByVal v As String) As String
        v = v.Replace(">", "&gt;")
        v = v.Replace("<", "&lt;")
        Return v
    End Function

    ''' <summary>
    ''' Sets boolCancel so a running walk stops at its next check, then closes the writer and
    ''' deletes ImpData and the temporary folder so no partial import is left.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        boolCancel = True
        If boolStartDownload = True Then
            objWriterDown.Close()
        End If
        If FileExists(System.Windows.Forms.Application.StartupPath & "\ImpData" & g_DataFileExtension) Then
            File.Delete(System.Windows.Forms.Application.StartupPath & "\ImpData" & g_DataFileExtension)
        End If
        If FolderExists(MelsaNorTempFolder) Then
            Dim tempFolder As New System.IO.DirectoryInfo(MelsaNorTempFolder)
            tempFolder.Delete(True)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks or unchecks every row at once by setting StateImageIndex to 0 or -1, the values cmdOK
    ''' tests.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        On Error Resume Next
        Dim I As Integer
        For I = 0 To ListView1.Items.Count - 1
            If CheckBox1.Checked = True Then
                ListView1.Items(I).StateImageIndex = 0
            Else
                ListView1.Items(I).StateImageIndex = -1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Runs on every path that closes the form: cancel, an empty scan, or a finished import.
    ''' </summary>
    Private Sub frmImpOutlook_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        KillLibraryA()
    End Sub

    ''' <summary>
    ''' Each caption loaded by LoadAString replaces the designer text only when it is nonblank;
    ''' g_OEMProgramName falls back to "my.mail" and is substituted for "%ProgramName" in later
    ''' strings.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(105)) <> "" Then
            Me.Text = LoadAString(105)
        End If

        If Trim(LoadAString(104)) <> "" Then
            g_OEMProgramName = LoadAString(104)
        Else
            g_OEMProgramName = "my.mail"
        End If

        If Trim(LoadAString(106)) <> "" Then
            ListView1.Columns(2).Text = LoadAString(106)
        End If

        If Trim(LoadAString(107)) <> "" Then
            ListView1.Columns(3).Text = LoadAString(107)
        End If

        If Trim(LoadAString(108)) <> "" Then
            ListView1.Columns(4).Text = LoadAString(108)
        End If

        If Trim(LoadAString(109)) <> "" Then
            ListView1.Columns(5).Text = LoadAString(109)
        End If

        If Trim(LoadAString(110)) <> "" Then
            ListView1.Columns(6).Text = LoadAString(110) & " (KB)"
        End If

        If Trim(LoadAString(111)) <> "" Then
            lbTitle.Text = Replace(LoadAString(111), "%ProgramName", g_OEMProgramName, 1, -1, CompareMethod.Text)
        End If

        If Trim(LoadAString(112)) <> "" Then
            CheckBox1.Text = LoadAString(112)
        End If

        If Trim(LoadAString(113)) <> "" Then
            lbDown.Text = LoadAString(113)
        End If

        If Trim(LoadAString(114)) <> "" Then
            lbBlank.Text = LoadAString(114)
        End If

        If Trim(LoadAString(115)) <> "" Then
            cmdOK.Text = LoadAString(115)
        End If

        If Trim(LoadAString(102)) <> "" Then
            cmdCancel.Text = LoadAString(102)
        End If

        If Trim(LoadAString(116)) <> "" Then
            lbWait.Text = Replace(LoadAString(116), "%ProgramName", g_OEMProgramName, 1, -1, CompareMethod.Text)
        End If

        ' The language IDs "0804" and "0404" get the size-9 fonts; every other language gets size
        ' 8.
        Select Case szLangid
            Case "0804", "0404"
                lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                CheckBox1.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbDown.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbBlank.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbWait.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
            Case Else
                lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                CheckBox1.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbDown.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbBlank.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbWait.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
        End Select

    End Sub
End Class
