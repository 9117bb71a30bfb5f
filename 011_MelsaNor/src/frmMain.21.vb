' Part of the main form: it saves and restores the window and message-list layout, shows free disk
' space, routes account menu clicks, and compresses or uncompresses stored messages. Layout is
' kept as "Key=value" lines in a FormSize file under UserFolder; SaveWindowSize writes the same
' keys that LoadWindowSize reads back and clamps. Each FileSystemWatcher1 event starts a worker
' thread that at once hands ShowRemainSpace back to the UI thread through BeginInvoke. The
' compress and uncompress handlers call LockControl before their loops and UnlockControl after
' them. The shared TreeviewLock flag blocks tree selection and check changes while those loops
' run, because the loops call DoEvents. UpdateLVCompress lets other code change the colour of one
' row the same way the handlers do.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


    ''' <summary>
    ''' Reads the FormSize file line by line and applies only the keys found, each clamped to a
    ''' range; if the file is missing the designer layout stays. On Error Resume Next skips any
    ''' statement that fails and runs the next one, so a bad line or control never stops the rest.
    ''' </summary>
    Private Sub LoadWindowSize()
        On Error Resume Next
        Dim FOutInt As Integer
        Dim ScreenHeight As Integer
        Dim ScreenWidth As Integer
        Dim half As Integer

        ' Zero means "not present in the file", and the apply block for that value further down is
        ' skipped when it is zero.
        Dim mHeight As Integer = 0
        Dim mWidth As Integer = 0
        Dim TVWidth As Integer = 0
        Dim LVHeigh As Integer = 0
        Dim LVFromW As Integer = 0
        Dim LVSubjW As Integer = 0
        Dim LVDateW As Integer = 0
        Dim LVSizeW As Integer = 0

        Dim sr As System.IO.StreamReader
        Dim buff As String
        Dim value As String


        ScreenHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        ScreenWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width

        ' The path is built the same way as in SaveWindowSize, so both methods use one file.
        If Not ModGeneral.FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\FormSize" & g_DataFileExtension) Then Exit Sub


        sr = New System.IO.StreamReader(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\FormSize" & g_DataFileExtension)
        ' Peek returns -1 at end of stream, which ends the loop.
        Do While sr.Peek() <> -1
            buff = Trim(sr.ReadLine)
            ' Blank lines jump to the jumpnext label at the bottom of the loop, which only
            ' continues with the next line.
            If buff = "" Then GoTo jumpnext

            ' Every key is exactly eight characters including the "=", so Left(buff, 8) picks the
            ' case and Substring(8) takes the rest; for example "TVWidth= 240" gives value "240".
            ' Unknown keys match no case and are ignored, and a repeated key overwrites the
            ' earlier value.
            Select Case Microsoft.VisualBasic.Left(buff, 8)
                Case "MeHeigh="
                    value = ""
                    value = Trim(buff.Substring(8))
                    If value <> "" Then
                        ' The value is converted only if ModGeneral.IsDigit accepts it; otherwise
                        ' the variable keeps 0 or its earlier value.
                        If ModGeneral.IsDigit(value) Then
                            mHeight = CType(value, Integer)
                        End If
                    End If

                Case "MeWidth="
                    value = ""
                    value = Trim(buff.Substring(8))
                    If value <> "" Then
                        If ModGeneral.IsDigit(value) Then
                            mWidth = CType(value, Integer)
                        End If
                    End If

                Case "TVWidth="
                    value = ""
                    value = Trim(buff.Substring(8))
                    If value <> "" Then
                        If ModGeneral.IsDigit(value) Then
                            TVWidth = CType(value, Integer)
                        End If
                    End If

                Case "LVHeigh="
                    value = ""
                    value = Trim(buff.Substring(8))
                    If value <> "" Then
                        If ModGeneral.IsDigit(value) Then
                            LVHeigh = CType(value, Integer)
                        End If
                    End If

                Case "LVFromW="
                    value = ""
                    value = Trim(buff.Substring(8))
                    If value <> "" Then
                        If ModGeneral.IsDigit(value) Then
                            LVFromW = CType(value, Integer)
                        End If
                    End If

                Case "LVSubjW="
                    value = ""
                    value = Trim(buff.Substring(8))
                    If value <> "" Then
                        If ModGeneral.IsDigit(value) Then
                            LVSubjW = CType(value, Integer)
                        End If
                    End If

                Case "LVDateW="
                    value = ""
                    value = Trim(buff.Substring(8))
                    If value <> "" Then
                        If ModGeneral.IsDigit(value) Then
                            LVDateW = CType(value, Integer)
                        End If
                    End If

                Case "LVSizeW="
                    value = ""
                    value = Trim(buff.Substring(8))
                    If value <> "" Then
                        If ModGeneral.IsDigit(value) Then
                            LVSizeW = CType(value, Integer)
                        End If
                    End If

            End Select
jumpnext:
        Loop
        sr.Close()
        sr = Nothing

        ' Height 1 and width 1 together are the marker SaveWindowSize writes for a maximized
        ' window, so no size or position is set in that case.
        If mHeight = 1 And mWidth = 1 Then
            Me.WindowState = FormWindowState.Maximized
            WindowMaximize = True
        Else
            ' Height is clamped to between 500 and the screen height minus 30; on a 1080 screen a
            ' saved 1200 becomes 1050 and a saved 300 becomes 500.
            If mHeight > 0 Then
                If mHeight > (ScreenHeight - 30) Then
                    Me.Height = ScreenHeight - 30
                ElseIf mHeight < 500 Then
                    Me.Height = 500
                Else
                    Me.Height = mHeight
                End If
            End If

            ' Width is clamped to between 708 and the full screen width.
            If mWidth > 0 Then
                If mWidth > ScreenWidth Then
                    Me.Width = ScreenWidth
                ElseIf mWidth < 708 Then
                    Me.Width = 708
                Else
                    Me.Width = mWidth
                End If
            End If


            ' Centres the form and keeps 30 pixels free at the bottom; a 1080 screen with an 800
            ' high form gives 250 spare, so Top is 125. If the form fills the screen it is placed
            ' at 0. CInt rounds halves to even, so 251 / 2 = 125.5 gives 126.
            FOutInt = ScreenHeight - Me.Height - 30
            If FOutInt > 1 Then
                Me.Top = CInt(FOutInt / 2)
            Else
                Me.Top = 0
            End If
            FOutInt = ScreenWidth - Me.Width
            If FOutInt > 1 Then
                Me.Left = CInt(FOutInt / 2)
            Else
                Me.Left = 0
            End If
        End If

        ' Runs after the form width is set, so half is half the restored width; TreeView1 is
        ' clamped between 150 and that half, so with a 1000 wide form a saved 650 becomes 500.
        If TVWidth > 0 Then
            half = CInt(Me.Width / 2)
            If TVWidth > half Then
                TreeView1.Width = half
            ElseIf TVWidth < 150 Then
                TreeView1.Width = 150
            Else
                TreeView1.Width = TVWidth
            End If
        End If

        ' The upper limit is the tree view height minus Panel2's height, less 55 when that
        ' difference is positive; TreeView 600 and Panel2 100 give 445, so a saved 500 becomes
        ' 445. The lower limit is 80.
        If LVHeigh > 0 Then
            half = TreeView1.Height - Panel2.Height
            If half > 0 Then
                half = half - 55
            End If
            If LVHeigh > half Then
                lvMessages.Height = half
            ElseIf LVHeigh < 80 Then
                lvMessages.Height = 80
            Else
                lvMessages.Height = LVHeigh
            End If
        End If

        ' Only columns 1 to 4 are restored, each with its own range: 100 to 600, 100 to 800, 100
        ' to 200, and 70 to 150. Column 0 is neither saved nor restored.
        If LVFromW > 0 Then
            If LVFromW > 600 Then
                lvMessages.Columns(1).Width = 600
            ElseIf LVFromW < 100 Then
                lvMessages.Columns(1).Width = 100
            Else
                lvMessages.Columns(1).Width = LVFromW
            End If
        End If

        If LVSubjW > 0 Then
            If LVSubjW > 800 Then
                lvMessages.Columns(2).Width = 800
            ElseIf LVSubjW < 100 Then
                lvMessages.Columns(2).Width = 100
            Else
                lvMessages.Columns(2).Width = LVSubjW
            End If
        End If

        If LVDateW > 0 Then
            If LVDateW > 200 Then
                lvMessages.Columns(3).Width = 200
            ElseIf LVDateW < 100 Then
                lvMessages.Columns(3).Width = 100
            Else
                lvMessages.Columns(3).Width = LVDateW
            End If
        End If

        If LVSizeW > 0 Then
            If LVSizeW > 150 Then
                lvMessages.Columns(4).Width = 150
            ElseIf LVSizeW < 70 Then
                lvMessages.Columns(4).Width = 70
            Else
                lvMessages.Columns(4).Width = LVSizeW
            End If
        End If

    End Sub

    ''' <summary>
    ''' Overwrites the FormSize file (the append argument is False) with the keys LoadWindowSize
    ''' reads. A maximized window writes the 1/1 marker. A minimized window writes RestoreBounds so
    ''' its normal size is kept instead of the minimized size.
    ''' </summary>
    Private Sub SaveWindowSize()
        On Error Resume Next
        Dim sw As System.IO.StreamWriter

        sw = New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\FormSize" & g_DataFileExtension, False)

        If Me.WindowState = FormWindowState.Maximized Then
            sw.WriteLine("MeHeigh=1")
            sw.WriteLine("MeWidth=1")
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            sw.WriteLine("MeHeigh=" & CStr(Me.RestoreBounds.Height))
            sw.WriteLine("MeWidth=" & CStr(Me.RestoreBounds.Width))
        Else
            sw.WriteLine("MeHeigh=" & CStr(Me.Height))
            sw.WriteLine("MeWidth=" & CStr(Me.Width))
        End If
        ' The tree, list and column sizes are written in every window state, so they are restored
        ' even when the form opens maximized.
        sw.WriteLine("TVWidth=" & CStr(TreeView1.Width))
        sw.WriteLine("LVHeigh=" & CStr(lvMessages.Height))
        sw.WriteLine("LVFromW=" & CStr(lvMessages.Columns(1).Width))
        sw.WriteLine("LVSubjW=" & CStr(lvMessages.Columns(2).Width))
        sw.WriteLine("LVDateW=" & CStr(lvMessages.Columns(3).Width))
        sw.WriteLine("LVSizeW=" & CStr(lvMessages.Columns(4).Width))


        sw.Close()
        FileSystemWatcher1.EndInit()
    End Sub

    ''' <summary>
    ''' Changed, Created, Deleted and Renamed all do the same thing: they refresh the free space
    ''' display, whatever file changed.
    ''' </summary>
    Private Sub FileSystemWatcher1_Changed(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed
        CallShowSpace()
    End Sub


    Private Sub FileSystemWatcher1_Created(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Created
        CallShowSpace()
    End Sub

    Private Sub FileSystemWatcher1_Deleted(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Deleted
        CallShowSpace()
    End Sub

    Private Sub FileSystemWatcher1_Renamed(ByVal sender As System.Object, ByVal e As System.IO.RenamedEventArgs) Handles FileSystemWatcher1.Renamed
        CallShowSpace()
    End Sub

    ''' <summary>
    ''' Every call starts a new thread, and each thread only posts ShowRemainSpace to the UI thread,
    ''' so a burst of watcher events queues one refresh per event.
    ''' </summary>
    Private Sub CallShowSpace()
        On Error Resume Next
        Dim phread As New Threading.Thread(AddressOf ShowRemainSpace)
        phread.Start()
    End Sub

    ''' <summary>
    ''' On the worker thread InvokeRequired is True, so the method posts itself to the UI thread
    ''' with BeginInvoke and returns. The posted call runs on the UI thread, where InvokeRequired is
    ''' False, and goes on to update the controls.
    ''' </summary>
    Private Sub ShowRemainSpace()
        On Error Resume Next
        If Me.InvokeRequired Then
            Me.BeginInvoke(New MethodInvoker(AddressOf ShowRemainSpace))
            Exit Sub
        End If

        Dim TotalSpace, FreeSpace As Double
        Dim percentTemp As Double

        ' Substring(0, 3) takes the drive root of the startup path, such as "C:\", so the figures
        ' are for the drive the program runs from.
        TotalSpace = GetTotalSpace(System.Windows.Forms.Application.StartupPath.Substring(0, 3))
        FreeSpace = GetFreeSpace(System.Windows.Forms.Application.StartupPath.Substring(0, 3))
        ' For example, 50 GB free of 200 GB gives 25; the label shows ConvertBytes of the free
        ' bytes followed by "(25.00%)". The bar has a range of 0 to 100 and gets CInt(25), which
        ' is 25.
        percentTemp = (FreeSpace / TotalSpace) * 100
        lblPercent.Text = ConvertBytes(CLng(FreeSpace)) & " (" & Format((FreeSpace / TotalSpace) * 100, "#0.00") & "%)"

        ProgressBar1.Maximum = 100
        ProgressBar1.Value = CInt(percentTemp)
    End Sub


    ''' <summary>
    ''' Each numbered receive item passes its own account number, 1 to 30, to InvokeRecv with False.
    ''' </summary>
    Private Sub mnuRAccnt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt1.Click
        InvokeRecv(1, False)
    End Sub

    ''' <summary>
    ''' The receive-all item passes -1 instead of an account number.
    ''' </summary>
    Private Sub mnuReceiveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReceiveAll.Click
        InvokeRecv(-1, False)
    End Sub

    Private Sub mnuRAccnt10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt10.Click
        InvokeRecv(10, False)
    End Sub

    Private Sub mnuRAccnt11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt11.Click
        InvokeRecv(11, False)
    End Sub

    Private Sub mnuRAccnt12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt12.Click
        InvokeRecv(12, False)
    End Sub

    Private Sub mnuRAccnt13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt13.Click
        InvokeRecv(13, False)
    End Sub

    Private Sub mnuRAccnt14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt14.Click
        InvokeRecv(14, False)
    End Sub

    Private Sub mnuRAccnt15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt15.Click
        InvokeRecv(15, False)
    End Sub

    Private Sub mnuRAccnt16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt16.Click
        InvokeRecv(16, False)
    End Sub

    Private Sub mnuRAccnt17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt17.Click
        InvokeRecv(17, False)
    End Sub

    Private Sub mnuRAccnt18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt18.Click
        InvokeRecv(18, False)
    End Sub

    Private Sub mnuRAccnt19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt19.Click
        InvokeRecv(19, False)
    End Sub

    Private Sub mnuRAccnt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt2.Click
        InvokeRecv(2, False)
    End Sub

    Private Sub mnuRAccnt20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt20.Click
        InvokeRecv(20, False)
    End Sub

    Private Sub mnuRAccnt21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt21.Click
        InvokeRecv(21, False)
    End Sub

    Private Sub mnuRAccnt22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt22.Click
        InvokeRecv(22, False)
    End Sub

    Private Sub mnuRAccnt23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt23.Click
        InvokeRecv(23, False)
    End Sub

    Private Sub mnuRAccnt24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt24.Click
        InvokeRecv(24, False)
    End Sub

    Private Sub mnuRAccnt25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt25.Click
        InvokeRecv(25, False)
    End Sub

    Private Sub mnuRAccnt26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt26.Click
        InvokeRecv(26, False)
    End Sub

    Private Sub mnuRAccnt27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt27.Click
        InvokeRecv(27, False)
    End Sub

    Private Sub mnuRAccnt28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt28.Click
        InvokeRecv(28, False)
    End Sub

    Private Sub mnuRAccnt29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt29.Click
        InvokeRecv(29, False)
    End Sub

    Private Sub mnuRAccnt3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt3.Click
        InvokeRecv(3, False)
    End Sub

    Private Sub mnuRAccnt30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt30.Click
        InvokeRecv(30, False)
    End Sub
    Private Sub mnuRAccnt4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt4.Click
        InvokeRecv(4, False)
    End Sub

    Private Sub mnuRAccnt5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt5.Click
        InvokeRecv(5, False)
    End Sub

    Private Sub mnuRAccnt6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt6.Click
        InvokeRecv(6, False)
    End Sub

    Private Sub mnuRAccnt7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt7.Click
        InvokeRecv(7, False)
    End Sub

    Private Sub mnuRAccnt8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt8.Click
        InvokeRecv(8, False)
    End Sub

    Private Sub mnuRAccnt9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRAccnt9.Click
        InvokeRecv(9, False)
    End Sub

    Private Sub mnuSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSend.Click
    End Sub

    ''' <summary>
    ''' The send-all item passes -1 to InvokeSend; the numbered items below pass their account
    ''' numbers 1 to 30 with False.
    ''' </summary>
    Private Sub mnuSendAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendAll.Click
        InvokeSend(-1, False)
    End Sub

    Private Sub mnuAccnt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt1.Click
        InvokeSend(1, False)
    End Sub

    Private Sub mnuAccnt10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt10.Click
        InvokeSend(10, False)
    End Sub

    Private Sub mnuAccnt11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt11.Click
        InvokeSend(11, False)
    End Sub

    Private Sub mnuAccnt12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt12.Click
        InvokeSend(12, False)
    End Sub

    Private Sub mnuAccnt13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt13.Click
        InvokeSend(13, False)
    End Sub

    Private Sub mnuAccnt14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt14.Click
        InvokeSend(14, False)
    End Sub

    Private Sub mnuAccnt15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt15.Click
        InvokeSend(15, False)
    End Sub

    Private Sub mnuAccnt16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt16.Click
        InvokeSend(16, False)
    End Sub

    Private Sub mnuAccnt17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt17.Click
        InvokeSend(17, False)
    End Sub

    Private Sub mnuAccnt18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt18.Click
        InvokeSend(18, False)
    End Sub

    Private Sub mnuAccnt19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt19.Click
        InvokeSend(19, False)
    End Sub

    Private Sub mnuAccnt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt2.Click
        InvokeSend(2, False)
    End Sub

    Private Sub mnuAccnt20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt20.Click
        InvokeSend(20, False)
    End Sub

    Private Sub mnuAccnt21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt21.Click
        InvokeSend(21, False)
    End Sub

    Private Sub mnuAccnt22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt22.Click
        InvokeSend(22, False)
    End Sub

    Private Sub mnuAccnt23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt23.Click
        InvokeSend(23, False)
    End Sub

    Private Sub mnuAccnt24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt24.Click
        InvokeSend(24, False)
    End Sub

    Private Sub mnuAccnt25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt25.Click
        InvokeSend(25, False)
    End Sub

    Private Sub mnuAccnt26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt26.Click
        InvokeSend(26, False)
    End Sub

    Private Sub mnuAccnt27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt27.Click
        InvokeSend(27, False)
    End Sub

    Private Sub mnuAccnt28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt28.Click
        InvokeSend(28, False)
    End Sub

    Private Sub mnuAccnt29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt29.Click
        InvokeSend(29, False)
    End Sub

    Private Sub mnuAccnt3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt3.Click
        InvokeSend(3, False)
    End Sub

    Private Sub mnuAccnt30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt30.Click
        InvokeSend(30, False)
    End Sub

    Private Sub mnuAccnt4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt4.Click
        InvokeSend(4, False)
    End Sub

    Private Sub mnuAccnt5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt5.Click
        InvokeSend(5, False)
    End Sub

    Private Sub mnuAccnt6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt6.Click
        InvokeSend(6, False)
    End Sub

    Private Sub mnuAccnt7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt7.Click
        InvokeSend(7, False)
    End Sub

    Private Sub mnuAccnt8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt8.Click
        InvokeSend(8, False)
    End Sub

    Private Sub mnuAccnt9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccnt9.Click
        InvokeSend(9, False)
    End Sub

    ''' <summary>
    ''' Stops Timer1 and clears the shared MainProgramIsRunning flag as the form closes, including
    ''' when mnuExit calls Close.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Timer1.Enabled = False
        MainProgramIsRunning = False
    End Sub

    ''' <summary>
    ''' Delete calls DeleteMail. Ctrl+A selects every row by setting Selected on each item in turn.
    ''' </summary>
    Private Sub lvMessages_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvMessages.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Delete Then
            DeleteMail()
        ElseIf e.Control Then
            If e.KeyCode = Keys.A Then
                Dim i As Integer
                For i = 0 To lvMessages.Items.Count - 1
                    lvMessages.Items(i).Selected = True
                Next
            End If
        End If


    End Sub

    ''' <summary>
    ''' While TreeviewLock is True, selecting a different node is cancelled, so the folder cannot
    ''' change while a compress loop that calls DoEvents is using the current list.
    ''' </summary>
    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        e.Cancel = TreeviewLock
    End Sub

    ''' <summary>
    ''' Checking a node is blocked by the same flag.
    ''' </summary>
    Private Sub TreeView1_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCheck
        e.Cancel = TreeviewLock
    End Sub

    ''' <summary>
    ''' Must be paired with UnlockControl: it sets TreeviewLock, and it disables the list and
    ''' colours it like Panel2 to show it is busy.
    ''' </summary>
    Private Sub LockControl()
        TreeviewLock = True
        lvMessages.BackColor = Panel2.BackColor
        lvMessages.Enabled = False
    End Sub

    ''' <summary>
    ''' Clears the lock and gives the list back its white background and input.
    ''' </summary>
    Private Sub UnlockControl()
        TreeviewLock = False
        lvMessages.BackColor = Color.White
        lvMessages.Enabled = True
    End Sub

    ''' <summary>
    ''' Compresses each selected message file. The file for a row is named by SubItems(5) plus
    ''' ".eml" or ".zip" in StartupPath\UserFolder\&lt;account name&gt;\&lt;folder&gt;\. Blue text
    ''' marks a compressed row and black a plain one, the same as in UpdateLVCompress.
    ''' </summary>
    Private Sub CMenuItemCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemCompress.Click

        Try
            Dim i As Integer
            Dim BarValue As Integer
            Dim eLVmItem As ListViewItem
            Dim tArray() As String
            Dim tFolder As String
            Dim xFolder, ChkFileExten As String
            ' These exits come before LockControl, so nothing needs to be unlocked.
            If lvMessages.Items.Count < 1 Then Exit Sub
            If lvMessages.SelectedItems.Count < 1 Then Exit Sub

            lvMessages.Focus()
            Call LockControl()

            ' The node Tag has the form "folder@account index", so "Box@3" gives xFolder "Box" and
            ' account 3. A tag with no "@" unlocks the controls and leaves.
            tArray = Split(TreeView1.SelectedNode.Tag, "@")
            If tArray.GetUpperBound(0) > 0 Then
                xFolder = tArray(0)
                i = CInt(tArray(1))
            Else
                Call UnlockControl()
                Exit Sub
            End If

            tFolder = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(i) & "\" & xFolder & "\"

            BarValue = 0
            ProgressBarShowMail.Maximum = lvMessages.SelectedItems.Count
            ProgressBarShowMail.Value = 0
            ProgressBarShowMail.Visible = True

            For Each eLVmItem In lvMessages.SelectedItems
                ' DoEvents lets the progress bar repaint during the loop, which is why the tree
                ' and list are locked first.
                System.Windows.Forms.Application.DoEvents()
                BarValue = BarValue + 1
                If BarValue <= ProgressBarShowMail.Maximum Then ProgressBarShowMail.Value = BarValue

                ' Every selected row whose id differs from g_FileID is deselected, with
                ' SkipShowMsg set to True first. For the row that matches g_FileID, PictureBoxZip
                ' is shown.
                If g_FileID <> eLVmItem.SubItems(5).Text Then
                    SkipShowMsg = True
                    eLVmItem.Selected = False
                    lvMessages.Focus()
                Else
                    PictureBoxZip.Visible = True
                End If

                ' When both files exist, ".eml" wins, so a message with a plain copy is always
                ' compressed again.
                ChkFileExten = ""
                If FileExists(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".eml") Then
                    ChkFileExten = ".eml"
                ElseIf FileExists(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".zip") Then
                    ChkFileExten = ".zip"
                End If

                ' Only plain files are handled. An old zip is wiped first. The zip is made with
                ' ModZip.g_LoginPass, and only if zipfile reports success are the .eml wiped and
                ' the row turned blue.
                If ChkFileExten = ".eml" Then
                    If FileExists(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".zip") Then
                        ModZip.STWipe(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".zip")
                    End If
                    If ModZip.zipfile(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".eml", ModZip.g_LoginPass) Then
                        ModZip.STWipe(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".eml")

                        eLVmItem.ForeColor = Color.Blue
                    End If
                End If

            Next
            ProgressBarShowMail.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-CMenuItemCompress_Click")
        End Try

        ' Runs after both a normal finish and a caught exception.
        Call UnlockControl()
        lvMessages.Focus()
        lvMessages.Refresh()
    End Sub


    ''' <summary>
    ''' Does the reverse of CMenuItemCompress_Click on the same path and row-id rules. It extracts
    ''' .zip files with ModZip.g_LoginPass, hides PictureBoxZip for the row matching g_FileID, and
    ''' turns rows back to black.
    ''' </summary>
    Private Sub CMenuItemNotCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemNotCompress.Click
        Try
            Dim i As Integer
            Dim BarValue As Integer
            Dim eLVmItem As ListViewItem
            Dim tArray() As String
            Dim tFolder As String
            Dim xFolder, ChkFileExten As String

            If lvMessages.Items.Count < 1 Then Exit Sub
            If lvMessages.SelectedItems.Count < 1 Then Exit Sub

            lvMessages.Focus()
            Call LockControl()

            tArray = Split(TreeView1.SelectedNode.Tag, "@")
            If tArray.GetUpperBound(0) > 0 Then
                xFolder = tArray(0)
                i = CInt(tArray(1))
            Else
                Call UnlockControl()
                Exit Sub
            End If
            tFolder = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(i) & "\" & xFolder & "\"

            BarValue = 0
            ProgressBarShowMail.Maximum = lvMessages.SelectedItems.Count
            ProgressBarShowMail.Value = 0
            ProgressBarShowMail.Visible = True

            For Each eLVmItem In lvMessages.SelectedItems
                System.Windows.Forms.Application.DoEvents()
                BarValue = BarValue + 1
                If BarValue <= ProgressBarShowMail.Maximum Then ProgressBarShowMail.Value = BarValue

                If g_FileID <> eLVmItem.SubItems(5).Text Then
                    SkipShowMsg = True
                    eLVmItem.Selected = False
                    lvMessages.Focus()
                Else
                    PictureBoxZip.Visible = False
                End If

                ' ".zip" is chosen only when no ".eml" exists for that id.
                ChkFileExten = ""
                If FileExists(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".eml") Then
                    ChkFileExten = ".eml"
                ElseIf FileExists(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".zip") Then
                    ChkFileExten = ".zip"
                End If

                If ChkFileExten = ".zip" Then
                    If FileExists(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".eml") Then
                        System.IO.File.Delete(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".eml")
                    End If

                    ' An extractfile result of 1 means success; only then is the zip deleted (with
                    ' File.Delete, not STWipe) and the row turned black. Any other result leaves
                    ' the zip and the row colour unchanged.
                    If (ModZip.extractfile(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".zip", ModZip.g_LoginPass) = 1) Then
                        System.IO.File.Delete(tFolder & Trim(eLVmItem.SubItems(5).Text) & ".zip")
                        eLVmItem.ForeColor = Color.Black
                    End If
                End If
            Next
            ProgressBarShowMail.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmain-CMenuItemNotCompress_Click")
        End Try
        ' Same cleanup as the compress handler, reached after success or a caught exception.
        Call UnlockControl()
        lvMessages.Focus()
        lvMessages.Refresh()
    End Sub

    ''' <summary>
    ''' Changes a row's colour only when the given folder and account make up the selected node's
    ''' Tag; for "Box" and 3 that is "Box@3". It stops at the first row whose trimmed SubItems(5)
    ''' equals the trimmed id, and shows or hides PictureBoxZip if that id is g_FileID. It assigns
    ''' no return value, so it returns Nothing.
    ''' </summary>
    Public Function UpdateLVCompress(ByVal Folder_In As String, ByVal AccntPos_In As Integer, ByVal FileID_In As String, ByVal CompressFlag As Boolean) As Object
        On Error Resume Next

        If Folder_In & "@" & AccntPos_In = TreeView1.SelectedNode.Tag Then
            Dim Loop_LV As Integer
            ' If no row matches, or another folder is displayed, nothing changes.
            For Loop_LV = 0 To lvMessages.Items.Count - 1
                If Trim(FileID_In) = Trim(lvMessages.Items.Item(Loop_LV).SubItems(5).Text) Then
                    If CompressFlag Then
                        lvMessages.Items.Item(Loop_LV).ForeColor = Color.Blue
                        If Trim(FileID_In) = g_FileID Then
                            PictureBoxZip.Visible = True
                        End If
                        Exit For
                    Else
                        lvMessages.Items.Item(Loop_LV).ForeColor = Color.Black
                        If Trim(FileID_In) = g_FileID Then
                            PictureBoxZip.Visible = False
                        End If
                        Exit For
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Closing the form raises the Closing event handled by frmMain_Closing.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

End Class
