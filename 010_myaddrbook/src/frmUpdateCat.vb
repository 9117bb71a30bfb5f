' Adds a new category. On Save, the trimmed text in txtCat is checked against the shared
' ArCategory_Name list. If the name is unused, it is appended to the category file in the startup
' folder as a "name,GUID" line. The main form's tree is then refreshed after this form closes.
' Button and label captions are swapped for localised strings when the form loads.
Option Strict Off
Option Explicit On
Partial Public Class frmUpdateCat
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmUpdateCat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call loadCaption()
    End Sub

    Private Sub btnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSave.Click
        ' A used name keeps the form open; otherwise the tree is refreshed after the form closes, whether or not saveCat wrote a line.
        Call saveCat()
        If checkCatExist(Trim(txtCat.Text)) Then Exit Sub
        Me.Close()
        mainFrmMain.refreshNode()
    End Sub

    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Function saveCat()
        Dim sDataLine As String
        Dim stTW As System.IO.StreamWriter
        Dim stFile As String
        If checkCatExist(Trim(txtCat.Text)) Then
            MsgBox("The new category name has been used. Please enter another category name.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Warning")
            Exit Function
        End If
        ' The category file sits next to the executable, and its extension comes from the shared
        ' extensionName value.
        stFile = Application.StartupPath & "\category" & extensionName
        ' If the category file is missing, nothing is written and no file is created.
        If Not FileExists(stFile) Then Exit Function
        ' Passing True opens the file for appending, so existing category lines are kept and the
        ' new one goes at the end.
        stTW = New System.IO.StreamWriter(stFile, True)
        ' For a name typed as "  Friends ", the line written is "Friends," followed by the value
        ' from GUID().
        sDataLine = Trim(txtCat.Text) & "," & GUID()
        stTW.WriteLine(sDataLine)
        stTW.Close()
    End Function

    Private Function checkCatExist(ByVal szCat As String) As Boolean
        Dim i As Integer
        ' The search starts at index 1, so slot 0 of ArCategory_Name is never compared. If no name
        ' matches, the function returns its default of False.
        For i = 1 To ArCategory_Name.GetUpperBound(0)
            If ArCategory_Name(i) = szCat Then
                checkCatExist = True
                Exit Function
            End If
        Next i
    End Function

    Private Sub loadCaption()
        ' Each caption is replaced only when its loaded string is not blank; otherwise the
        ' designer text stays.
        If Trim(LoadAString(528)) <> "" Then lbCategory.Text = LoadAString(528)
        If Trim(LoadAString(102)) <> "" Then btnSave.Text = LoadAString(102)
        If Trim(LoadAString(103)) <> "" Then btnClose.Text = LoadAString(103)
    End Sub
End Class
