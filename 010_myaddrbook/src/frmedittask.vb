' Edits one address-book contact in a form. Load fills the caption labels and the country and
' category lists. The first Activated or Shown fills the fields from the shared propInfo record
' and keeps its id. Save goes through saveInfo, which writes a key=value record and rewritten
' copies of four comma-separated index files into the temp folder under the startup path.
' copyTempFile then moves them all over the live files, and a failing step makes saveInfo return
' False so btnSave_Click shows an error instead of closing. After a save, or on Close, the main
' form's list is refreshed with the chosen category and country.
Option Strict Off
Option Explicit On
Imports System.IO

Public Class frmedittask
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Snapshot of propInfo taken on first activation; in the code here only its szId is read back,
    ''' by saveInfo, as the contact's key.
    ''' </summary>
    Dim propOriginal As INFOPROPERTIES1
    ''' <summary>
    ''' Set on the first Activated or Shown so the fields are filled only once.
    ''' </summary>
    Dim bShown As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Each label keeps its designer text unless the loaded string is non-blank after Trim; both
    ''' extension labels share string 505.
    ''' </summary>
    Private Sub LoadCaption()
        If Trim(LoadAString(330)) <> "" Then
            Me.Text = LoadAString(330)
        End If
        If Trim(LoadAString(508)) <> "" Then
            Me.lbCountry.Text = LoadAString(508)
        End If
        If Trim(LoadAString(501)) <> "" Then
            Me.lbCategory.Text = LoadAString(501)
        End If
        If Trim(LoadAString(500)) <> "" Then
            Me.lbName.Text = LoadAString(500)
        End If
        If Trim(LoadAString(503)) <> "" Then
            Me.lbTel1.Text = LoadAString(503)
        End If
        If Trim(LoadAString(504)) <> "" Then
            Me.lbTel2.Text = LoadAString(504)
        End If
        If Trim(LoadAString(505)) <> "" Then
            Me.lbExt1.Text = LoadAString(505)
        End If
        If Trim(LoadAString(505)) <> "" Then
            Me.lbExt2.Text = LoadAString(505)
        End If
        If Trim(LoadAString(518)) <> "" Then
            Me.lbMobile.Text = LoadAString(518)
        End If
        If Trim(LoadAString(519)) <> "" Then
            Me.lbFax.Text = LoadAString(519)
        End If
        If Trim(LoadAString(520)) <> "" Then
            Me.lbAddress.Text = LoadAString(520)
        End If
        If Trim(LoadAString(532)) <> "" Then
            Me.lbEmail.Text = LoadAString(532)
        End If
        If Trim(LoadAString(562)) <> "" Then
            Me.lbCompany.Text = LoadAString(562)
        End If
        If Trim(LoadAString(563)) <> "" Then
            Me.lbDesignation.Text = LoadAString(563)
        End If

        If Trim(LoadAString(564)) <> "" Then
            Me.lbNotes.Text = LoadAString(564)
        End If
    End Sub
    ''' <summary>
    ''' Adds ArCountry from index 1 upward, so ArCountry(i) becomes combo item i - 1, and x
    ''' remembers the last entry equal to propInfo.dwCountry. Example: a match at ArCountry(3)
    ''' selects item 2; with no match the first item is selected.
    ''' </summary>
    Private Sub getCountry()
        Dim szCounty As String = propInfo.dwCountry
        Dim i, x As Integer
        x = 0
        For i = 1 To ArCountry.GetUpperBound(0)
            Me.cbCountry.Items.Add(ArCountry(i))
            If ArCountry(i) = szCounty Then
                x = i
            End If
        Next
        If x > 0 Then
            Me.cbCountry.SelectedIndex = x - 1

        Else
            Me.cbCountry.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Same scheme for categories, matched against propInfo.szCategory; any error is shown in a
    ''' message box instead of ending Load.
    ''' </summary>
    Private Sub loadCategory()
        Dim Category As String
        Dim x, i As Integer
        Try
            Category = propInfo.szCategory
            x = 0
            For i = 1 To ArCategory_Name.GetUpperBound(0)
                cbCategory.Items.Add(ArCategory_Name(i))
                If ArCategory_Name(i) = Category Then
                    x = i
                End If
            Next
            If x > 0 Then
                cbCategory.SelectedIndex = x - 1
            Else
                cbCategory.SelectedIndex = 0
            End If
            ' Sorting is turned on after the selection is made, so items can be reordered; the
            ' Activated handler later sets the category text again by value.
            cbCategory.Sorted = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the record file, all four index rewrites and the final copy succeed.
    ''' On Error sends any exception here to return False, including one raised inside updateCty,
    ''' which has no handler of its own.
    ''' </summary>
    Public Function saveInfo() As Boolean
        On Error GoTo Err

        Dim bRet As Boolean = False
        ' The key comes from the snapshot taken in the Activated handler, so the form must have
        ' been shown before saving.
        Dim szCode As String = propOriginal.szId
        Dim temp_file As StreamWriter
        Dim updir, tempfpath, pPath, file As String
        ProgressBar1.Value = 2
        pPath = System.Windows.Forms.Application.StartupPath & "\temp"
        ' If this check fails, CreateDirectory makes the temp folder (it does nothing if the
        ' folder already exists); both branches build the same path temp\<id>.temp.
        If FileExists(pPath) Then
            file = System.Windows.Forms.Application.StartupPath + "\temp\" & szCode & ".temp"

        Else
            System.IO.Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath & "\temp\")
            file = System.Windows.Forms.Application.StartupPath + "\temp\" & szCode & ".temp"

        End If
        ' False means overwrite. The record is a [Setting] section of key=value lines with each
        ' value passed through FilterString; category holds the value from findCatID, not the
        ' displayed name.
        temp_file = New StreamWriter(file, False)
        temp_file.WriteLine("[Setting]")
        temp_file.WriteLine("infoid=" & szCode)
        temp_file.WriteLine("infoname=" & FilterString(txtName.Text))
        temp_file.WriteLine("country=" & FilterString(Me.cbCountry.Text))
        temp_file.WriteLine("category=" & FilterString(findCatID(Trim(Me.cbCategory.Text))))
        temp_file.WriteLine("tel1=" & FilterString(Me.txtTel1.Text))
        temp_file.WriteLine("ext1=" & FilterString(Me.txtExt1.Text))
        temp_file.WriteLine("tel2=" & FilterString(Me.txtTel2.Text))
        temp_file.WriteLine("ext2=" & FilterString(Me.txtExt2.Text))
        temp_file.WriteLine("mobile=" & FilterString(Me.txtMobile.Text))
        temp_file.WriteLine("fax=" & FilterString(Me.txtFax.Text))
        temp_file.WriteLine("company=" & FilterString(Me.txtCompany.Text))
        temp_file.WriteLine("designation=" & FilterString(Me.txtDesignation.Text))
        temp_file.WriteLine("addr=" & FilterString(Me.txtMailing.Text))
        temp_file.WriteLine("notes=" & FilterString(Me.txtNotes.Text))
        temp_file.WriteLine("mail=" & FilterString(Me.txtEmail.Text))

        temp_file.Close()
        ProgressBar1.Value = 3
        ' Indexes are rebuilt as temp files one by one, and saving stops at the first failure,
        ' before copyTempFile, so the live files stay as they were until every temp file exists.
        If updateCat(szCode) = False Then
            Return bRet
        End If
        ProgressBar1.Value = 4
        If updateCty(szCode) = False Then
            Return bRet
        End If
        ProgressBar1.Value = 5
        If (updateName(szCode) = False) Then
            Return bRet
        End If

        ProgressBar1.Value = 6
        If (updateEmail(szCode) = False) Then
            Return bRet
        End If
        ProgressBar1.Value = 7

        If (copyTempFile(szCode) = False) Then
            Return bRet
        End If
        Return True
Err:
        Return bRet
    End Function

    ''' <summary>
    ''' Reads cat&lt;extensionName&gt; into three parallel arrays: country, category id and contact
    ''' code. Slot 0 stays unused so row n sits at index n. A line is kept if it has at least one
    ''' comma, but its third field is then read too, so a two-field line raises and the function
    ''' returns False.
    ''' </summary>
    Private Function updateCat(ByVal szCode As String) As Boolean
        On Error GoTo err
        Dim bRet As Boolean = False
        Dim dmCountry As String
        Dim dmCategory As String
        Dim contentArr() As String
        Dim ArCat As String()
        Dim ArCat_id As String()
        Dim ArCat_code As String()
        Dim nCount As Integer
        Dim sLine As String
        Dim file_read, file_write As StreamWriter
        Dim reader As StreamReader
        Dim ipath As String
        Dim opath As String

        dmCountry = Trim(Me.cbCountry.Text)
        ' The category value comes from findCatID, matching what saveInfo writes to the record.
        dmCategory = findCatID(Me.cbCategory.Text)
        ipath = System.Windows.Forms.Application.StartupPath + "\cat" + extensionName
        opath = System.Windows.Forms.Application.StartupPath + "\temp\cat.temp"

        nCount = 0
        ReDim ArCat(nCount)
        ReDim ArCat_id(nCount)
        ReDim ArCat_code(nCount)

        reader = New StreamReader(System.Windows.Forms.Application.StartupPath + "\cat" + extensionName)

        While (reader.Peek() <> -1)
            sLine = reader.ReadLine()
            contentArr = Split(sLine, ",")
            If contentArr.GetUpperBound(0) > 0 Then
                nCount = nCount + 1
                ReDim Preserve ArCat(nCount)
                ReDim Preserve ArCat_id(nCount)
                ReDim Preserve ArCat_code(nCount)
                ArCat(nCount) = TrimQuotes(contentArr(0))
                ArCat_id(nCount) = TrimQuotes(contentArr(1))
                ArCat_code(nCount) = TrimQuotes(contentArr(2))
            End If
        End While
        reader.Close()
        reader = Nothing
        ' Output goes to temp\cat.temp; copyTempFile later copies it over the live file.
        file_write = New StreamWriter(opath, False)

        Dim i As Integer

        ' Rows are rewritten in file order with quotes removed. Only a row whose third field
        ' equals szCode gets the new country and category ID; a new contact's row is added last.
        For i = 1 To ArCat_code.GetUpperBound(0)
            If ArCat_code(i) = szCode Then
                file_write.WriteLine(dmCountry + "," + dmCategory + "," + szCode)
            Else
                file_write.WriteLine(ArCat(i) + "," + ArCat_id(i) + "," + ArCat_code(i))
            End If
        Next
        If Array.IndexOf(ArCat_code, szCode) < 0 Then file_write.WriteLine(dmCountry + "," + dmCategory + "," + szCode)
        file_write.Close()
        Return True
err:
        Return bRet
    End Function
    ''' <summary>
    ''' Same rewrite for cty&lt;extensionName&gt;, whose lines are country first and contact code
    ''' second. With no error handler here, any I/O exception reaches saveInfo's handler.
    ''' </summary>
    Private Function updateCty(ByVal szCode As String) As Boolean

        Dim bRet As Boolean = False
        Dim dmCountry As String
        Dim contentArr() As String
        Dim ArCtry_id As String()
        Dim ArCtry_code As String()
        Dim nCount As Integer
        Dim sLine As String
        Dim file_read, file_write As StreamWriter
        Dim reader As StreamReader
        Dim ipath As String
        Dim opath As String
        Dim i As Integer

        dmCountry = Trim(Me.cbCountry.Text)
        ipath = System.Windows.Forms.Application.StartupPath + "\cty" + extensionName
        opath = System.Windows.Forms.Application.StartupPath + "\temp\cty.temp"

        nCount = 0
        ReDim ArCtry_id(nCount)
        ReDim ArCtry_code(nCount)

        reader = New StreamReader(ipath)

        While (reader.Peek() <> -1)
            sLine = reader.ReadLine()
            contentArr = Split(sLine, ",")
            ' Only the first two fields of each line are kept, so anything after a second comma is
            ' dropped when the file is rewritten. The email index behaves the same way.
            If contentArr.GetUpperBound(0) > 0 Then
                nCount = nCount + 1
                ReDim Preserve ArCtry_id(nCount)
                ReDim Preserve ArCtry_code(nCount)
                ArCtry_id(nCount) = TrimQuotes(contentArr(0))
                ArCtry_code(nCount) = TrimQuotes(contentArr(1))
            End If
        End While
        reader.Close()
        reader = Nothing

        file_write = New StreamWriter(opath, False)

        For i = 1 To ArCtry_code.GetUpperBound(0)
            If ArCtry_code(i) = szCode Then
                file_write.WriteLine(dmCountry + "," + szCode)
            Else
                file_write.WriteLine(ArCtry_id(i) + "," + ArCtry_code(i))
            End If
        Next
        If Array.IndexOf(ArCtry_code, szCode) < 0 Then file_write.WriteLine(dmCountry + "," + szCode)
        file_write.Close()
        Return True

    End Function


    ''' <summary>
    ''' Lines in name&lt;extensionName&gt; are contact code first, then the name. Only the code is
    ''' taken from Split; the name is everything after the first comma, so a name containing commas
    ''' is kept whole.
    ''' </summary>
    Public Function updateName(ByVal szCode As String) As Boolean
        On Error GoTo err
        Dim bRet As Boolean = False
        Dim dpName As String
        Dim contentArr() As String
        Dim ArCat_id As String()
        Dim ArCat_code As String()
        Dim nCount As Integer
        Dim sLine As String
        Dim file_read, file_write As StreamWriter
        Dim reader As StreamReader
        Dim ipath As String
        Dim opath As String

        dpName = Trim(Me.txtName.Text)
        ipath = System.Windows.Forms.Application.StartupPath + "\name" + extensionName
        opath = System.Windows.Forms.Application.StartupPath + "\temp\name.temp"

        nCount = 0
        ReDim ArCat_id(nCount)
        ReDim ArCat_code(nCount)

        reader = New StreamReader(ipath)

        While (reader.Peek() <> -1)
            sLine = reader.ReadLine()
            contentArr = Split(sLine, ",")
            If contentArr.GetUpperBound(0) > 0 Then
                nCount = nCount + 1
                ReDim Preserve ArCat_id(nCount)
                ReDim Preserve ArCat_code(nCount)
                ArCat_code(nCount) = TrimQuotes(contentArr(0))
                ' Example: in "7,Smith, J" the first comma is at position 2, so Mid from 3 passes
                ' "Smith, J" to TrimQuotes, where contentArr(1) would have stopped at "Smith".
                ArCat_id(nCount) = TrimQuotes(Mid(sLine, InStr(sLine, ",") + 1))
            End If
        End While
        reader.Close()
        reader = Nothing

        file_write = New StreamWriter(opath, False)

        Dim i As Integer
        For i = 1 To ArCat_code.GetUpperBound(0)
            If ArCat_code(i) = szCode Then
                ' dpName is trimmed but not passed through FilterString, so it may hold a comma;
                ' the read above takes all after the first comma as the name.
                file_write.WriteLine(szCode & "," & dpName)
            Else
                file_write.WriteLine(ArCat_code(i) & "," & ArCat_id(i))
            End If
        Next
        If Array.IndexOf(ArCat_code, szCode) < 0 Then file_write.WriteLine(szCode & "," & dpName)
        file_write.Close()
        Return True
err:
        Return bRet
    End Function

    ''' <summary>
    ''' Email index lines hold the code first and the address second, the reverse column order of
    ''' cty. The new address is trimmed but not passed through FilterString.
    ''' </summary>
    Public Function updateEmail(ByVal szCode As String) As Boolean
        On Error GoTo err
        Dim bRet As Boolean = False
        Dim dmEmail As String
        Dim contentArr() As String
        Dim ArCat As String()
        Dim ArCat_id As String()
        Dim nCount As Integer
        Dim sLine As String
        Dim file_read, file_write As StreamWriter
        Dim reader As StreamReader
        Dim ipath As String
        Dim opath As String

        dmEmail = Trim(Me.txtEmail.Text)
        ipath = System.Windows.Forms.Application.StartupPath + "\email" + extensionName
        opath = System.Windows.Forms.Application.StartupPath + "\temp\email.temp"
        nCount = 0
        ReDim ArCat(nCount)
        ReDim ArCat_id(nCount)

        reader = New StreamReader(ipath)

        While (reader.Peek() <> -1)
            sLine = reader.ReadLine()
            contentArr = Split(sLine, ",")
            If contentArr.GetUpperBound(0) > 0 Then
                nCount = nCount + 1
                ReDim Preserve ArCat(nCount)
                ReDim Preserve ArCat_id(nCount)
                ArCat_id(nCount) = TrimQuotes(contentArr(0))
                ArCat(nCount) = TrimQuotes(contentArr(1))
            End If
        End While
        reader.Close()
        reader = Nothing


        file_write = New StreamWriter(opath, False)

        Dim i As Integer
        ' Only the row with the matching code takes the new address. Lines with no comma were
        ' skipped at read time and so vanish from the rewritten file.
        For i = 1 To ArCat_id.GetUpperBound(0)
            If ArCat_id(i) = szCode Then
                file_write.WriteLine(szCode & "," & dmEmail)
            Else
                file_write.WriteLine(ArCat_id(i) & "," & ArCat(i))
            End If
        Next
        If Array.IndexOf(ArCat_id, szCode) < 0 Then file_write.WriteLine(szCode & "," & dmEmail)
        file_write.Close()
        Return True
err:
        Return bRet
    End Function
    ''' <summary>
    ''' Copies each of the five temp files over its live counterpart and deletes the temp copy, in a
    ''' fixed order: cat, cty, name, email, then the record into data\&lt;id&gt;.b64. The steps run
    ''' one after another, so a failure partway leaves earlier files already replaced and later temp
    ''' files in place, and returns False.
    ''' </summary>
    Private Function copyTempFile(ByVal szId As String) As Boolean
        On Error GoTo err
        Dim bRet As Boolean = False
        Dim file_path As String = System.Windows.Forms.Application.StartupPath + "\temp\cat.temp"
        Dim dest As String = System.Windows.Forms.Application.StartupPath + "\cat" + extensionName
        Dim file_info As System.IO.FileInfo = New System.IO.FileInfo(file_path)
        file_info.CopyTo(dest, True)
        file_info.Delete()
        file_path = System.Windows.Forms.Application.StartupPath + "\temp\cty.temp"
        dest = System.Windows.Forms.Application.StartupPath + "\cty" + extensionName
        Dim file_info2 As System.IO.FileInfo = New System.IO.FileInfo(file_path)
        file_info2.CopyTo(dest, True)
        file_info2.Delete()
        file_path = System.Windows.Forms.Application.StartupPath + "\temp\name.temp"
        dest = System.Windows.Forms.Application.StartupPath + "\name" + extensionName
        Dim file_info3 As System.IO.FileInfo = New System.IO.FileInfo(file_path)
        file_info3.CopyTo(dest, True)
        file_info3.Delete()
        file_path = System.Windows.Forms.Application.StartupPath + "\temp\email.temp"
        dest = System.Windows.Forms.Application.StartupPath + "\email" + extensionName
        Dim file_info4 As System.IO.FileInfo = New System.IO.FileInfo(file_path)
        file_info4.CopyTo(dest, True)
        file_info4.Delete()

        file_path = System.Windows.Forms.Application.StartupPath + "\temp\" & szId & ".temp"
        dest = System.Windows.Forms.Application.StartupPath + "\data\" & szId & ".b64"

        Dim file_info5 As System.IO.FileInfo = New System.IO.FileInfo(file_path)
        file_info5.CopyTo(dest, True)
        file_info5.Delete()
        Return True
err:
        Return bRet
    End Function
    ''' <summary>
    ''' Captions come first, then both lists are filled so the Activated handler can select items by
    ''' their text.
    ''' </summary>
    Private Sub frmedittask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
        loadCategory()
        getCountry()
    End Sub


    ''' <summary>
    ''' Activated fires again each time the form regains focus (and not at all where no window
    ''' manager gives focus, hence Shown too); the fields are filled from propInfo on the first only,
    ''' so the user's edits stay. It runs after Load has filled both lists; with DropDownList,
    ''' setting Text only selects an item already present.
    ''' </summary>
    Private Sub frmedittask_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        If bShown Then Exit Sub
        bShown = True

        txtName.Text = propInfo.szName

        cbCountry.Text = propInfo.dwCountry

        cbCategory.Text = findCat(propInfo.szCategory)

        txtTel1.Text = propInfo.szTelNo1

        txtExt1.Text = propInfo.szExt1

        txtTel2.Text = propInfo.szTelNo2

        txtExt2.Text = propInfo.szExt2

        txtMobile.Text = propInfo.szMobile

        txtFax.Text = propInfo.szFaxNo

        txtCompany.Text = propInfo.szCompany

        txtDesignation.Text = propInfo.szDesignation

        ' Stored addresses and notes use the "<NextLine>" marker for line breaks. Replace from
        ' position 1 with count -1 swaps every occurrence, matching the marker in any letter case.
        txtMailing.Text = Replace(propInfo.szAddr, "<NextLine>", vbNewLine, 1, -1, CompareMethod.Text)

        txtNotes.Text = Replace(propInfo.szNotes, "<NextLine>", vbNewLine, 1, -1, CompareMethod.Text)

        txtEmail.Text = propInfo.szMail

        'Store the original
        propOriginal.szId = propInfo.szId
        propOriginal.szName = propInfo.szName
        propOriginal.dwCountry = propInfo.dwCountry
        propOriginal.szCategory = propInfo.szCategory
        propOriginal.szTelNo1 = propInfo.szTelNo1
        propOriginal.szExt1 = propInfo.szExt1
        propOriginal.szTelNo2 = propInfo.szTelNo2
        propOriginal.szExt2 = propInfo.szExt2
        propOriginal.szMobile = propInfo.szMobile
        propOriginal.szFaxNo = propInfo.szFaxNo
        propOriginal.szCompany = propInfo.szCompany
        propOriginal.szDesignation = propInfo.szDesignation
        propOriginal.szAddr = propInfo.szAddr
        propOriginal.szNotes = propInfo.szNotes

    End Sub


    ''' <summary>
    ''' Refreshes the main list with the currently chosen category id and country even though
    ''' nothing is saved, then closes.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        mainFrmMain.refreshListView1(findCatID(Trim(Me.cbCategory.Text)), Trim(Me.cbCountry.Text))
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' Only an exactly empty name is refused; a name of spaces passes here, and updateName
        ' later stores it trimmed.
        If txtName.Text = "" Then
            MsgBox(LoadAString(506), MsgBoxStyle.Critical, LoadAString(300))
            Return
        End If


        ' The failure message and title are loaded up front and shown only if saveInfo returns
        ' False.
        Dim ans As String = LoadAString(507)
        Dim title As String = LoadAString(301)



        ProgressBar1.Visible = True
        ' Progress starts at 1, and saveInfo raises it to 7 as each stage finishes.
        ProgressBar1.Value = 1
        If (saveInfo() = False) Then
            ProgressBar1.Visible = False
            MsgBox(ans, MsgBoxStyle.Critical, title)
        Else
            ProgressBar1.Visible = False
            ' On success the main list is refreshed with the saved category id and country before
            ' the form closes.
            mainFrmMain.refreshListView1(findCatID(Trim(Me.cbCategory.Text)), Trim(Me.cbCountry.Text))
            Me.Close()
        End If

    End Sub
End Class
