#Region "Imports"
Imports System.Data.OleDb 'use for handle database MSAX
Imports System.Text.RegularExpressions
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.Text
Imports EAGetMail
Imports EASendMail
Imports mymail.mymailMapi
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region ' Windows Form Designer generated code 

    'For show message after selecting a message inside listview is selected
    Public Sub Show_Message(ByVal intMailNumber As Integer, Optional ByVal ViewState As Short = 0)
        Const ThisProcedure As String = "frmmain-Show_Message"
        ''Use EAGetMail
        Dim oMail As New EAGetMail.Mail("YOUR-EAGETMAIL-LICENSE-KEY")
        Dim actmailpath As String, tmpZipFile As String, actWorkingFolder As String
        Try

            ' Reset on every call; it becomes True only when the message had to be extracted from
            ' its .zip into the temporary EmlShow folder, which marks the extracted copy for later
            ' removal.
            NeedToWipeEml = False
            StatusBar1.Panels(0).Text = ""
            PictureBoxZip.Visible = False
            Dim mailName As String
            ' Base path of the stored message with no extension, built from the startup folder,
            ' user folder, active account and folder, plus the file ID in column 5 of the selected
            ' row; ".eml" or ".zip" is appended below.
            actmailpath = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(ActiveAccntPos) & "\" & ActiveFolder & "\" & lvMessages.Items.Item(intMailNumber).SubItems(5).Text
            mailName = actmailpath & ".eml"
            ' A plain .eml file is used when present; the .zip copy is tried only when it is
            ' missing.
            If Not FileExists(mailName) Then
                tmpZipFile = actmailpath & ".zip"
                If FileExists(tmpZipFile) Then
                    PictureBoxZip.Visible = True
                    actWorkingFolder = System.Windows.Forms.Application.StartupPath & "\TempEml"
                    ' TempEml is created before its EmlShow subfolder so the parent exists when
                    ' the child is made.
                    If Not FolderExists(actWorkingFolder) Then MkDir(actWorkingFolder)
                    actWorkingFolder = actWorkingFolder & "\EmlShow"
                    If Not FolderExists(actWorkingFolder) Then MkDir(actWorkingFolder)
                    ' A return of 1 means success. Any other code is reported, and mailName keeps
                    ' pointing at the missing .eml, so the FileExists test below takes the branch
                    ' that clears the view.
                    Dim RetVal As Short = extractfileTo(tmpZipFile, g_LoginPass, actWorkingFolder)
                    If RetVal = 1 Then
                        NeedToWipeEml = True
                        mailName = actWorkingFolder & "\" & lvMessages.Items.Item(intMailNumber).SubItems(5).Text & ".eml"
                    Else
                        MsgBox("Failed to uncompress the email message." & vbCrLf & _
                        "Error code :" & CStr(RetVal), MsgBoxStyle.Critical)
                    End If
                End If
            End If
            ' Set before the existence check, so it changes even when nothing can be shown.
            g_FileID = lvMessages.Items.Item(intMailNumber).SubItems(5).Text
            'if .eml file exists
            If FileExists(mailName) Then
                oMail.Load(mailName, False)
                tmpHtmlBody = oMail.HtmlBody
                txtFrom.Text = oMail.From.ToString
                txtSub.Text = oMail.Subject.ToString
                ' g_EMLPath keeps the extension-less stored path, while WipeEmlFilePath holds the
                ' file actually loaded, which may be the extracted temporary copy.
                g_EMLPath = actmailpath
                WipeEmlFilePath = mailName
                g_RecvDate = lvMessages.Items.Item(intMailNumber).SubItems(3).Text

                Dim tmpItem As String = ""
                Dim j, i As Integer
                ' Recipients are joined with ";" and the trailing separator is cut. For example,
                ' two addresses give "a;b;" and then "a;b". With no recipients the loop does not
                ' run and the field is left empty.
                For j = oMail.To.GetLowerBound(0) To oMail.To.GetUpperBound(0)
                    tmpItem = tmpItem & oMail.To.GetValue(j).ToString & ";"
                Next
                If Microsoft.VisualBasic.Right(tmpItem, 1) = ";" Then
                    tmpItem = Microsoft.VisualBasic.Left(tmpItem, Len(tmpItem) - 1)
                End If
                txtTo.Text = tmpItem

                tmpItem = ""
                ' Same joining for Cc. Whether txtCc ends up empty later decides the To/Cc layout
                ' in ResizeToNCc.
                For i = oMail.Cc.GetLowerBound(0) To oMail.Cc.GetUpperBound(0)
                    tmpItem = tmpItem & oMail.Cc.GetValue(i).ToString & ";"
                Next
                If Microsoft.VisualBasic.Right(tmpItem, 1) = ";" Then
                    tmpItem = Microsoft.VisualBasic.Left(tmpItem, Len(tmpItem) - 1)
                End If
                txtCc.Text = tmpItem

                'Attachment list section
                AttachmentData = oMail.Attachments
                Dim k As Integer
                Dim ar_Num As Integer
                ar_Num = AttachmentData.Length
                Dim ListViewItemTemp As System.Windows.Forms.ListViewItem
                ' Cleared first so entries from the previously shown message do not remain.
                ListViewAttach.Items.Clear()
                If AttachmentData.Length > 0 Then
                    For k = 0 To ar_Num - 1
                        ListViewItemTemp = New ListViewItem
                        ' The name and index pair passed here is the same one GenerateHtmlForShow
                        ' uses for saved file names, so the listed names match the files on disk.
                        ListViewItemTemp.Text = GetValidHtmlFileName(AttachmentData(k).Name, k)
                        ListViewAttach.Items.Add(ListViewItemTemp)
                    Next
                    If AttachmentData.Length = 1 Then
                        lblAttachment.Text = "(" & AttachmentData.Length & " attachment)"
                    ElseIf AttachmentData.Length > 1 Then
                        lblAttachment.Text = "(" & AttachmentData.Length & " attachments)"
                    End If
                Else
                    lblAttachment.Text = ""
                End If
                ' Must run after AttachmentData is assigned above, because GenerateHtmlForShow
                ' reads that field rather than taking the attachments as an argument.
                GenerateHtmlForShow(tmpHtmlBody, g_FileID)

                If Not boolTrial Then                                   'unbold the message if not the trial version
                    If lvMessages.Items.Item(intMailNumber).Font.Bold = True Then
                        ' Replacing the bold font and switching to image 2 is what shows the row
                        ' as read.
                        Dim fntUnBold As New Font(DEFAULT_FONT, 8, FontStyle.Regular)
                        lvMessages.Items.Item(intMailNumber).Font = fntUnBold
                        fntUnBold = Nothing
                        lvMessages.Items.Item(intMailNumber).ImageIndex = 2 ' message.gif = 2
                        ' After the stored status is updated, the selected tree node's Tag is
                        ' split on "@". For example, "Inbox@3" gives ("Inbox","3") and calls
                        ' UpdateUnreadTV("Inbox", 3, False). A tag without "@" or with a
                        ' non-numeric second part skips that call.
                        If UpdateMsgStatus((Trim(lvMessages.Items.Item(intMailNumber).SubItems(5).Text)), False) Then
                            Dim arr() As String
                            arr = Split(TreeView1.SelectedNode.Tag, "@")
                            If arr.GetUpperBound(0) > 0 Then
                                If IsDigit(arr(1)) Then
                                    UpdateUnreadTV(arr(0), CInt(arr(1)), False)
                                End If
                            End If
                        End If
                    End If
                End If
                ' Runs after txtCc has been filled, since the layout depends on whether it is
                ' empty.
                ResizeToNCc()
            Else
                'Clear info
                HtmlMail.Navigate("about:blank")
                ListViewAttach.Items.Clear()
                txtFrom.Text = ""
                txtTo.Text = ""
                txtSub.Text = ""
                txtCc.Text = ""
                lblAttachment.Text = ""
            End If

        Catch ex As Exception
            ' Errors are shown with the procedure name as title, and execution still reaches the
            ' cleanup below.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, ThisProcedure)
        End Try

        ' Placed after the Try block so the mail object is cleared both on success and after a
        ' caught exception.
        oMail.Clear()
        oMail = Nothing
    End Sub

    ''' <summary>
    ''' Saves inline images of the current message to a per-message folder and points the HTML body
    ''' at those local files. It then forces a UTF-8 charset, writes the result to a .htm file and
    ''' navigates the browser control to it.
    ''' </summary>
    Private Sub GenerateHtmlForShow(ByVal HtmlStr As String, ByVal FileID_In As String)
        Const ThisProcedure As String = "GenerateHtmlForShow"
        Dim num_attach As Integer = AttachmentData.Length
        Dim tmpHtmlBody As String = HtmlStr
        Dim i As Integer
        Dim SaveAttcahPath As Integer

        'Image must be saved in the working directory
        If Not FolderExists(Application.StartupPath & "\TempAttachment") Then MkDir(Application.StartupPath & "\TempAttachment")
        Dim saveHTMLPath As String = Application.StartupPath & "\TempAttachment\" & FileID_In
        If Not FolderExists(saveHTMLPath) Then MkDir(saveHTMLPath)

        ' Both arrays restart with one element. Slot 0 stays unused, and attachment i always gets
        ' slot i+1, which remains "" for attachments that are not saved or not referenced.
        ReDim gArr_AttachName(0)                    'the one contains the attachment name
        ReDim gArr_AttachPath(0)
        Dim CID_or_JPG As Short ' 1 means Content-ID, 2 means image

        ' Load JPG and Content-ID based attachment images
        For i = 0 To num_attach - 1
            ' Force increase array to get certain control attachment directory (e.g: UBound(gArr_AttachName))
            SaveAttcahPath = UBound(gArr_AttachName) + 1
            ReDim Preserve gArr_AttachName(SaveAttcahPath)
            ReDim Preserve gArr_AttachPath(SaveAttcahPath)
            gArr_AttachName(SaveAttcahPath) = ""
            gArr_AttachPath(SaveAttcahPath) = ""

            CID_or_JPG = 0
            If AttachmentData(i).ContentID.Length > 0 Then
                CID_or_JPG = 1
            ElseIf String.Compare(AttachmentData(i).ContentType, 0, "image/", 0, "image/".Length, True) = 0 And (String.Compare(AttachmentData(i).ContentType, 0, "image/tiff", 0, "image/tiff".Length, True) <> 0) Then
                CID_or_JPG = 2
            End If

            If CID_or_JPG > 0 Then
                Dim BoolErrGetAttach As Boolean = False
                Dim HtmlFilePath As String
                Try
                    HtmlFilePath = saveHTMLPath & "\" & GetValidHtmlFileName(AttachmentData(i).Name, i)
                    ' The second argument True overwrites a file left from an earlier viewing of
                    ' the same message.
                    AttachmentData(i).SaveAs(HtmlFilePath, True)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, ThisProcedure)
                    BoolErrGetAttach = True
                End Try

                If BoolErrGetAttach Then
                    ' When a save fails the user is asked. No skips this attachment. Yes moves
                    ' saveHTMLPath to a "MyMail" plus file ID folder under the internet temp
                    ' folder, and that change also applies to later attachments and to the .htm
                    ' written below.
                    If MessageBox.Show(NotZeroFootPrintStr, "Attachment", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Continue For
                    saveHTMLPath = GetInternetTempFolder()
                    NotZeroFootPrint = True
                    If FolderExists(saveHTMLPath) Then
                        saveHTMLPath = saveHTMLPath & "\MyMail" & FileID_In
                        If Not FolderExists(saveHTMLPath) Then MkDir(saveHTMLPath)

                        Try
                            HtmlFilePath = saveHTMLPath & "\" & GetValidHtmlFileName(AttachmentData(i).Name, i)
                            AttachmentData(i).SaveAs(HtmlFilePath, True)
                        Catch ex_1 As Exception
                            MsgBox(ex_1.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, ThisProcedure)
                        End Try

                    End If

                End If
                ' Content-ID images replace every "cid:<id>" reference with the local path. If
                ' none is found, the Content-Location header value is replaced instead. The name
                ' and path are recorded only when one of these two cases applies.
                If CID_or_JPG = 1 Then
                    ' Replace tmpHtmlBody for next control

                    If tmpHtmlBody.IndexOf("cid:" + (AttachmentData(i).ContentID)) <> -1 Then
                        tmpHtmlBody = tmpHtmlBody.Replace("cid:" + (AttachmentData(i).ContentID), HtmlFilePath)
                        gArr_AttachName(SaveAttcahPath) = GetValidHtmlFileName(AttachmentData(i).Name, i)
                        gArr_AttachPath(SaveAttcahPath) = HtmlFilePath
                    ElseIf AttachmentData(i).Headers.GetValueOfKey("Content-Location").Length > 0 Then
                        tmpHtmlBody = tmpHtmlBody.Replace(AttachmentData(i).Headers.GetValueOfKey("Content-Location"), HtmlFilePath)
                        gArr_AttachName(SaveAttcahPath) = GetValidHtmlFileName(AttachmentData(i).Name, i)
                        gArr_AttachPath(SaveAttcahPath) = HtmlFilePath
                    End If
                Else
                    ' Handle JPG for APPEND image inside HTML
                    ' Create HTML Content for JPEF
                    tmpHtmlBody = tmpHtmlBody & String.Format("<hr><img src=""{0}"">", HtmlFilePath)
                    ' Images without a Content-ID have already been added after a horizontal rule
                    ' at the end of the body, so they show below the message text.
                    gArr_AttachName(SaveAttcahPath) = GetValidHtmlFileName(AttachmentData(i).Name, i)
                    gArr_AttachPath(SaveAttcahPath) = HtmlFilePath
                End If
            End If
        Next

        '' Following code is trying to replace encoding from UTF-16LE to UTF-8

        Try
            ' Group 1 keeps "<meta ... charset=" with any spaces or quotes, and group 2 is the
            ' charset value. For example, charset=iso-8859-1" becomes charset=utf-8".
            Dim re As New Regex("(<meta[^>]*charset[ \t]*=[ \t""']*)([^<> \r\n""']*)", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            tmpHtmlBody = re.Replace(tmpHtmlBody, "$1utf-8")

            ''Add encoding tag if not found
            If Not re.IsMatch(tmpHtmlBody) Then
                tmpHtmlBody = "<meta HTTP-EQUIV=""Content-Type"" Content=""text-html; charset=utf-8""><hr>" & tmpHtmlBody
            End If

            Dim tmpInBin() As Byte
            tmpInBin = Encoding.UTF8.GetBytes(tmpHtmlBody)
            If tmpInBin.Length > 0 Then
                ' A leading byte-order-mark character encodes to EF BB BF, so those three bytes
                ' are dropped and the rest is decoded back to text.
                If (tmpInBin(0) = &HEF) And (tmpInBin(1) = &HBB) And (tmpInBin(2) = &HBF) Then
                    tmpHtmlBody = Encoding.UTF8.GetString(tmpInBin, 3, tmpInBin.Length - 3)
                End If
            End If

            ' Stores the processed body in the form field, which the local variable of the same
            ' name hides inside this method.
            Me.tmpHtmlBody = tmpHtmlBody
            ' The .htm goes into the current saveHTMLPath, which is the fallback folder if an
            ' attachment save failed and the user agreed.
            g_HtmlPath = saveHTMLPath & "\" & FileID_In & ".htm"
            ' StreamWriter without an explicit encoding writes UTF-8 with no byte-order mark,
            ' which matches the charset set above.
            Dim streamWrite As New System.IO.StreamWriter(g_HtmlPath, False) 'write HTML inside
            streamWrite.Write(tmpHtmlBody)
            streamWrite.Close()
            HtmlMail.Navigate(g_HtmlPath)
        Catch ex As Exception
            ' On any failure the browser is blanked rather than left showing the previous message.
            HtmlMail.Navigate("about:blank")
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, ThisProcedure)
        End Try

    End Sub


    ''' <summary>
    ''' Lays out the To field alone when there is no Cc. Otherwise To and Cc share the panel width
    ''' equally.
    ''' </summary>
    Private Sub ResizeToNCc()
        'This procedure is used while msg either have CC or not
        'this part has to put inside Sub Show_Message
        'Exit if Cc=null, resize and set boolCcSet=true if Cc<>null
        'while navigate other item(show message) for eg: item(1)->item(2)->item(3) will not be reposition twice 
        Const ThisProcedure As String = "ResizeToNCc"
        ' Any layout error is ignored, and the remaining statements still run.
        On Error Resume Next
        Dim lenTemp As Integer
        Dim lenHalf As Integer
        If txtCc.Text <> "" Then
            ' For example, panel width 600 with lbTo at 10 and 30 wide, and lbCc 30 wide, gives
            ' 600-10-30-30-30 = 500, so each box is 250 wide. txtTo starts at 42, lbCc at 302 and
            ' txtCc at 334. The 30 covers the 2+10+2 gaps plus a margin.
            lenTemp = Panel2.Width - lbTo.Left - 30 - lbTo.Width - lbCc.Width
            ' With no room left the widths are kept, but the Cc controls are still made visible.
            If lenTemp > 0 Then
                ' Dividing with "/" and assigning to Integer rounds to the nearest even value, so
                ' 501/2 gives 250.
                lenHalf = lenTemp / 2
                txtTo.Left = lbTo.Left + lbTo.Width + 2
                txtTo.Width = lenHalf
                lbCc.Left = txtTo.Left + txtTo.Width + 10
                txtCc.Left = lbCc.Left + lbCc.Width + 2
                txtCc.Width = lenHalf
            End If
            'If their is CC item then display txtCc(Text Box Cc & Cc Lable)
            lbCc.Visible = True
            txtCc.Visible = True
        Else
            'If their is no CC item then don't display txtCc(Text Box Cc & Cc Lable)
            lbCc.Visible = False
            txtCc.Visible = False
            ' Without Cc the To box takes the whole remaining width. For example, 600-10-20-30 =
            ' 540.
            lenTemp = Panel2.Width - lbTo.Left - 20 - lbTo.Width
            If lenTemp > 0 Then
                txtTo.Left = lbTo.Left + lbTo.Width + 2
                txtTo.Width = lenTemp
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a fixed message box and does nothing else.
    ''' </summary>
    Public Sub testcall()
        MsgBox("frmmain function")
    End Sub


End Class
