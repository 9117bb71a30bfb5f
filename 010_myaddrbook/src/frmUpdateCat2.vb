' Renames an existing category. catID holds the ID being edited and txtCat the new name. On Save,
' UpdateCategory reads the whole category file into parallel name and ID arrays, then writes every
' row to temp\category.temp, giving the matching ID the new name. Only if that returns True does
' copyTempFile copy the temp file over the category file and delete it, after which the form
' closes and the main tree is refreshed. A name already in ArCategory_Name blocks the save and
' returns focus to the text box.
Partial Public Class frmUpdateCat2
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub btnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSave.Click
        ' On False (name already used or an error), the form stays open and the category file is
        ' untouched.
        If UpdateCategory(Trim(catID.Text)) Then
            Call copyTempFile()
            Me.Close()
            mainFrmMain.refreshNode()
        End If

    End Sub


    Private Function UpdateCategory(ByVal szCatID As String) As Boolean
        Dim stTWratch As System.IO.StreamWriter
        Dim stTR As System.IO.StreamReader
        Dim stFile As String
        Dim stTempFile As String
        Dim stData As String
        Dim sDataDecode() As String
        Dim stCategory() As String
        Dim stCategoryID() As String
        Dim iIndex As Integer
        Dim iIndex2 As Integer

        ' Any error jumps to the label at the end with the result still False, so the category
        ' file is not replaced.
        On Error GoTo l_UpdateCategory
        UpdateCategory = False

        Dim sCat As String = Trim(Me.txtCat.Text)

        If checkCatExist(Trim(txtCat.Text)) Then
            MsgBox("The new category name has been used. Please enter another category name.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Warning")
            txtCat.Focus()
            Exit Function
        End If

        stFile = Application.StartupPath & "\category" & extensionName
        stTempFile = Application.StartupPath & "\temp\category.temp"


        'Read the content of address book file
        iIndex = 0
        ' Slot 0 of both arrays is an empty placeholder, so the data rows start at index 1,
        ' matching the write loop below.
        ReDim Preserve stCategory(iIndex)
        ReDim Preserve stCategoryID(iIndex)
        stTR = New System.IO.StreamReader(Application.StartupPath & "\category" & extensionName)
        Do While stTR.Peek <> -1
            stData = stTR.ReadLine
            sDataDecode = Split(stData, ",")
            ' Lines without at least one comma are dropped. For "Work,abc,x", the name is "Work"
            ' and the ID is "abc", and the third field is lost on rewrite.
            If sDataDecode.GetUpperBound(0) > 0 Then
                iIndex = iIndex + 1
                ReDim Preserve stCategory(iIndex)
                ReDim Preserve stCategoryID(iIndex)
                stCategory(iIndex) = TrimQuotes(sDataDecode(0))
                stCategoryID(iIndex) = TrimQuotes(sDataDecode(1))
            End If
        Loop
        stTR.Close()
        stTR = Nothing


        ' CreateDirectory leaves an existing temp folder as it is.
        System.IO.Directory.CreateDirectory(Application.StartupPath & "\temp")
        ' Passing False overwrites any temp file left from an earlier attempt.
        stTWratch = New System.IO.StreamWriter(stTempFile, False)
        'Update The CatID selected by user
        For iIndex2 = 1 To stCategoryID.GetUpperBound(0)
            ' Every row whose ID equals szCatID gets the new name. If none match, the file is
            ' rewritten with the same rows (minus the dropped lines).
            If stCategoryID(iIndex2) = szCatID Then
                ' The name and ID are written without quotes, even though TrimQuotes strips them
                ' on reading.
                stTWratch.WriteLine(sCat & "," & szCatID)
            Else
                stTWratch.WriteLine(stCategory(iIndex2) & "," & stCategoryID(iIndex2))
            End If
        Next
        stTWratch.Close()
        Return True
l_UpdateCategory:
    End Function

    Private Function copyTempFile()
        On Error GoTo l_copyTempFile

        Dim stDeleteFile As System.IO.FileInfo
        Dim stFile As String
        Dim stTempFile As String

        stTempFile = Application.StartupPath & "\temp\category.temp"
        stFile = Application.StartupPath & "\category" & extensionName

        stDeleteFile = New System.IO.FileInfo(stTempFile)
        ' The copy overwrites the category file. If it fails, the error skips the Delete, so the
        ' temp file remains.
        stDeleteFile.CopyTo(stFile, True)
        stDeleteFile.Delete()
l_copyTempFile:
        Exit Function

    End Function

    Private Sub loadCaption()
        ' Unlike the add form, this form also localises its window title.
        If Trim(LoadAString(303)) <> "" Then Me.Text = LoadAString(303)
        If Trim(LoadAString(528)) <> "" Then lbCategory.Text = LoadAString(528)
        If Trim(LoadAString(102)) <> "" Then btnSave.Text = LoadAString(102)
        If Trim(LoadAString(103)) <> "" Then btnClose.Text = LoadAString(103)
    End Sub

    Private Function checkCatExist(ByVal szCat As String) As Boolean
        Dim i As Integer

        ' Uses the same exact-match search from index 1 as the add form, returning False when
        ' nothing matches.
        For i = 1 To ArCategory_Name.GetUpperBound(0)
            If ArCategory_Name(i) = szCat Then
                checkCatExist = True
                Exit Function
            End If
        Next i

    End Function

    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Call Me.Close()

    End Sub

    Private Sub frmUpdateCat2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call loadCaption()

    End Sub

End Class
