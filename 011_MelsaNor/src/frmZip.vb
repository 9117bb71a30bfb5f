' A progress form that compresses, compresses and encrypts, or uncompresses stored email messages,
' depending on OptSelect. After loading, a one-shot timer starts a worker thread. The worker reads
' account/folder pairs from the tags of the main form's tree nodes. It then reads each folder's
' data file line by line and passes every listed message file to ModZip.CompressRun. The UI thread
' and the worker share only m_bcancel, which the Cancel button sets and the worker polls at each
' loop step. The form closes itself once the worker returns for any reason.
Option Strict Off
Option Explicit On
Public Class frmZip
    Inherits System.Windows.Forms.Form
    
    ''' <summary>
    ''' Set on the UI thread by cmdCancel_Click and read by the worker thread between items, so
    ''' cancelling takes effect only at the next check.
    ''' </summary>
    Dim m_bcancel As Boolean
    ''' <summary>
    ''' Must be set before the form is shown, because LoadCaption reads it on load and the worker
    ''' passes it to ModZip.CompressRun.
    ''' </summary>
    Public OptSelect As Short
    
    Private Sub frmZip_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        LoadCaption()

        ' Defers the work until after loading, so the form can appear before the thread starts.
        Me.Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next

        Dim aThread As System.Threading.Thread

        ' Disabled first, so the tick starts exactly one worker.
        Me.Timer1.Enabled = False


        m_bcancel = False

        Me.txtPath.Text = "s"
        Me.txtPath.Text = ""

        aThread = New System.Threading.Thread(AddressOf CallRunCompress)

        aThread.Start()

    End Sub

    Private Sub CallRunCompress()
        On Error Resume Next

        RunCompressFun()
        ' The close is posted with BeginInvoke because the worker thread is not the form's thread.
        ' It runs after RunCompressFun returns, whether the work finished, was cancelled or
        ' failed.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))

    End Sub

    Private Sub RunCompressFun()

        Dim i As Integer
        Dim strAccntNameId() As String
        Dim intAccIdex() As Integer
        Dim nid As Integer

        Dim nodX As System.Windows.Forms.TreeNode

        Dim arr() As String

        Dim arr1() As String
        Dim strPath() As String

        Dim FF As Short
        Dim node As System.Windows.Forms.TreeNode

        Dim acidex As Integer

        Dim sSplit() As String
        Dim intFile As Short

        Dim FileName As String, tPath As String


        Try

            nid = 0
            ' Slot 0 of both arrays stays unused, and entries start at index 1, so nid equals the
            ' entry count.
            ReDim strAccntNameId(nid)
            ReDim intAccIdex(nid)

            ' The top-level tree nodes are matched by position to act_AccntName entries, and the
            ' array's last slot is not visited.
            For FF = 0 To (UBound(ModMail.act_AccntName) - 1)
                If m_bcancel Then Exit Sub
                node = ModGeneral.frmMain1.TreeView1.Nodes.Item(CInt(FF))
                If Not node.FirstNode Is Nothing Then
                    For Each nodX In node.Nodes
                        ' A tag such as "Inbox@3" gives arr(0) = "Inbox" and arr(1) = "3". It is
                        ' kept only when the part after "@" passes IsDigit, and 3 then indexes
                        ' act_AccntName.
                        arr = Split(nodX.Tag, "@", -1, CompareMethod.Binary)
                        System.Windows.Forms.Application.DoEvents()
                        If UBound(arr) > 0 Then

                            If ModGeneral.IsDigit(arr(1)) = True Then

                                nid = nid + 1
                                ReDim Preserve strAccntNameId(nid)
                                ReDim Preserve intAccIdex(nid)

                                strAccntNameId(nid) = arr(0)
                                intAccIdex(nid) = CInt(arr(1))


                            End If


                        End If


                    Next
                End If
            Next

            If m_bcancel Then Exit Sub

            intFile = 0
            ReDim sSplit(intFile)
            ReDim strPath(intFile)


            Dim NFF As Integer

            For NFF = 1 To nid

                If m_bcancel Then Exit Sub

                ' With the example above, the folder is
                ' StartupPath\UserFolder\<act_AccntName(3)>\Inbox\, and its data file is Inbox
                ' plus g_DataFileExtension.
                tPath = System.Windows.Forms.Application.StartupPath & "\" & ModMail.UserFolder & "\" & ModMail.act_AccntName(intAccIdex(NFF)) & "\" & strAccntNameId(NFF) & "\"

                Call ModMail.WaitFileToExists(tPath & strAccntNameId(NFF) & ModGeneral.g_DataFileExtension)

                Call ModMail.CallNSeeGotQueueFile(tPath & strAccntNameId(NFF) & ModGeneral.g_DataFileExtension)

                If ModGeneral.FileExists(tPath & strAccntNameId(NFF) & ModGeneral.g_DataFileExtension) = True Then

                    ' The file is flagged as being read only between these two calls, around the
                    ' StreamReader's lifetime.
                    Call ModMail.SetFileIsReading(tPath & strAccntNameId(NFF) & ModGeneral.g_DataFileExtension, True)

                    Dim objReader As New System.IO.StreamReader(tPath & strAccntNameId(NFF) & ModGeneral.g_DataFileExtension)

                    Do While objReader.Peek() <> -1
                        System.Windows.Forms.Application.DoEvents()

                        FileName = Trim(objReader.ReadLine())

                        ' Blank lines skip to CH1 without growing the arrays, so intFile counts
                        ' only non-blank lines.
                        If Trim(FileName) = "" Then GoTo CH1

                        intFile = intFile + 1

                        ReDim Preserve sSplit(intFile)
                        ReDim Preserve strPath(intFile)

                        sSplit(intFile) = FileName
                        strPath(intFile) = tPath
CH1:
                    Loop

                    objReader.Close()

                    objReader = Nothing

                    Call ModMail.SetFileIsReading(tPath & strAccntNameId(NFF) & ModGeneral.g_DataFileExtension, False)
                End If
            Next

            If m_bcancel Then Exit Sub

            ' When no lines were found, the progress bar is never touched and the form simply
            ' closes.
            If intFile > 0 Then

                acidex = 0

                ModGeneral.RunUI(Me, Sub()
                                         Me.ProgressBar1.Maximum = intFile

                                         Me.ProgressBar1.Value = 0
                                     End Sub)


                For i = 1 To intFile

                    Try

                        If m_bcancel Then Exit Sub
                        System.Windows.Forms.Application.DoEvents()

                        arr1 = Split(sSplit(i), "<~|!>", -1, CompareMethod.Binary)

                        ' A line needs at least eight "<~|!>" fields, so that UBound is 7 or more.
                        ' Field 0 is the message file name, which is joined to that folder's path.
                        If UBound(arr1) > 6 Then

                            ModGeneral.RunUI(Me, Sub() Me.txtPath.Text = strPath(i) & arr1(0))

                            ModZip.CompressRun(strPath(i) & arr1(0), CShort(OptSelect))

                        End If


                        ' Counted for every line, including skipped ones, so the bar ends at
                        ' Maximum = intFile.
                        acidex = acidex + 1

                        ModGeneral.RunUI(Me, Sub() If acidex <= ProgressBar1.Maximum Then ProgressBar1.Value = acidex)


                    Catch ex As Exception
                        ' A failure on one message is reported here, and the loop moves on to the
                        ' next message.
                        Call MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmZip-RunCompress")
                    End Try
                Next

            End If

        Catch ex As Exception
            Call MsgBox(ex.Message, MsgBoxStyle.Critical, "frmZip-RunCompress")
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        m_bcancel = True

        ' Disabled so the flag is set only once while the worker finishes its current item.
        Me.cmdCancel.Enabled = False

    End Sub

    Private Sub LoadCaption()
        On Error Resume Next

        Dim strText As String


        strText = ""

        ' Values 1, 2 and 3 pick resource strings 807, 808 and 809. Each falls back to English
        ' text if its string is blank. Any other value leaves the caption empty and the label as "
        ' :".
        Select Case OptSelect
            Case 1
                If Not Trim(ModLoadResLicense.LoadAString(807)) = "" Then strText = ModLoadResLicense.LoadAString(807) Else strText = "Compress and encrypting email message"
            Case 2
                If Not Trim(ModLoadResLicense.LoadAString(808)) = "" Then strText = ModLoadResLicense.LoadAString(808) Else strText = "Compressing email message"
            Case 3
                If Not Trim(ModLoadResLicense.LoadAString(809)) = "" Then strText = ModLoadResLicense.LoadAString(809) Else strText = "Uncompressing email message"
        End Select


        lbCompress.Text = strText & " :"

        Me.Text = strText

        ' The button keeps its designer text unless resource 144 is non-blank.
        If Not Trim(ModLoadResLicense.LoadAString(144)) = "" Then
            cmdCancel.Text = ModLoadResLicense.LoadAString(144)
        End If
        
        Select Case ModGeneral.szLangid

            ' Language ids "0804" and "0404" get the size-9 font, and every other id gets size 8.
            Case "0804", "0404"

                lbCompress.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)

            Case Else

                lbCompress.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(ModGeneral.DEFAULT_FONT, ModGeneral.DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
        End Select


    End Sub
End Class
