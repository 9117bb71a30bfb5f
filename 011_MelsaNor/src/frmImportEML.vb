' Imports every .eml file in a folder the user picks into the active account's Inbox, then reports
' how many were added. Load asks for the folder and closes the form if none is chosen or it does
' not exist. Otherwise it enables Timer1, whose tick runs ImportEML. ImportEML stores each file
' under a new message number, optionally compresses it, reads its headers with EAGetMail and
' records them through frmMain1.UpdateMailContent. The fields boolCancel and StartImport let
' Cancel stop the loop between files, and raising Completed shows the count and closes the form.
Imports System.IO
Imports EACompression
Imports CSWipe1
Imports MelsaNor.ModGeneral
Imports MelsaNor.ModMail
Imports MelsaNor.ModLoadResLicense
Imports MelsaNor.ModZip

Public Class frmImportEML
    Dim ImportPath As String
    ''' <summary>
    ''' Set by Cancel or by a failed copy or compression, and checked at the start of each file.
    ''' </summary>
    Dim boolCancel As Boolean
    ''' <summary>
    ''' Counts only the messages that UpdateMailContent accepted; this number is shown at the end.
    ''' </summary>
    Dim NumMailImport As Integer = 0
    ''' <summary>
    ''' True while the loop runs, so Cancel only sets boolCancel instead of closing the form
    ''' mid-import.
    ''' </summary>
    Dim StartImport As Boolean
    Private Event Completed()
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        Timer1.Enabled = False

        ' Attach the handler before the import starts so Completed always reaches EvntCompleted.
        ' The timer runs this once, after Load has finished. The import runs on the form's thread.
        AddHandler Completed, AddressOf EvntCompleted
        ImportEML()
    End Sub
    Private Sub frmImportEML_Load(ByVal sender As Object, _
                   ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next
        LoadCaption()
        StartImport = False
        boolCancel = False
        Dim tstr As String
        ' Uses the localized string when it has text, otherwise the built-in English text.
        If Trim(LoadAString(742)) <> "" Then
            tstr = LoadAString(742)
        Else
            tstr = "Please select an EML files folder to import the EML files from."
        End If
        FolderBrowserDialog1.Description = tstr
        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.ShowDialog()

        ImportPath = FolderBrowserDialog1.SelectedPath
        ' A cancelled dialog leaves an empty path, so the form closes before the timer is ever
        ' enabled.
        If Trim(ImportPath) = "" Then
            Me.Close()
            Exit Sub
        End If
        If Not FolderExists(ImportPath) Then
            Me.Close()
            Exit Sub
        End If

        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Hides the form before the message box, which puts the count first, e.g. "3 Email message(s)
    ''' have been...".
    ''' </summary>
    Private Sub EvntCompleted()
        On Error Resume Next
        Me.Hide()
        Dim tstr As String
        If Trim(LoadAString(743)) <> "" Then
            tstr = LoadAString(743)
        Else
            tstr = "Email message(s) have been successfully imported from EML files folder."
        End If
        MsgBox(NumMailImport & " " & tstr, MsgBoxStyle.Information)

        Me.Close()
    End Sub

    Private Sub ImportEML()
        Dim allfile() As String
        Dim file As String
        If Not FolderExists(ImportPath) Then Exit Sub

        StartImport = True

        Dim index As Integer = 0
        ProgressBar1.Visible = True

        allfile = Directory.GetFiles(ImportPath, "*.eml")

        Dim strImportFile As String
        Dim boolCompress As Boolean
        For Each file In allfile
            If boolCancel Then GoTo ExitADD
            ' Lets a Cancel click be handled and the progress bar repaint between files.
            Application.DoEvents()
            index = index + 1
            ' The bar wraps instead of tracking the total: with Maximum 100, the 101st file shows
            ' 1 again.
            If index > ProgressBar1.Maximum Then
                index = 1
            End If
            ProgressBar1.Value = index
            If FileExists(file) Then
                Dim tMsgnum As String
                tMsgnum = GetMsgNum()
                ' The destination is StartupPath\UserFolder\account name\Inbox\, named after the
                ' new message number.
                strImportFile = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ActiveAccntPos) & "\Inbox\" & tMsgnum & ".eml"

                Try

                    boolCompress = False
                    Try

                        System.IO.File.Copy(file, strImportFile)
                        ' Mode 1 zips with the login password, 2 zips without one, and 3 keeps the
                        ' plain copy. After a successful zip the plain copy is wiped, and
                        ' boolCompress records which form was stored.
                        Select Case g_CompressMail
                            Case 1
                                If zipfile(strImportFile, g_LoginPass) Then
                                    STWipe(strImportFile)
                                    boolCompress = True
                                End If
                            Case 2
                                If zipfile(strImportFile, "") Then
                                    STWipe(strImportFile)
                                    boolCompress = True
                                End If
                            Case 3  'no compress

                        End Select

                    Catch ex As Exception
                        ' A copy or compression failure ends the whole import rather than skipping
                        ' one file.
                        MsgBox(ex.Message, MsgBoxStyle.Critical)
                        boolCancel = True
                        GoTo ExitADD
                    End Try


                    Dim oMail As New EAGetMail.Mail("YOUR-EAGETMAIL-LICENSE-CODE")
                    ' Headers are read from the source file, not from the stored copy.
                    oMail.Load(file, True)


                    Dim chars As String

                    chars = ""
                    Dim i As Integer
                    ' Recipients are joined with ";", e.g. "a;b;", and the trailing separator is
                    ' then cut to give "a;b".
                    For i = oMail.To.GetLowerBound(0) To oMail.To.GetUpperBound(0)
                        chars = chars & oMail.To(i).ToString & ";"
                    Next
                    If Strings.Right(chars, 1) = ";" Then 'remove one ';'
                        chars = Strings.Left(chars, Len(chars) - 1)
                    End If

                    Dim havefile As String

                    havefile = "0"
                    If oMail.Attachments.Length > 0 Then
                        havefile = "1"
                    End If


                    Dim sFrom As String = oMail.From.ToString
                    Dim sSubject As String = oMail.Subject.ToString


                    ' The date uses the "r" (RFC 1123) format and the size is the source file's
                    ' length. A message counts only when this returns True.
                    If frmMain1.UpdateMailContent("Inbox", ActiveAccntPos, sFrom, sSubject, oMail.SentDate.GetDateTimeFormats("r"c)(0).ToString, CStr(FileLen(file)), tMsgnum, chars, "1", havefile, True, boolCompress, 0) Then
                        NumMailImport = NumMailImport + 1

                    End If
                    oMail.Clear()
                    oMail = Nothing
                Catch ex As Exception
                    ' A parse or record error is shown, and the loop moves on to the next file.
                    MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmImportEML-ImportEML")
                End Try
            End If
        Next file
        StartImport = False
ExitADD:
        ProgressBar1.Visible = False
        ' Raised both after the last file and after a jump to ExitADD, so the summary always
        ' appears.
        RaiseEvent Completed()
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        ' If an import is running, the loop sees the flag before the next file; otherwise the form
        ' closes at once.
        boolCancel = True
        If StartImport = False Then
            Me.Close()
        End If
    End Sub
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(220)) <> "" Then
            Me.Text = LoadAString(220)
        End If
        If Trim(LoadAString(741)) <> "" Then
            lbTitle.Text = LoadAString(741) & " ..."
        End If

        If Trim(LoadAString(144)) <> "" Then
            cmdCancel.Text = LoadAString(144)
        End If


        ' Language IDs 0804 and 0404 get the _9 font size constant; every other language uses _8.
        Select Case szLangid
            Case "0804", "0404"
                lbTitle.Font = New Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                cmdCancel.Font = New Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                lbTitle.Font = New Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                cmdCancel.Font = New Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select

    End Sub

End Class
