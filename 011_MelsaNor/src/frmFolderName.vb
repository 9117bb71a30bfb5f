' Dialog that takes a folder name and, depending on ActionType, calls
' frmMain1.RenameTreeViewFolder or frmMain1.CreateNewFolder with it. The caller sets ActionType
' before showing the form. On load, LoadCaption swaps in localized texts and fonts. cmdOK rejects
' a blank name or one containing forbidden characters, and closes the dialog only when the
' frmMain1 call reports success.
Partial Public Class frmFolderName
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Only 2 selects renaming; any other value, including the default 0, creates a folder.
	''' </summary>
	Public ActionType As Short '1:create folder ; 2: rename folder

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    Private Sub frmFolderName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		LoadCaption()
	End Sub
	
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		On Error Resume Next
		Dim i As Integer
		Dim tstr As String
		Dim col_numstring, result As String
		Dim FolderName As String
		Dim pos As Integer
		Dim Chars() As String
		' col_numstring is only the text shown to the user, while the actual test uses Chars, so
		' the two must be edited together.
		col_numstring = "\ / : * "" ? < > | . @"
		Chars = New String() {"\", "/", ":", "*", """", "?", "<", ">", "|", ".", "@"}
		
		' Without the program drive the handler returns silently and the dialog stays open.
		If IsProgramDriveExist = False Then
			Exit Sub
		End If
		
		FolderName = Trim(txtFolderName.Text)
		
		If FolderName = "" Then
			' Localized string 739 is used when it is present, with the English text as the
			' fallback.
			If Trim(LoadAString(739)) <> "" Then
                MsgBox(LoadAString(739), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
			Else
                MsgBox("Please enter a folder name.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
			End If
			Exit Sub
		End If
		
		' Every character is compared with each entry of Chars, and the first match reports and
		' stops. For example, my.docs fails on the dot at position 3.
		For pos = 1 To Len(FolderName)
			tstr = Mid(FolderName, pos, 1)
			For i = 0 To Chars.GetUpperBound(0)
				If tstr = Chars(i) Then
					If Trim(LoadAString(740)) <> "" Then
                        MsgBox(LoadAString(740) & " : " & vbCrLf & col_numstring, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
					Else
                        MsgBox("Folder name cannot contain any of the following character :" & vbCrLf & col_numstring, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
					End If
					Exit Sub
				End If
			Next 
		Next pos
		
		If ActionType = 2 Then 'rename folder
			result = frmMain1.RenameTreeViewFolder(FolderName)
			' When the call does not report success the dialog stays open, so the user can correct
			' the name.
			If result = True Then Close()
		Else
			result = frmMain1.CreateNewFolder(FolderName)
			If result = True Then Close()
		End If
		
	End Sub
	
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Close()
	End Sub
	
    Private Sub LoadCaption()
        On Error Resume Next


        ' Each caption is replaced only when its localized string is non-blank, so missing strings
        ' keep the designer texts.
        If Trim(LoadAString(141)) <> "" Then
            Me.Text = LoadAString(141)
        End If

        If Trim(LoadAString(142)) <> "" Then
            Me.lbFolderName.Text = LoadAString(142) & " : "
        End If

        If Trim(LoadAString(143)) <> "" Then
            Me.cmdOK.Text = LoadAString(143)
        End If

        If Trim(LoadAString(144)) <> "" Then
            Me.cmdCancel.Text = LoadAString(144)
        End If

        ' Language IDs 0804 and 0404 get DEFAULT_FONTSIZE_9; every other ID gets
        ' DEFAULT_FONTSIZE_8.
        Select Case szLangid
            Case "0804", "0404"
                Me.lbFolderName.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                Me.lbFolderName.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select
    End Sub
End Class
