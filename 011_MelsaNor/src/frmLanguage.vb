''' <summary>
''' Lets the user choose the interface language. On load, the form's captions are localized first,
''' then the combo box is filled with one entry per lang*.resx file in the startup folder, and the
''' entry whose first four characters match GetLanguage is preselected. OK takes the four-character
''' id of the selection, applies it through szLangid and SetLanguage, and then closes the form.
''' </summary>
Public Class frmLanguage
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub frmLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
        LoadLanguage()
    End Sub

    Private Sub LoadResFile()
        On Error Resume Next
        Dim strData As String
        Dim lIndex As Integer

        Dim files() As String = System.IO.Directory.GetFiles(Application.StartupPath, "lang*.resx")

        lIndex = 0
        While Not (lIndex >= files.Length)
            strData = files(lIndex)
            cblcid.Items.Add(Load999String(strData))
            lIndex = lIndex + 1
        End While
    End Sub

    Private Sub LoadLanguage()
        LoadResFile()
        ' If no entry matches, FindIndex returns -1, which leaves the combo box with no selection.
        cblcid.SelectedIndex = FindIndex(GetLanguage)
    End Sub

    Private Function FindIndex(ByVal slcid As String) As Integer
        On Error GoTo L0
        Dim iIndex As Integer = -1
        Dim i As Integer

        ' Any matching entry overwrites iIndex, so the last match wins. An error jumps to L0 and
        ' returns whatever index was found so far.
        If cblcid.Items.Count > 0 Then
            For i = 0 To cblcid.Items.Count - 1
                If (slcid = Microsoft.VisualBasic.Left(cblcid.Items.Item(i), 4)) Then
                    iIndex = i
                End If
            Next
        End If
L0:
        FindIndex = iIndex
    End Function

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        Dim slcid As String

        ' Index -1 means nothing is chosen, so the user is warned and the form stays open.
        If cblcid.SelectedIndex = -1 Then
            MsgBox(LoadLicString(585), MsgBoxStyle.Exclamation, LoadLicString(300))
        Else
            slcid = Microsoft.VisualBasic.Left(cblcid.Items.Item(cblcid.SelectedIndex), 4)
            ' The id is stored only when langfile<id>.resx exists, but the confirmation message
            ' and Close run in either case.
            If FileExists(Application.StartupPath + "\langfile" & slcid & ".resx") Then
                szLangid = slcid
                SetLanguage(slcid)
            End If

            MsgBox(LoadLicString(586), MsgBoxStyle.Information, LoadLicString(583))
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadCaption()
        'form caption
        If Trim$(LoadLicString(584)) <> "" Then Me.Text = LoadLicString(584)

        'label
        If Trim$(LoadLicString(583)) <> "" Then lblLanguage.Text = LoadLicString(583)

        'button
        If Trim$(LoadLicString(100)) <> "" Then cmdOK.Text = LoadLicString(100)

        If Trim$(LoadLicString(101)) <> "" Then cmdCancel.Text = LoadLicString(101)

        'font
        Select Case szLangid
            ' The ids 0804 and 0404 get the size-9 font constant, and every other id gets the
            ' size-8 one.
            Case "0804", "0404"
                lblLanguage.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                lblLanguage.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select
    End Sub
End Class
