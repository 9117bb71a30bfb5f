Public Class frmDuplicate

#Region "procedure"

#Region "Combobox Loading"

    '		:	Load the category combobox from the category array
    '-------------------------------------------
    Private Sub loadCategory()
        Dim X As Integer
        Try
            ' Slot 0 of the array is never shown; names start at index 1.
            For X = 1 To ArCategory_Name.GetUpperBound(0)
                cbCategory.Items.Add(ArCategory_Name(X))
            Next X
            ' Sorting reorders the items, so a combo index no longer matches the array index; the
            ' category is looked up by name.
            cbCategory.Sorted = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    '		:	Load the country combobox in setting country table
    '-------------------------------------------
    Friend Shared Sub loadcountry(ByVal cbCountry As ComboBox)
        Dim intCount, X As Integer
        Dim RetStr As String
        RetStr = ModIniFile.ReadINI("Setting", "Country", 0, Application.StartupPath & "\setting.ini")
        intCount = 0
        'search for the file.
        If Not (ModGeneral.FileExists(Application.StartupPath & "\setting.ini")) Then
            ' Without setting.ini the country list stays empty, and Find_strCountry later becomes
            ' "".
            Exit Sub
        End If

        For X = 1 To ArCountry.GetUpperBound(0)
            cbCountry.Items.Add(ArCountry(X))
            ' If a name appears twice, the last match is the one selected.
            If ArCountry(X) = RetStr Then intCount = X
        Next X
        If (intCount > 0) Then
            ' Items are added from ArCountry index 1, so entry X sits at combo index X - 1; a
            ' match at ArCountry(3) selects index 2.
            cbCountry.SelectedIndex = intCount - 1
        Else
            ' With no match the first country is preselected, which needs at least one country in
            ' ArCountry.
            cbCountry.SelectedIndex = 0
        End If
    End Sub

    '		:	Load the country array from the country file
    '-------------------------------------------
    Friend Shared Sub loadCountryArray()
        Dim strFile As String
        Dim i As Integer = 0
        Dim objLine As System.IO.StreamReader
        Dim strLine As String

        strFile = Application.StartupPath & "\country" & extensionName

        'redim array to zero.
        ReDim ArCountry(i)

        If Not (ModGeneral.FileExists(strFile)) Then
            'write the default country file.
            Call modCountry.WriteCountryFile(strFile)

        End If

        'before open file check if it does not exists .then exit.
        If Not (ModGeneral.FileExists(strFile)) Then
            Exit Sub
        End If

        objLine = New System.IO.StreamReader(strFile)
        While objLine.Peek <> -1
            strLine = objLine.ReadLine
            ' Blank lines are skipped, so array indexes count only non-empty lines.
            If Not Trim$(strLine) = "" Then
                i = i + 1
                ReDim Preserve ArCountry(i)
                ArCountry(i) = Trim$(strLine)

            End If
        End While
        objLine.Close()
        'call objLine destructor.
        objLine = Nothing
    End Sub

#End Region

#Region " language "
    ''' <summary>
    ''' A caption is replaced only when its translated string is not blank; otherwise the designer
    ''' text stays.
    ''' </summary>
    Private Sub LoadCaption()


        '*Duplicate contact
        If Not Trim$(ModLoadResLicense.LoadAString(328)) = "" Then Me.Text = ModLoadResLicense.LoadAString(328)

        '*Just click on "duplicate" duplicate the contact from selected category.
        If Not Trim$(ModLoadResLicense.LoadAString(629)) = "" Then Me.lbDescription.Text = ModLoadResLicense.LoadAString(629)

        '*Category
        If Not Trim$(ModLoadResLicense.LoadAString(128)) = "" Then Me.lbCategory.Text = ModLoadResLicense.LoadAString(128)

        '*Country
        If Not Trim$(ModLoadResLicense.LoadAString(508)) = "" Then Me.lbcountry.Text = ModLoadResLicense.LoadAString(508)

        '*Duplicate
        If Not Trim$(ModLoadResLicense.LoadAString(135)) = "" Then Me.btnDuplicate.Text = ModLoadResLicense.LoadAString(135)

        '*Cancel
        If Not Trim$(ModLoadResLicense.LoadAString(101)) = "" Then Me.btnCancel.Text = ModLoadResLicense.LoadAString(101)


    End Sub

#End Region

#End Region

    Private Sub frmDuplicate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '       : Load caption from ini
        Call LoadCaption()

        '   : Load country combo in setting
        Call loadcountry(cbCountry)

        '           : load contact category in category table
        loadCategory()

    End Sub

    Private Sub btnDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicate.Click

        ' With DropDownList the text is empty only when no category is picked.
        If cbCategory.Text = "" Then
            MsgBox(Replace(ModLoadResLicense.LoadAString(612), "%username", szUserName, 1, -1, CompareMethod.Text), 48, ModLoadResLicense.LoadAString(301))
            Exit Sub
        End If

        '           : Search for the category id
        Find_strCatID = findCatID(Trim(Me.cbCategory.Text))

        '           : 	    return the category name to general variable
        Find_strCatName = Trim(Me.cbCategory.Text)

        '           : return the country name to general variable
        Find_strCountry = Trim(Me.cbCountry.Text)

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
