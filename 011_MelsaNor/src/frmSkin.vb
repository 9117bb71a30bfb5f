''' <summary>
''' Dialog that stores the chosen skin file, or no skin, in setting.ini under [Skin] SkinFile.
''' </summary>
Public Class frmSkin

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Fills the list with the .skf file names in the Skins folder under the startup path. The skin
    ''' option is selected, showing the stored file, only when the stored path is non-blank and
    ''' FileExists accepts the joined full path. Otherwise the no-skin option is checked and the
    ''' list is disabled.
    ''' </summary>
    Private Sub frmSkin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bSkinSet As Boolean
        Dim strFilename As String
        Dim strSkinfilename As String
        Dim strSkinFullPath As String

        ' The stored value is relative to the startup directory, so "Skins\blue.skf" resolves to
        ' StartupPath & "\Skins\blue.skf".
        strSkinfilename = ReadINI("Skin", "SkinFile", "", Application.StartupPath & "\setting.ini")

        bSkinSet = False

        LoadCaption()

        Try
            For Each strFilename In System.IO.Directory.GetFiles(Application.StartupPath & "\Skins", "*.skf")
                ComboBox1.Items.Add(System.IO.Path.GetFileName(strFilename))
            Next

            If Trim(strSkinfilename) <> "" Then
                strSkinFullPath = Application.StartupPath & "\" & strSkinfilename
                If FileExists(strSkinFullPath) Then
                    bSkinSet = True
                End If
            End If

            If bSkinSet Then
                RadioButtonSkin.Checked = True
                ' Only the name part is shown, so "Skins\blue.skf" appears as "blue.skf", matching
                ' the entries added to the list above.
                ComboBox1.Text = System.IO.Path.GetFileName(strSkinFullPath)
            Else
                RadioButtonNoSkin.Checked = True
                ' This is set directly because RadioButtonSkin's CheckedChanged handler runs only
                ' when that button's own state changes.
                ComboBox1.Enabled = False
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the skin list editable only while the skin option is selected.
    ''' </summary>
    Private Sub RadioButtonSkin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSkin.CheckedChanged
        If RadioButtonSkin.Checked Then
            ComboBox1.Enabled = True
        Else
            ComboBox1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' With the skin option chosen, blank list text stops the save with an error. Otherwise the
    ''' chosen name gets a "Skins\" prefix, so "blue.skf" is saved as "Skins\blue.skf", the form
    ''' Load reads back. With no skin chosen, the name stays empty and "Skins\" alone is written.
    ''' The form closes only after the write and the confirmation message.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim strSkinFullFilename As String
            strSkinFullFilename = ""

            If RadioButtonSkin.Checked = True Then
                If Trim(ComboBox1.Text) = "" Then
                    MsgBox("Please select a program skin before proceed.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                strSkinFullFilename = ComboBox1.Text
            End If

            WriteINI("Skin", "SkinFile", "Skins\" & strSkinFullFilename, Application.StartupPath & "\setting.ini")

            MsgBox(LoadLicString(593), MsgBoxStyle.Information)
            Me.Close()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each caption is replaced only when its localized string is non-blank, so designer text
    ''' remains the fallback. Language ids 0804 and 0404 get the size-9 font, and all others get
    ''' size 8.
    ''' </summary>
    Private Sub LoadCaption()
        If Trim(LoadLicString(590)) <> "" Then
            Me.Text = LoadLicString(590)
        End If

        If Trim(LoadLicString(591)) <> "" Then
            RadioButtonNoSkin.Text = LoadLicString(591)
        End If

        If Trim(LoadLicString(592)) <> "" Then
            RadioButtonSkin.Text = LoadLicString(592)
        End If

        If Trim(LoadLicString(100)) <> "" Then
            cmdOK.Text = LoadLicString(100)
        End If

        If Trim(LoadLicString(101)) <> "" Then
            cmdCancel.Text = LoadLicString(101)
        End If

        Select Case szLangid
            Case "0804", "0404"     'Chinese
                RadioButtonNoSkin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                RadioButtonSkin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)

            Case Else                'default font setting
                RadioButtonNoSkin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                RadioButtonSkin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)

        End Select

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
