' Lets the main window duplicate a category's contacts into another category, delete a category
' only when no contact refers to it, run external import helpers and wait for them, and save and
' restore window and column sizes. Duplication reads three comma-separated files from the startup
' folder into arrays: the category name/id pair in ModGeneral, which other code shares, and the
' name and link arrays held on this form. It then matches the selected tree node and country
' against those arrays and hands the contact ids to the dialogs and loadinfo2. LoadWindowSize and
' SaveWindowSize share one "KEY=value" file whose 8-character prefixes must match on both sides.
' The menu handlers mostly open other forms or run a helper and then call refreshNode so the tree
' reflects any change.
Option Strict Off
Option Explicit On
Imports myaddrbook.ModGeneral
Imports myaddrbook.ModLanguage
Imports myaddrbook.ModLoadResLicense
Imports myaddrbook.RepositoryTypeLib
Imports system.io
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
#Region "DUPLICATE CATEGORY"
    Private szCategory As String
    ''' <summary>
    ''' Parallel arrays from the name file: field 0 is the id and field 1 the name. They are filled
    ''' from index 1 upward, so index 0 is never set from the file.
    ''' </summary>
    Private ArName_ID() As String
    Private ArName_Name() As String
    ''' <summary>
    ''' Parallel arrays from the cat file. Field 0 is compared with cbCountry's text, field 1 with a
    ''' category id, and field 2 with ids from the name file.
    ''' </summary>
    Private ArCat_Cty() As String
    Private ArCat_Cat() As String
    Private ArCat_ID() As String
    ''' <summary>
    ''' Lists joined with vbCrLf, each entry followed by a line break, so splitting them yields one
    ''' trailing empty element.
    ''' </summary>
    Private strAllID As String
    Private strAllName As String
    ''' <summary>
    ''' Reads all three files, finds the selected category's id, gathers the ids linked to it in the
    ''' current country and then their names. It then shows frmDuplicateCat and, if that dialog
    ''' confirms, copies each gathered id into the chosen target category and country.
    ''' </summary>
    Public Sub loadFrmDuplicateCat()
        ' Any failing statement, such as a missing file or no selected node, continues at the next
        ' line instead of raising.
        On Error Resume Next
        ' Shrinks the arrays to one slot before the reads below. Preserve keeps whatever index 0
        ' already holds.
        ReDim Preserve ArCat_ID(0)
        ReDim Preserve ArCat_Cat(0)
        ReDim Preserve ArCat_Cty(0)
        ReDim Preserve myaddrbook.ModGeneral.ArCategory_Name(0)
        ReDim Preserve myaddrbook.ModGeneral.ArCategory_ID(0)
        ReDim Preserve ArCat_Cty(0)
        ReDim Preserve ArCat_ID(0)
        ' The root node's text is "Category", which names no single category to copy.
        If TreeView1.SelectedNode.Text = "Category" Then
            MsgBox("Please select one category to duplicate.", MsgBoxStyle.Exclamation, "Warning")
            refreshNode()
            Exit Sub
        ElseIf TreeView1.SelectedNode.Text = CStr(TreeView1.SelectedNode.Tag) Then
            MsgBox("There is no contact in category named: " & TreeView1.SelectedNode.Text & vbCrLf & "Please select another category to duplicate.")
            refreshNode()
            Exit Sub
        End If
        Dim m_strCat As String = CStr(TreeView1.SelectedNode.Tag)
        Dim m_strtmp As String
        Dim ArTmp() As String
        Dim ArCat() As String
        Dim ArName() As String
        Dim ArCat_Tmp() As String
        Dim strCatID As String
        Dim strinfo As String
        Dim strAr() As String
        Dim i As Integer
        Dim j As Integer
        Dim l_strFind As String
        Dim AllID() As String
        Dim AllName() As String
        Dim m_sr As System.IO.StreamReader
        ' All three files sit in the startup folder and share the same extensionName suffix.
        Dim m_path As String = Application.StartupPath & "\category" & extensionName
        Dim m_path1 As String = Application.StartupPath & "\name" & extensionName
        Dim m_path2 As String = Application.StartupPath & "\cat" & extensionName
        Dim iCount As Integer = 0
        m_sr = New System.IO.StreamReader(m_path)
        While m_sr.Peek <> -1
            m_strtmp = m_sr.ReadLine
            ArTmp = Split(m_strtmp, ",")
            ' An upper bound above 0 means at least two fields, so a line such as "Work","7" is
            ' kept and a single-field line is skipped.
            If ArTmp.GetUpperBound(0) > 0 Then
                iCount = iCount + 1
                ReDim Preserve myaddrbook.ModGeneral.ArCategory_Name(iCount)
                ReDim Preserve myaddrbook.ModGeneral.ArCategory_ID(iCount)
                ' TrimQuotes strips the quoting around each field before it is stored.
                myaddrbook.ModGeneral.ArCategory_Name(iCount) = TrimQuotes(ArTmp(0))
                myaddrbook.ModGeneral.ArCategory_ID(iCount) = TrimQuotes(ArTmp(1))
            End If
        End While
        m_sr.Close()
        m_sr = Nothing

        iCount = 0
        m_sr = New System.IO.StreamReader(m_path1)
        While m_sr.Peek <> -1
            m_strtmp = m_sr.ReadLine
            ArName = Split(m_strtmp, ",")
            If ArName.GetUpperBound(0) > 0 Then
                iCount = iCount + 1
                ReDim Preserve ArName_ID(iCount)
                ReDim Preserve ArName_Name(iCount)
                ArName_ID(iCount) = TrimQuotes(ArName(0))
                ArName_Name(iCount) = TrimQuotes(ArName(1))
            End If
        End While
        m_sr.Close()
        m_sr = Nothing

        iCount = 0
        m_sr = New System.IO.StreamReader(m_path2)
        While m_sr.Peek <> -1
            m_strtmp = m_sr.ReadLine
            ArCat = Split(m_strtmp, ",")
            ' The cat file needs at least three fields per line, meaning an upper bound above 1.
            If ArCat.GetUpperBound(0) > 1 Then
                iCount = iCount + 1
                ReDim Preserve ArCat_Cty(iCount)
                ReDim Preserve ArCat_Cat(iCount)
                ReDim Preserve ArCat_ID(iCount)
                ArCat_Cty(iCount) = TrimQuotes(ArCat(0))
                ArCat_Cat(iCount) = TrimQuotes(ArCat(1))
                ArCat_ID(iCount) = TrimQuotes(ArCat(2))
            End If
        End While
        m_sr.Close()
        m_sr = Nothing
        Dim m_strCatId As String = ""
        ' Takes the first category whose name equals the node's tag. If none matches, the id stays
        ' "" and the link scan below looks for an empty category id.
        For i = 0 To UBound(myaddrbook.ModGeneral.ArCategory_Name)
            If myaddrbook.ModGeneral.ArCategory_Name(i) = m_strCat Then
                m_strCatId = myaddrbook.ModGeneral.ArCategory_ID(i)
                Exit For
            End If
        Next i
        l_strFind = m_strCatId

        strAllID = ""
        ' Keeps only links in this category and in the country shown in cbCountry. With lines
        ' US,7,42 and UK,7,43, category id 7 and country US, strAllID becomes "42" followed by a
        ' line break.
        For j = 0 To UBound(ArCat_Cat)
            If ArCat_Cat(j) = l_strFind Then
                If ArCat_Cty(j) = cbCountry.Text Then
                    strAllID = strAllID & ArCat_ID(j) & vbCrLf
                End If
            End If
        Next j
        ' Splitting "42"+vbCrLf gives {"42",""}. The copy loop below therefore stops one short of
        ' UBound to skip the empty tail.
        AllID = Split(strAllID, vbCrLf)
        For j = 0 To UBound(AllID)
            For i = 0 To UBound(ArName_ID)
                If AllID(j) = ArName_ID(i) Then
                    ' Only the first name with a matching id is appended for each id.
                    strAllName = strAllName & ArName_Name(i) & vbCrLf
                    Exit For
                End If
            Next i
        Next j
        'show name
        Dim BFrm As New frmDuplicateCat
        ' Modal, so the dialog's blnDone, strCatIDNew and strCtyNameNew are read only after the
        ' user closes it.
        BFrm.ShowDialog()
        AllID = Split(strAllID, vbCrLf)
        AllName = Split(strAllName, vbCrLf)
        If BFrm.blnDone Then
            Dim bMsg As New frmDuplicateMsg
            bMsg.Show()
            ' Lets the progress form paint before the copy loop keeps the UI thread busy.
            System.Windows.Forms.Application.DoEvents()
            For i = 0 To UBound(AllID) - 1
                ' Each source id is passed with a freshly generated GUID() and the target category
                ' id and country picked in the dialog.
                loadinfo2(AllID(i), GUID(), BFrm.strCatIDNew, BFrm.strCtyNameNew)
            Next
            BFrm.Dispose()
            bMsg.Close()
        Else
            ' A cancelled dialog leaves the arrays at their loaded size, because the reset below
            ' is skipped.
            BFrm.Dispose()
            Exit Sub
        End If
        ' Shrinks the shared and form arrays again after a completed copy.
        ReDim Preserve ArCat_ID(0)
        ReDim Preserve ArCat_Cat(0)
        ReDim Preserve ArCat_Cty(0)
        ReDim Preserve myaddrbook.ModGeneral.ArCategory_Name(0)
        ReDim Preserve myaddrbook.ModGeneral.ArCategory_ID(0)
        ReDim Preserve ArCat_Cty(0)
        ReDim Preserve ArCat_ID(0)
        ' Lists the target category in the target country before the tree is rebuilt.
        LoadInfoList(BFrm.strCatIDNew, BFrm.strCtyNameNew)

        refreshNode()
    End Sub
#End Region
    ''' <summary>
    ''' Runs the syncIncredi helper only when it exists next to the program, then rebuilds the tree
    ''' once it has exited.
    ''' </summary>
    Private Sub RunImport()
        If FileExists(Application.StartupPath & "\syncIncredi.exe") Then
            FileExecuteTilFinishLocal(Application.StartupPath & "\syncIncredi.exe")
            refreshNode()
        End If
    End Sub
    ''' <summary>
    ''' Blocks the UI thread until the helper exits, so the caller's refreshNode sees what the
    ''' helper wrote. Any error is skipped under On Error Resume Next. The path goes with the
    ''' platform's separator (Mono takes the helper's base folder from it).
    ''' </summary>
    Private Sub FileExecuteTilFinishLocal(ByVal FilePath As String)
        On Error Resume Next
        Dim objProcess As Process = Nothing
        objProcess = Process.Start(Replace(FilePath, "\", System.IO.Path.DirectorySeparatorChar))
        objProcess.WaitForExit()
        If Not objProcess Is Nothing Then
            objProcess.Close()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the selected category's id in the shared ModGeneral arrays as they stand when
    ''' called. It refuses if any contact link uses that id and otherwise asks before deleting.
    ''' </summary>
    Private Function delCat()
        Dim szCatID As String
        Dim strCategory As String = CStr(TreeView1.SelectedNode.Tag)
        Dim i As Integer
        For i = 0 To UBound(myaddrbook.ModGeneral.ArCategory_Name)
            If myaddrbook.ModGeneral.ArCategory_Name(i) = strCategory Then
                szCatID = myaddrbook.ModGeneral.ArCategory_ID(i)
                Exit For
            End If
        Next i
        ' HasChild2 shows its own warning when it returns True, so no further message is needed
        ' here.
        If HasChild2(szCatID) Then Exit Function
        ' 292 is vbYesNo (4) plus vbQuestion (32) plus vbDefaultButton2 (256), giving a Yes/No
        ' question with No as the default.
        Dim FF As Integer = MsgBox(LoadAString(600) & """" & strCategory & """?", 292, LoadAString(304))
        If FF = vbNo Then
            Exit Function
        Else
            ' Deletes by the trimmed category name, not by the id found above.
            DeleteCategory(Trim(strCategory))
            refreshNode()
        End If
    End Function

    ''' <summary>
    ''' Scans the cat file for lines whose field 1 equals szCatID. Field 0 of each match is
    ''' collected, and when there is at least one match the method warns with those values and
    ''' returns True.
    ''' </summary>
    Private Function HasChild2(ByVal szCatID As String) As Boolean
        Dim strNames As String
        Dim mystr1 As String
        Dim tmpStr2 As Integer
        Dim tmpStr1 As String
        ' An error jumps to L0 and returns whatever l_bln holds at that moment.
        On Error GoTo L0
        Dim l_bln As Boolean = False
        Dim ii As Integer = 0
        Dim m_sr As System.IO.StreamReader
        Dim str As String
        Dim m_arrCat_Info() As String
        Dim m_arrName() As String
        Dim m_arrCatId() As String
        Dim m_arrEmail() As String
        ReDim m_arrName(ii)
        ReDim m_arrCatId(ii)
        ReDim m_arrEmail(ii)
        m_sr = New System.IO.StreamReader(Application.StartupPath & "\cat" & extensionName)
        While m_sr.Peek <> -1
            str = m_sr.ReadLine
            m_arrCat_Info = Split(str, ",")
            If m_arrCat_Info.GetUpperBound(0) > 1 Then
                ReDim Preserve m_arrName(ii)
                ReDim Preserve m_arrCatId(ii)
                ReDim Preserve m_arrEmail(ii)
                m_arrName(ii) = TrimQuotes(m_arrCat_Info(0))
                m_arrCatId(ii) = TrimQuotes(m_arrCat_Info(1))
                m_arrEmail(ii) = TrimQuotes(m_arrCat_Info(2))
                If szCatID = m_arrCatId(ii) Then
                    l_bln = True
                    mystr1 = mystr1 & m_arrCatId(ii) & vbCrLf
                    strNames = strNames & m_arrName(ii) & vbCrLf
                End If
            End If
        End While
        m_sr.Close()
        m_sr = Nothing
        ' No matching line: returns False without any message.
        If l_bln = False Then
            Exit Function
        End If
        Dim tmpArr() As String = Split(strNames, vbCrLf)
        Dim directoryName As String
        Dim i As Integer = 0
        Dim ii1 As Integer
        ' Rebuilds the collected values as a comma list, for example "US,US,UK,". Splitting it
        ' gives {"US","US","UK",""}.
        For i = 0 To UBound(tmpArr) - 1
            tmpStr1 = tmpStr1 & tmpArr(i) & ","
            ii1 = ii1 + 1
        Next i
        Dim tmpArr1() As String = Split(tmpStr1, ",")
        Dim tmpstr As String = ""
        Dim tmpArr2() As String
        ' Compares each value with the next and records the second of every differing pair. With
        ' {"US","US","UK",""}, index 0 matches, index 1 adds "UK ,", and the final pair stops
        ' before the empty tail. Only adjacent repeats collapse.
        For i = 0 To UBound(tmpArr1) - 2
            If tmpArr1(i) = tmpArr1(i + 1) Then
                tmpStr2 = tmpStr2 + 1
            Else
                tmpstr = tmpstr & tmpArr1(i + 1) & " ,"
            End If
        Next i
        ReDim tmpArr2(4)
        ' %username is replaced without regard to case.
        tmpArr2(0) = Replace(LoadAString(597), "%username", szUserName, 1, -1, CompareMethod.Text)
        ' The first value always leads the list, because the loop above only ever adds the second
        ' element of each pair.
        tmpArr2(1) = tmpArr1(0)
        tmpArr2(2) = " ,"
        tmpArr2(3) = tmpstr
        tmpArr2(4) = LoadAString(598)
        MsgBox(tmpArr2(0) & tmpArr2(1) & tmpArr2(2) & tmpArr2(3) & tmpArr2(4), vbExclamation + vbOKOnly, LoadAString(300))
L0:     Return l_bln
    End Function
    ''' <summary>
    ''' Restores the form and control sizes from the FormSize file, clamping each value to a fixed
    ''' range. Keys that are missing, empty or non-numeric leave their variable at 0, and a 0 leaves
    ''' the designer size unchanged.
    ''' </summary>
    Private Sub LoadWindowSize()
        On Error Resume Next
        Dim lFrmHeight As Integer = 0
        Dim lFrmWidth As Integer = 0
        Dim lTVWidth As Integer = 0
        Dim lLVNameW As Integer = 0
        Dim lLVMailW As Integer = 0
        Dim lLVCompW As Integer = 0
        Dim lLVDsigW As Integer = 0
        Dim m_sr As System.IO.StreamReader
        Dim lsh As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Dim lsw As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Dim m_str As String
        ' With no saved file, the designer sizes and position stay as they are.
        If FileExists(Application.StartupPath & "\FormSize" & extensionName) = False Then Exit Sub
        m_sr = New System.IO.StreamReader(Application.StartupPath & "\FormSize" & extensionName)
        Dim iPos As Integer
        Dim mystr As String
        While m_sr.Peek <> -1
            m_str = Trim(m_sr.ReadLine)
            If m_str = "" Then
                Continue While
            Else
                ' Each key is exactly 8 characters including the "=", so Substring(8) is the value
                ' part.
                Select Case Strings.Left(m_str, 8)
                    Case "MeHeigh="
                        mystr = ""
                        mystr = Trim(m_str.Substring(8))
                        If mystr = "" Then
                            ' An empty value skips straight to the next line.
                            GoTo NextOne
                        End If
                        ' Values that IsDigit rejects are ignored, so CInt only sees strings that
                        ' passed that check.
                        If IsDigit(mystr) Then
                            lFrmHeight = CInt(mystr)
                        End If
                    Case "MeWidth="
                        mystr = ""
                        mystr = Trim(m_str.Substring(8))
                        If mystr = "" Then
                            GoTo NextOne
                        End If
                        If IsDigit(mystr) Then
                            lFrmWidth = CInt(mystr)
                        End If
                    Case "TVWidth="
                        mystr = ""
                        mystr = Trim(m_str.Substring(8))
                        If mystr = "" Then
                            GoTo NextOne
                        End If
                        If IsDigit(mystr) Then
                            lTVWidth = CInt(mystr)
                        End If
                    Case "LVNameW="
                        mystr = ""
                        mystr = Trim(m_str.Substring(8))
                        If mystr = "" Then
                            GoTo NextOne
                        End If
                        If IsDigit(mystr) Then
                            lLVNameW = CInt(mystr)
                        End If
                    Case "LVMailW="
                        mystr = ""
                        mystr = Trim(m_str.Substring(8))
                        If mystr = "" Then
                            GoTo NextOne
                        End If
                        If IsDigit(mystr) Then
                            lLVMailW = CInt(mystr)
                        End If
                    Case "LVCompW="
                        mystr = ""
                        mystr = Trim(m_str.Substring(8))
                        If mystr = "" Then
                            GoTo NextOne
                        End If
                        If IsDigit(mystr) Then
                            lLVCompW = CInt(mystr)
                        End If
                    Case "LVDsigW="
                        mystr = ""
                        mystr = Trim(m_str.Substring(8))
                        If mystr = "" Then
                            GoTo NextOne
                        End If
                        If IsDigit(mystr) Then
                            lLVDsigW = CInt(mystr)
                        End If
                End Select

            End If
NextOne:
        End While
        m_sr.Close()
        m_sr = Nothing
        ' 1 by 1 is the marker SaveWindowSize writes for a maximized window.
        If lFrmHeight = 1 And lFrmWidth = 1 Then
            Me.WindowState = FormWindowState.Maximized
        Else
            If lFrmHeight > 0 Then
                ' Height is clamped between 500 and the screen height less 30. On a 1080-pixel
                ' screen a saved 1200 becomes 1050, and a saved 300 becomes 500.
                If lFrmHeight > lsh - 30 Then
                    Me.Height = lsh - 30
                ElseIf lFrmHeight < 500 Then
                    Me.Height = 500
                Else
                    Me.Height = lFrmHeight
                End If
            End If
            If lFrmWidth > 0 Then
                ' Width is clamped between 708 and the full screen width.
                If lFrmWidth > lsw Then
                    Me.Width = lsw
                ElseIf lFrmWidth < 708 Then
                    Me.Width = 708
                Else
                    Me.Width = lFrmWidth
                End If
            End If
            ' Centres vertically within the screen less 30. A 1080 screen with an 800 form gives
            ' 250, so Top becomes 125, and a form too tall for the screen goes to 0.
            iPos = lsh - Me.Height - 30
            If iPos > 1 Then
                Me.Top = iPos / 2
            Else
                Me.Top = 0
            End If
            ' Centres horizontally in the same way, with Left set to 0 when the form is as wide as
            ' the screen.
            iPos = lsw - Me.Width
            If iPos > 1 Then
                Me.Left = iPos / 2
            Else
                Me.Left = 0
            End If
        End If
        ' Tree width is clamped between 150 and half the form's width. When half the form is
        ' narrower than 150, the half-width cap applies first.
        If lTVWidth > 0 Then
            iPos = Me.Width / 2
            If lTVWidth > iPos Then
                treeview1.Width = iPos
            ElseIf lTVWidth < 150 Then
                treeview1.Width = 150
            Else
                treeview1.Width = lTVWidth
            End If
        End If
        ' Each list column has its own clamp: column 0 100–600, column 1 100–800, column 2 100–200
        ' and column 3 70–150.
        If lLVNameW > 0 Then
            If lLVNameW > 600 Then
                ListView1.Columns(0).Width = 600
            ElseIf lLVNameW < 100 Then
                ListView1.Columns(0).Width = 100
            Else
                ListView1.Columns(0).Width = lLVNameW
            End If
        End If
        If lLVMailW > 0 Then
            If lLVMailW > 800 Then
                ListView1.Columns(1).Width = 800
            ElseIf lLVMailW < 100 Then
                ListView1.Columns(1).Width = 100
            Else
                ListView1.Columns(1).Width = lLVMailW
            End If
        End If
        If lLVCompW > 0 Then
            If lLVCompW > 200 Then
                ListView1.Columns(2).Width = 200
            ElseIf lLVCompW < 100 Then
                ListView1.Columns(2).Width = 100
            Else
                ListView1.Columns(2).Width = lLVCompW
            End If
        End If
        If lLVDsigW > 0 Then
            If lLVDsigW > 150 Then
                ListView1.Columns(3).Width = 150
            ElseIf lLVDsigW < 70 Then
                ListView1.Columns(3).Width = 70
            Else
                ListView1.Columns(3).Width = lLVDsigW
            End If
        End If
    End Sub
    ''' <summary>
    ''' Overwrites the FormSize file, since False means no append, with the same keys LoadWindowSize
    ''' reads. Any error drops the rest of the save.
    ''' </summary>
    Private Sub SaveWindowSize()
        On Error Resume Next
        Dim m_sw As New System.IO.StreamWriter(Application.StartupPath & "\FormSize" & extensionName, False)
        ' WindowState 2 is Maximized. Only the 1/1 marker is stored, so the restored size is not
        ' kept.
        If Me.WindowState = 2 Then
            m_sw.WriteLine("MeHeigh=1")
            m_sw.WriteLine("MeWidth=1")
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            ' A minimized form reports RestoreBounds, which keeps its normal size instead of the
            ' minimized size.
            m_sw.WriteLine("MeHeigh=" & CStr(Me.RestoreBounds.Height))
            m_sw.WriteLine("MeWidth=" & CStr(Me.RestoreBounds.Width))
        Else
            m_sw.WriteLine("MeHeigh=" & CStr(Me.Height))
            m_sw.WriteLine("MeWidth=" & CStr(Me.Width))
        End If
        ' These lines are written whatever the window state, so column widths are kept even when
        ' the window is maximized.
        m_sw.WriteLine("TVWidth=" & CStr(treeview1.Width))
        m_sw.WriteLine("LVNameW=" & CStr(ListView1.Columns(0).Width))
        m_sw.WriteLine("LVMailW=" & CStr(ListView1.Columns(1).Width))
        m_sw.WriteLine("LVCompW=" & CStr(ListView1.Columns(2).Width))
        m_sw.WriteLine("LVDsigW=" & CStr(ListView1.Columns(3).Width))
        m_sw.Close()
    End Sub

#Region "MENU"
    Private Sub mnuContactNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContactNew.Click
        Try
            Dim i As Integer = 0
            Dim szCategory As String
            ' With no node or the root "Category" selected, no category id is found: the form's
            ' category box starts blank, and the contact is saved without a category unless one is chosen.
            If TreeView1.SelectedNode Is Nothing Then
                szCategory = Trim("Category")
            Else
                szCategory = Trim(CStr(mainFrmMain.TreeView1.SelectedNode.Tag))
            End If
            clearCache()                                ' no fields left from the last contact loaded
            ' Sets the shared propInfo before the add dialog opens. The clearCache call after it
            ' closes leaves nothing behind for the next action.
            propInfo.szCategory = findCatID(szCategory)
            propInfo.dwCountry = cbCountry.Text
            Dim BFrm As New frmaddtask
            BFrm.ShowDialog()
            BFrm.Dispose()
            clearCache()
            refreshNode()
        Catch ex As Exception

        Finally
        End Try
    End Sub
    Private Sub mnuContactCatNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContactCatNew.Click
        Dim Tmp2 As New frmUpdateCat
        Tmp2.Show()
    End Sub
    ''' <summary>
    ''' Counts checked items, not selected ones. Deletion runs only when at least one row is
    ''' checked.
    ''' </summary>
    Private Sub mnuContactDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContactDelete.Click
        Try
            Dim j As Integer = 0
            Dim iSelectedCount As Integer = 0
            For j = 0 To Me.ListView1.Items.Count - 1
                If Me.ListView1.Items(j).Checked Then
                    iSelectedCount = iSelectedCount + 1
                End If
            Next
            If iSelectedCount > 0 Then
                DeleteDataInfo()
                clearCache()
            Else
                MsgBox("Please select a contact in order to delete it.", vbExclamation, "Warning")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub mnuContactFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContactFind.Click
        Dim Tmp2 As New frmfindtask
        Tmp2.Show()
    End Sub
    ''' <summary>
    ''' Marks every row both checked and selected, then focuses the list so the selection is
    ''' visible.
    ''' </summary>
    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        Dim i As Integer
        For i = 0 To Me.ListView1.Items.Count - 1
            Me.ListView1.Items(i).Checked = True : Me.ListView1.Items(i).Selected = True
        Next
        Me.ListView1.Focus()
    End Sub
    ''' <summary>
    ''' Clears every selection first, then flips each check box. Rows that become checked stay
    ''' unselected.
    ''' </summary>
    Private Sub mnuSelectInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectInvert.Click
        Dim i As Integer
        For i = 0 To Me.ListView1.Items.Count - 1
            Me.ListView1.Items(i).Selected = False
        Next
        For i = 0 To Me.ListView1.Items.Count - 1
            If Me.ListView1.Items(i).Checked Then
                Me.ListView1.Items(i).Checked = False
            Else
                Me.ListView1.Items(i).Checked = True : Me.ListView1.Items(i).Selected = False
            End If
        Next
        Me.ListView1.Focus()
    End Sub
    ''' <summary>
    ''' Each import handler calls DoEvents so the menu can close and repaint before the UI thread
    ''' waits on the helper. Nothing happens when the helper file is missing.
    ''' </summary>
    Private Sub mnuImportOE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportOE.Click
        System.Windows.Forms.Application.DoEvents()
        If FileExists(Application.StartupPath & "\sync.exe") Then
            FileExecuteTilFinishLocal(Application.StartupPath & "\sync.exe")
            refreshNode()
        End If
    End Sub
    Private Sub mnuImportMSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportMSO.Click
        System.Windows.Forms.Application.DoEvents()
        If FileExists(Application.StartupPath & "\syncMS.exe") Then
            FileExecuteTilFinishLocal(Application.StartupPath & "\syncMS.exe")
            refreshNode()
        End If
    End Sub
    Private Sub mnuImportYahoo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportYahoo.Click
        System.Windows.Forms.Application.DoEvents()
        If FileExists(Application.StartupPath & "\syncYahoo.exe") Then
            FileExecuteTilFinishLocal(Application.StartupPath & "\syncYahoo.exe")
            refreshNode()
        End If
    End Sub
    Private Sub mnuImportGmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportGmail.Click
        System.Windows.Forms.Application.DoEvents()
        If FileExists(Application.StartupPath & "\syncGmail.exe") Then
            FileExecuteTilFinishLocal(Application.StartupPath & "\syncGmail.exe")
            refreshNode()
        End If
    End Sub
    ''' <summary>
    ''' Does the same work as RunImport.
    ''' </summary>
    Private Sub mnuImportIncredi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportIncredi.Click
        System.Windows.Forms.Application.DoEvents()
        If FileExists(Application.StartupPath & "\syncIncredi.exe") Then
            FileExecuteTilFinishLocal(Application.StartupPath & "\syncIncredi.exe")
            refreshNode()
        End If
    End Sub

    ''' <summary>
    ''' Export work is delegated to frmExportN, and the tree is not refreshed afterwards.
    ''' </summary>
    Private Sub mnuExportOE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportOE.Click
        frmExportN.ExportOE()
    End Sub
    Private Sub mnuExportMSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportMSO.Click
        frmExportN.ExportMSO()
    End Sub
    Private Sub mnuExportIncredi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportIncredi.Click
        frmExportN.ExportIncredible()
    End Sub
    Private Sub mnuCategoryMan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCategoryMan.Click
        Dim Tmp2 As New frmCategory
        Tmp2.Show()
    End Sub
    ''' <summary>
    ''' Reuses the menu handler. Passing Nothing works because that handler never reads sender or e.
    ''' </summary>
    Private Sub mnuItmNewContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItmNewContact.Click
        mnuContactNew_Click(Nothing, Nothing)
    End Sub
    Private Sub mnuItmNewCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItmNewCat.Click
        mnuContactCatNew_Click(Nothing, Nothing)
    End Sub
    Private Sub mnuItemDupContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemDupContact.Click
        loadFrmDuplicate()
    End Sub
    Private Sub mnuItemDupCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemDupCategory.Click
        loadFrmDuplicateCat()
    End Sub
#End Region

End Class
