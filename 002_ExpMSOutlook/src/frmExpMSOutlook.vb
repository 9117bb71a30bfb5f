' Imports email messages listed in a data file into Outlook on a background thread while the form
' shows progress. Loading the form starts a one-shot timer. Its tick sets the temporary attachment
' folder and the counters, hooks Completed and starts ExpMSOutlook on a new thread. That worker
' decrypts a key line, counts the listed message paths and then walks them. For each one it loads
' the .eml, or one extracted from a same-named .zip, with EAGetMail, copies subject, body,
' recipients, Bcc and attachments into a new Outlook item and moves the item to a matching folder.
' SetProgress and SetLabel marshal UI updates back to the form's thread, boolCancel is the flag
' that Cancel and Closed set for the worker, and Completed shows the count and closes the form.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading
Imports ExpMSOutlook.ModGeneral

Public Class frmExpMSOutlook

    ''' <summary>
    ''' Temporary folder for saved attachments, set on the timer tick under My Documents;
    ''' ExpMSOutlook deletes it before and after the run.
    ''' </summary>
    Dim MelsaNorTempFolder2 As String
    ''' <summary>
    ''' Set on the UI thread by Cancel or Closed and polled by the worker before each message and
    ''' each attachment.
    ''' </summary>
    Dim boolCancel As Boolean
    ''' <summary>
    ''' Count of items saved into Outlook, shown by EvntCompleted.
    ''' </summary>
    Dim NumMailExport As Int32 = 0
    Private Delegate Sub CompletedEventHandler()
    Private Delegate Sub SetProgressHandler(ByVal intMax As Int32, ByVal intValue As Int32)
    Private Delegate Sub SetLabelHandler(ByVal strText As String)
    Private Event Completed As CompletedEventHandler
    Private Sub frmExpMSOutlook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadCaption()
        ' Running the export from the timer lets Load return and the form appear first; the tick
        ' disables the timer, so it fires once.
        Timer1.Enabled = True
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        Timer1.Enabled = False

        Dim directorySelected As String
        Dim directoryTarget As System.IO.DirectoryInfo
        ' For example, a My Documents of D:\Docs gives D:\Docs\MelsaNorMailTemp2.
        directoryTarget = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        directorySelected = directoryTarget.FullName
        MelsaNorTempFolder2 = directorySelected & "\MelsaNorMailTemp2"
        boolCancel = False
        NumMailExport = 0

        ' The timer runs only once, so this handler is added a single time.
        AddHandler Me.Completed, AddressOf EvntCompleted
        Dim thread As New Thread(AddressOf ExpMSOutlook)
        thread.Start()
    End Sub
    Private Sub ExpMSOutlook1()

    End Sub
    ' A positive intMax sets Maximum first. Value is only set within Maximum.
    Private Sub SetProgress(ByVal intMax As Int32, ByVal intValue As Int32)
        On Error Resume Next
        ' When called from the worker, it re-enters itself through Invoke on the form's thread and
        ' waits until the update is done.
        If Me.InvokeRequired Then
            Me.Invoke(New SetProgressHandler(AddressOf SetProgress), intMax, intValue)
            Return
        End If
        If intMax > 0 Then
            ProgressBar1.Maximum = intMax
        End If
        If intValue <= ProgressBar1.Maximum Then
            ProgressBar1.Value = intValue
        End If
    End Sub
    Private Sub SetLabel(ByVal strText As String)
        On Error Resume Next
        If Me.InvokeRequired Then
            Me.Invoke(New SetLabelHandler(AddressOf SetLabel), strText)
            Return
        End If
        Label1.Text = strText
    End Sub
    Private Sub EvntCompleted()
        On Error Resume Next
        ' Raised on the export thread: the form is hidden, told and closed on its own thread.
        If Me.InvokeRequired Then Me.BeginInvoke(New CompletedEventHandler(AddressOf EvntCompleted)) : Exit Sub
        Me.Hide()
        ' Localised string 103 is used when it is not blank; otherwise the English text follows
        ' the count.
        If Trim(LoadAString(103)) <> "" Then
            MsgBox(NumMailExport & " " & LoadAString(103), MsgBoxStyle.Information)
        Else
            MsgBox(NumMailExport & " Email message(s) have been successfully exported into Microsoft Outlook.", MsgBoxStyle.Information)
        End If
        ' Closing raises Closed, which releases the library.
        Me.Close()
    End Sub
    Private Sub ExpMSOutlook()
        Dim sr As StreamReader = Nothing
        Try
            ' With no list file the form just closes on its own thread, without raising Completed,
            ' so no count message appears.
            If Not (FileExists(Application.StartupPath & ("\ExpData") & g_DataFileExtension)) Then
                Me.BeginInvoke(New CompletedEventHandler(AddressOf Me.Close))
                Exit Sub
            End If

            Dim iCntr As Int32
            iCntr = 0
            ' One Mail object is reused for every message and cleared after each one.
            Dim objMail As New EAGetMail.Mail("YOUR_EAGETMAIL_LICENSE_CODE")
            If FolderExists(MelsaNorTempFolder2) Then
                Dim di0 As New DirectoryInfo(MelsaNorTempFolder2)
                ' Leftovers from an earlier run are removed before the folder is created again.
                di0.Delete(True)
            End If
            ' When cancel is already set, nothing is created and control falls through to
            ' SkipThis, which still raises Completed.
            If boolCancel = True Then

            Else
                MkDir(MelsaNorTempFolder2)

                Dim strKeyLine As String
                Dim strZipKey As String
                ' Only the first line of this file is read; once decrypted, it is the key passed
                ' to the zip extraction.
                Dim sr0 As StreamReader = New StreamReader(Application.StartupPath & ("\Da736134") & g_DataFileExtension)
                strKeyLine = sr0.ReadLine()
                sr0.Close()
                ' A blank key line removes the new temp folder and skips the whole export, and
                ' Completed then reports zero.
                If Trim(strKeyLine) = "" Then
                    Directory.Delete(MelsaNorTempFolder2, True)
                    GoTo SkipThis
                Else
                    Dim ClsEncDec2 As clsEncDecString = New clsEncDecString
                    strZipKey = ClsEncDec2.DecryptString128Bit(strKeyLine, "3jForExport4&@Lo..")
                    ' The key file is deleted as soon as its line is decrypted; if it is missing
                    ' on a later run, the StreamReader throws and the outer Catch reports it.
                    System.IO.File.Delete(Application.StartupPath & ("\Da736134") & g_DataFileExtension)
                End If
                Dim OLApp As New Outlook.ApplicationClass
                Dim intTotalRecord As Int32
                Dim intCntr As Int32
                Dim arrMailPath As String
                Dim boolIsZipFile As Boolean
                Dim strZipFullPath As String
                Dim ZipStat As Int16
                Dim strZipFileName As String

                intTotalRecord = 0
                intCntr = 0
                sr = New StreamReader(Application.StartupPath & ("\ExpData") & g_DataFileExtension)

                ' A first pass counts the lines to set the progress maximum, and the file is
                ' reopened for the real pass.
                Do While (sr.Peek() <> -1)
                    intTotalRecord = intTotalRecord + 1
                    sr.ReadLine()
                Loop
                sr.Close()
                If intTotalRecord > 0 Then
                    ' With zero lines the designed Maximum is kept, and the loop below does not
                    ' run.
                    SetProgress(intTotalRecord, 0)
                End If

                sr = New StreamReader(Application.StartupPath & "\ExpData" & g_DataFileExtension)
                Dim strTempData As String

                Do While (sr.Peek() <> -1)
                    intCntr = intCntr + 1
                    ' SetProgress keeps Value within Maximum.
                    SetProgress(0, intCntr)
                    If boolCancel = True Then
                        Exit Do
                    End If
                    ' Each line is a path without an extension; the .eml next to it is preferred,
                    ' otherwise a .zip with the same base name.
                    arrMailPath = sr.ReadLine()
                    boolIsZipFile = False
                    strTempData = arrMailPath & ".eml"
                    If Not (FileExists(strTempData)) Then
                        strZipFullPath = arrMailPath & ".zip"
                        If FileExists(strZipFullPath) Then
                            ' The zip is opened with the decrypted key into the startup folder.
                            ' The line C:\Mail\Inbox\m1 uses C:\Mail\Inbox\m1.zip and expects
                            ' <startup>\m1.eml, and only a status of 1 switches to that file.
                            ZipStat = ModZip.extractfileTo(strZipFullPath, strZipKey, Application.StartupPath)
                            If ZipStat = 1 Then
                                strZipFileName = Path.GetFileNameWithoutExtension(arrMailPath)
                                strTempData = Application.StartupPath & "\" & strZipFileName & ".eml"
                                boolIsZipFile = True
                            Else
                            End If
                        End If
                    End If

                    ' When neither form of the message exists, the line still counts toward
                    ' progress but is skipped.
                    If FileExists(strTempData) Then
                        Dim di2 As New FileInfo(arrMailPath)
                        Dim strFolderName As String
                        ' The name of the directory that held the message (also for one extracted
                        ' from a zip) chooses the Outlook folder the item is moved to.
                        strFolderName = di2.Directory.Name

                        objMail.Load(strTempData, True)
                        ' This adds a fixed one-second pause per message, so 50 lines take at
                        ' least 50 seconds.
                        System.Threading.Thread.Sleep(1000)
                        ' CreateItem(0) asks for a mail item, which is why the result is held as a
                        ' _MailItem.
                        Dim objNewMSG As Outlook._MailItem = OLApp.CreateItem(0)
                        objNewMSG.Subject = objMail.Subject.ToString()

                        Dim strMailBody As String
                        strMailBody = objMail.HtmlBody.ToString
                        ' The HTML body is used when it is not blank; only otherwise is the plain
                        ' text body copied.
                        If Trim(strMailBody) <> "" Then
                            objNewMSG.HTMLBody = strMailBody
                        Else
                            Dim strMailBody_2 As String
                            strMailBody_2 = objMail.TextBody.ToString
                            objNewMSG.Body = strMailBody_2
                        End If

                        Dim strTo As String
                        strTo = ""
                        Dim z As Int32
                        ' Addresses are joined with ';' and the trailing separator is cut, so two
                        ' recipients give "a;b" and an empty array gives "".
                        For z = objMail.To.GetLowerBound(0) To objMail.To.GetUpperBound(0)
                            strTo = strTo & objMail.To.GetValue(z).ToString & ";"
                        Next
                        If Microsoft.VisualBasic.Right(strTo, 1) = ";" Then
                            strTo = Microsoft.VisualBasic.Left(strTo, Len(strTo) - 1)
                        End If
                        objNewMSG.To = strTo

                        strTo = ""
                        Dim y As Int32
                        For y = objMail.Cc.GetLowerBound(0) To objMail.Cc.GetUpperBound(0)
                            strTo = strTo & objMail.Cc.GetValue(y).ToString & ";"
                        Next
                        If Microsoft.VisualBasic.Right(strTo, 1) = ";" Then
                            strTo = Microsoft.VisualBasic.Left(strTo, Len(strTo) - 1)
                        End If
                        objNewMSG.CC = strTo

                        Dim strBcc As String
                        ' Bcc is taken from the raw header text when a "bcc:" or "bcc :" field
                        ' appears in any letter case.
                        If InStr(LCase(objMail.Headers.ToString), "bcc:") > 0 Or InStr(LCase(objMail.Headers.ToString), "bcc :") > 0 Then
                            strBcc = GetBccStr(objMail.Headers.ToString)
                            If Trim(strBcc) <> "" Then
                                objNewMSG.BCC = strBcc
                            End If
                        End If

                        ' Save the attachments to the temporary folder
                        Dim attachmentsAll() As EAGetMail.Attachment = objMail.Attachments
                        Dim attachmentcount As Int32 = attachmentsAll.Length

                        If attachmentsAll.Length > 0 Then
                            Dim tempMailBodyLen As String
                            ' Attachments are placed just past the body: a 120-character body puts
                            ' each one at position 121.
                            tempMailBodyLen = objNewMSG.Body.Length
                            With objNewMSG.Attachments
                                For i As Int32 = 0 To attachmentcount - 1
                                    If boolCancel = True Then
                                        ' Cancel here leaves the whole message loop, so this item
                                        ' is never saved or moved.
                                        Exit Do
                                    End If
                                    ' Only the file-name part of the attachment name is kept, so a
                                    ' name that carries directories still lands in the temp
                                    ' folder.
                                    Dim sname As String = MelsaNorTempFolder2 & "\" & Path.GetFileName(attachmentsAll(i).Name)
                                    ' The parameter of SaveAs method is the path that the attachment will be saved.
                                    attachmentsAll(i).SaveAs(sname, True)
                                    Dim att As Outlook.Attachment = .Add(sname, , CDbl(tempMailBodyLen) + 1, attachmentsAll(i).Name)
                                Next
                            End With
                        End If

                        ' Outlook saves a new mail item into Drafts, and the item is moved from
                        ' there afterwards.
                        objNewMSG.Save()

                        ' Items from a source directory named drafts, in any letter case, stay
                        ' where Save put them.
                        If LCase(Trim(strFolderName)) <> "drafts" Then
                            Dim objCurrentFolder As Outlook.MAPIFolder
                            objCurrentFolder = RetOutlookMatchFolder(strFolderName)
                            If Not (objCurrentFolder Is Nothing) Then
                                SetLabel("1 In : " & objCurrentFolder.Name)
                                Try
                                    ' A failed Move is tried once more; a second failure is
                                    ' ignored and the message is still counted.
                                    objNewMSG.Move(objCurrentFolder)
                                    SetLabel("1 out : " & objCurrentFolder.Name)
                                Catch ex As Exception
                                    Try
                                        objNewMSG.Move(objCurrentFolder)
                                        SetLabel("1 out : " & objCurrentFolder.Name)
                                    Catch ex1 As Exception

                                    End Try
                                End Try
                            Else
                                ' When no folder of that name exists, the item goes to the default
                                ' Inbox through a new Outlook application object.
                                Dim OLApp0 As New Outlook.ApplicationClass
                                Dim objNameSpace As Outlook._NameSpace
                                objNameSpace = OLApp0.Session
                                objCurrentFolder = objNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                                SetLabel("2 In : " & objCurrentFolder.Name)
                                Try
                                    objNewMSG.Move(objCurrentFolder)
                                    SetLabel("2 out : " & objCurrentFolder.Name)
                                Catch ex As Exception
                                    Try
                                        objNewMSG.Move(objCurrentFolder)
                                        SetLabel("2 out : " & objCurrentFolder.Name)
                                    Catch ex1 As Exception

                                    End Try
                                End Try
                            End If
                        End If

                        NumMailExport = NumMailExport + 1

                        objNewMSG = Nothing
                        objMail.Clear()

                        If boolIsZipFile = True Then
                            ' Only a copy extracted from a zip is passed to STWipe; source .eml
                            ' files are left in place.
                            STWipe(strTempData)
                        End If
                    End If
                Loop
                OLApp = Nothing

                sr.Close()
                sr = Nothing

                ' Saved attachment files go with the temp folder once the loop ends or is
                ' cancelled.
                If FolderExists(MelsaNorTempFolder2) Then
                    Dim di2 As New DirectoryInfo(MelsaNorTempFolder2)
                    di2.Delete(True)
                End If
            End If
' The blank-key path and the cancelled path also arrive here, so the count message shows whatever
' was exported.
SkipThis:
            RaiseEvent Completed()
        Catch ex As Exception
            ' The error box is shown on the worker thread; after cleanup, Completed still hides
            ' and closes the form.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "frmExpMSOutlook-ExpMsOutlook")
            If Not (sr Is Nothing) Then
                sr.Close()
            End If
            Try
                If FolderExists(MelsaNorTempFolder2) Then
                    Dim di3 As New DirectoryInfo(MelsaNorTempFolder2)
                    di3.Delete(True)
                End If
            Catch ex2 As Exception

            End Try
            RaiseEvent Completed()
        End Try

    End Sub

    ''' <summary>
    ''' Scans header lines split on CRLF for a Bcc field and returns its value with folded
    ''' continuation lines appended. It stops at Subject, at Date, or at the next unindented line.
    ''' For example, "Bcc: a@x," followed by " b@y" gives " a@x,b@y", and the caller assigns it only
    ''' when it is not blank after trimming.
    ''' </summary>
    Private Function GetBccStr(ByVal Header_In As String) As String
        On Error Resume Next
        Dim StrJunk As String
        Dim arrHeader() As String
        Dim strBcc As String

        GetBccStr = ""
        arrHeader = Split(Header_In, vbCrLf, , vbBinaryCompare)

        Dim TempStr As String
        Dim ctr As Int32
        Dim boolContinue As Boolean
        strBcc = ""
        For ctr = 0 To arrHeader.GetUpperBound(0)
            TempStr = LCase(Trim(arrHeader(ctr)))
            boolContinue = False
            ' The field name is matched on the lowercased line, but the value is cut from the
            ' original, so its case is kept.
            If Microsoft.VisualBasic.Left(TempStr, 4) = "bcc:" Then
                StrJunk = Microsoft.VisualBasic.Right(Trim(arrHeader(ctr)), Len(Trim(arrHeader(ctr))) - 4)
                strBcc = StrJunk
            ElseIf Microsoft.VisualBasic.Left(TempStr, 5) = "bcc :" Then
                StrJunk = Microsoft.VisualBasic.Right(Trim(arrHeader(ctr)), Len(Trim(arrHeader(ctr))) - 5)
                strBcc = StrJunk
            ElseIf Microsoft.VisualBasic.Left(TempStr, 8) = "subject:" Or Microsoft.VisualBasic.Left(TempStr, 9) = "subject :" Then
                Exit For
            ElseIf Microsoft.VisualBasic.Left(TempStr, 5) = "date:" Or Microsoft.VisualBasic.Left(TempStr, 6) = "date :" Then
                Exit For
            Else
                ' Once Bcc has a value, a line starting with neither a space nor a tab is a new
                ' header and ends the scan.
                If strBcc <> "" And Microsoft.VisualBasic.Left(arrHeader(ctr), 1) <> " " And Microsoft.VisualBasic.Left(arrHeader(ctr), 1) <> vbTab Then
                    Exit For
                End If
                boolContinue = True
            End If
            If strBcc <> "" And boolContinue = True Then
                strBcc = strBcc & Replace(Trim(arrHeader(ctr)), vbTab, "")
            End If
        Next
        Return strBcc

    End Function
    ''' <summary>
    ''' Searches only the folders directly under each top-level folder for a mail folder whose name
    ''' matches, ignoring case and surrounding spaces, and returns Nothing when none matches. Exit
    ''' For leaves only the inner loop, so a match under a later top-level folder replaces an
    ''' earlier one.
    ''' </summary>
    Private Function RetOutlookMatchFolder(ByVal OutlookFolder_In As String) As Outlook.MAPIFolder
        On Error Resume Next
        Dim OLApp As New Outlook.ApplicationClass
        Dim objNameSpace As Outlook._NameSpace
        objNameSpace = OLApp.Session

        Dim objCurrentFolder As Outlook.MAPIFolder
        Dim objSubFolder As Outlook.MAPIFolder
        Dim objFolder As Outlook.MAPIFolder
        Dim objSubSubFolder As Outlook.MAPIFolder

        objCurrentFolder = Nothing
        For Each objSubFolder In objNameSpace.Folders
            objFolder = objNameSpace.Folders(objSubFolder.Name)
            For Each objSubSubFolder In objFolder.Folders
                If objSubSubFolder.DefaultItemType = Outlook.OlItemType.olMailItem Then
                    If LCase(Trim(objSubSubFolder.Name)) = LCase(Trim(OutlookFolder_In)) Then
                        objCurrentFolder = objSubSubFolder
                        Exit For
                    End If
                End If
            Next
        Next
        OLApp = Nothing
        Return objCurrentFolder

    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' This only sets the flag, and the worker stops at its next check.
        boolCancel = True
    End Sub

    Private Sub frmExpMSOutlook_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Closing also sets the cancel flag, so a worker that is still running stops at its next
        ' check.
        KillLibraryA()
        boolCancel = True

    End Sub
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(100)) <> "" Then
            Me.Text = LoadAString(100)
        End If
        If Trim(LoadAString(101)) <> "" Then
            lbTitle.Text = LoadAString(101) & " ..."
        End If
        If Trim(LoadAString(102)) <> "" Then
            cmdCancel.Text = LoadAString(102)
        End If
        ' Language ids 0804 and 0404 get 9-point fonts, and all others get 8-point fonts.
        Select Case ModGeneral.szLangid
            Case "0804", "0404"
                lbTitle.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Bold)
                cmdCancel.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                lbTitle.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Bold)
                cmdCancel.Font = New Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select

    End Sub
End Class
