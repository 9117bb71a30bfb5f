' Dialog that asks for a new category name and country, checks the name against the category file,
' and appends it with a fresh GUID. btnDuplicate_Click calls createCategory, which sets the shared
' flag boolCreateCat. It works on a copy: makeTempFile copies the category file into the temp
' folder, addCategory appends a "name,id" line to that copy, and copyTempFile copies it back over
' the original and deletes the copy. On success the public fields carry the new values for the
' opener and blnDone is set.
Option Explicit On 

Imports mshtml
Imports System.IO

Public Class frmDuplicateCat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by btnDuplicate_Click and createCategory, so the opener can read them after the dialog
    ''' closes.
    ''' </summary>
    Public strCatNameNew As String
    Public strCatIDNew As String
    Public strCtyNameNew As String
    Public strCtyIDNew As String
    ''' <summary>
    ''' Holds the result of addCategory; copyTempFile runs only when it is True.
    ''' </summary>
    Public boolAdd As Boolean
    ''' <summary>
    ''' Becomes True only when a category was actually created.
    ''' </summary>
    Public blnDone As Boolean

#Region " Windows Form Designer generated code "

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicate.Click
        ' An empty box, or one still showing the placeholder that LoadCaption put there, counts as
        ' no name: focus returns to the box and nothing is written.
        If txtCategory.Text = "" Or txtCategory.Text = LoadAString(530) Then
            txtCategory.Focus()
        Else
            'save category info
            Call createCategory()

            'if the new category is created, go to that category
            If boolCreateCat = True Then
                Me.strCatNameNew = Me.txtCategory.Text
                Me.strCtyNameNew = Me.cbCountry.Text

                Me.blnDone = True

                ' Refreshes the main form so its tree shows the new category.
                mainFrmMain.refreshNode()

                Me.blnDone = True

                Me.Close()
            Else
                ' The main form is refreshed even when the name already existed.
                mainFrmMain.refreshNode()
            End If
        End If
    End Sub

    Private Sub frmDuplicateCat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadCaption()
        Call loadcountry()
    End Sub

    Private Sub LoadCaption()
        ' Each caption is replaced only when its resource string is not blank; otherwise the
        ' designer text stays.
        If Trim(LoadAString(329)) <> "" Then Me.Text = LoadAString(329)           'FORM
        If Trim(LoadAString(128)) <> "" Then Me.lbCategory.Text = LoadAString(128)    'category
        If Trim(LoadAString(508)) <> "" Then Me.lbCountry.Text = LoadAString(508)     'country
        If Trim(LoadAString(135)) <> "" Then Me.btnDuplicate.Text = LoadAString(135) 'btnDuplicate
        If Trim(LoadAString(101)) <> "" Then Me.btnCancel.Text = LoadAString(101)     'cancel
        If Trim(LoadAString(603)) <> "" Then Me.lbDescription.Text = LoadAString(603) 'description
        ' This placeholder is the text btnDuplicate_Click treats as "no name entered".
        If Trim(LoadAString(530)) <> "" Then Me.txtCategory.Text = LoadAString(530)   'default category name
    End Sub

    Private Sub loadcountry()                  'the last country selected
        Dim Result As String
        Dim i As Integer
        Dim month As Integer
        ' Reads the last saved country from setting.ini, with 0 as the default.
        Result = ReadINI("Setting", "Country", 0, System.Windows.Forms.Application.StartupPath & "\setting.ini")
        month = 0

        ' Without the settings file the country list stays empty.
        If FileExists(System.Windows.Forms.Application.StartupPath & "\setting.ini") = False Then
            Exit Sub
        End If

        ' arCountry is read from index 1, so array entry i becomes combo item i-1; a saved country
        ' found at arCountry(3) selects index 2, and no match selects the first item.
        For i = 1 To arCountry.GetUpperBound(0)
            cbCountry.Items.Add(arCountry(i))
            If arCountry(i) = Result Then
                month = i
            End If
        Next

        If month > 0 Then
            cbCountry.SelectedIndex = month - 1
        Else
            cbCountry.SelectedIndex = 0
        End If

    End Sub

    Private Function createCategory()
        Dim szCatName As String

        Dim szCatID As String

        ' Starts as True and is reset only when the name already exists.
        boolCreateCat = True

        If Trim(txtCategory.Text = "") Then
            MsgBox(Replace(LoadAString(530), "%username", szUserName), MsgBoxStyle.Exclamation, LoadAString(300))            'Please enter a category name
        Else
            szCatName = catExists(Trim(txtCategory.Text))

            If szCatName = True Then
                'Category exists
                MsgBox(LoadAString(537), MsgBoxStyle.Exclamation, LoadAString(300))            'Category already exists
                boolCreateCat = False
            Else
                ' The append is done on a temp copy, so the real category file is replaced only
                ' after the write to the copy succeeds.
                Call makeTempFile()

                'we want to make a copy of category.ini and we call it categoryTemp.ini
                'category.ini
                Dim szTempPath As String
                szTempPath = System.Windows.Forms.Application.StartupPath & "\temp\categoryTemp" & extensionName

                If FileExists(szTempPath) = True Then
                    'go to last , and insert szCatName & szCatID
                    szCatID = GUID()
                    boolAdd = addCategory(Trim(txtCategory.Text), szCatID)
                    strCatIDNew = szCatID

                    If boolAdd = True Then
                        Call copyTempFile()
                    End If
                End If
            End If
        End If

    End Function

    Private Function makeTempFile() As Boolean
        Dim tempPath As String
        Dim catPath As String

        makeTempFile = False

        ' Creates the temp folder on first use.
        If FileExists(System.Windows.Forms.Application.StartupPath & "\temp") = False Then
            Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath & "\temp\")
        End If

        catPath = System.Windows.Forms.Application.StartupPath & "\category" & extensionName
        tempPath = System.Windows.Forms.Application.StartupPath & "\temp\categoryTemp" & extensionName

        Dim mytemp As FileInfo
        mytemp = New FileInfo(catPath)
        ' Overwriting replaces any copy left from an earlier run.
        mytemp.CopyTo(tempPath, True)                 'overwrite the existing file

        makeTempFile = True

    End Function

    Private Function copyTempFile() As Boolean
        Dim tempPath As String
        Dim catPath As String

        copyTempFile = False

        catPath = System.Windows.Forms.Application.StartupPath & "\category" & extensionName
        tempPath = System.Windows.Forms.Application.StartupPath & "\temp\categoryTemp" & extensionName

        Dim mytemp As FileInfo
        mytemp = New FileInfo(tempPath)
        mytemp.CopyTo(catPath, True)                 'overwrite the existing file
        ' The temp copy is removed once it has been copied back.
        mytemp.Delete()

        copyTempFile = True
    End Function

    Private Function catExists(ByVal szCatName As String) As Boolean
        Dim objReader As StreamReader
        Dim strLine As String
        Dim myArray() As String
        Dim counter As Integer

        ' Each line is split on commas, and the first field, with quotes removed by TrimQuotes, is
        ' compared exactly to the name. The inner loop runs once per field after the first, so a
        ' line is tested only when it contains a comma, as the name,id lines written by
        ' addCategory do.
        objReader = New StreamReader(System.Windows.Forms.Application.StartupPath & "\category" & extensionName)
        Do While objReader.Peek() <> -1
            strLine = objReader.ReadLine()
            myArray = Split(strLine, ",")

            For counter = 1 To myArray.GetUpperBound(0)
                If TrimQuotes(myArray(0)) = szCatName Then
                    catExists = True
                    objReader.Close()
                    Exit Function
                End If
            Next
        Loop
        objReader.Close()
        objReader = Nothing
    End Function

    Private Function addCategory(ByVal szCat As String, ByVal szCode As String) As Boolean
        Dim objWriter As StreamWriter
        Dim tempPath As String

        addCategory = False

        tempPath = System.Windows.Forms.Application.StartupPath & "\temp\categoryTemp" & extensionName

        ' Returns False without writing if makeTempFile did not produce the copy.
        If FileExists(tempPath) = False Then
            Exit Function
        Else
            objWriter = New StreamWriter(tempPath, True)
            ' Written in the same name,id layout that catExists reads back.
            objWriter.WriteLine(szCat & "," & szCode)
            objWriter.Close()

            addCategory = True
        End If
    End Function
#End Region

End Class
