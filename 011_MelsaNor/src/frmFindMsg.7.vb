' Handles the compress and uncompress context-menu commands for the rows selected in the
' search-result list, and builds numbered file names for repeated attachment names. Both menu
' handlers turn each selected row into a message path made of the startup path, UserFolder, the
' current account name, the row's column 12 as the folder and its column 5 as the base name. They
' then convert between the .eml and .zip forms using g_LoginPass. While looping they keep frmMain1
' disabled and advance ProgressBarShowMail, and they report each converted row through
' frmMain1.UpdateLVCompress with the new compressed flag. GetValidHtmlFileName reads the shared
' tpAttachmentData array to count earlier uses of the same name.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports EAGetMail
Partial Public Class frmFindMsg
	Inherits System.Windows.Forms.Form
	
	'Array to store attachements of an email as renamed items
	
    Private Sub CMenuItemCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemCompress.Click
        'cmenuItemCompress.Click
        Dim SearchResultItem As ListViewItem
        Dim c_ProgressPos As Integer
        Dim c_ExtChk As String
        Try
            ' Both guards run before frmMain1 is disabled, so leaving here needs no re-enable.
            If lvMessages.Items.Count < 1 Then Exit Sub
            If lvMessages.SelectedItems.Count < 1 Then Exit Sub

            'disable form
            frmMain1.Enabled = False
            c_ProgressPos = 0

            'show progress in progressbar
            ProgressBarShowMail.Maximum = lvMessages.SelectedItems.Count
            ' Maximum equals the number of selected rows, so with three rows the bar steps 1, 2,
            ' 3. The guard in the loop keeps Value from passing Maximum, which a ProgressBar
            ' rejects with an exception.
            ProgressBarShowMail.Value = 0
            ProgressBarShowMail.Visible = True

            For Each SearchResultItem In lvMessages.SelectedItems
                ' DoEvents lets the progress bar repaint between files while frmMain1 stays
                ' disabled.
                System.Windows.Forms.Application.DoEvents()
                '//Increment progress bar
                c_ProgressPos = c_ProgressPos + 1
                If c_ProgressPos <= ProgressBarShowMail.Maximum Then
                    ProgressBarShowMail.Value = c_ProgressPos
                End If
                ' Reset on every pass so that a row with neither file is skipped, instead of
                ' inheriting the previous row's extension.
                c_ExtChk = ""
                'check whether is zip or eml
                If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".eml") = True Then
                    c_ExtChk = ".eml"
                ElseIf FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".zip") = True Then
                    c_ExtChk = ".zip"
                End If

                ' The .eml test runs first, so a row with both files counts as .eml. Only rows
                ' with an .eml are compressed; rows that exist only as .zip, or have no file, are
                ' left alone.
                If c_ExtChk = ".eml" Then
                    ' An old .zip beside the .eml is wiped first, so it is gone before zipfile
                    ' produces the new archive.
                    If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".zip") = True Then
                        Call STWipe(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".zip")
                    End If

                    'compress
                    If zipfile(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".eml", g_LoginPass) = True Then
                        'wipe file
                        Call STWipe(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".eml")
                        ' The .eml is wiped only after zipfile returns True, so a failed
                        ' compression keeps the readable copy. Blue marks the row as compressed.
                        SearchResultItem.ForeColor = System.Drawing.Color.Blue
                        'update listview and array
                        frmMain1.UpdateLVCompress((Trim(SearchResultItem.SubItems(12).Text)), (SelectedAccntPos), Trim(SearchResultItem.SubItems(5).Text), True)
                    End If 'compress
                End If 'if eml
            Next SearchResultItem
            ProgressBarShowMail.Visible = False '//hide progress bar
        Catch ex As Exception
            ' Any exception stops the rest of the selection; rows already processed stay
            ' converted.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "frmmain-CMenuItemCompress_Click")
        End Try
        'enable form
        If frmMain1.Enabled = False Then frmMain1.Enabled = True

        ' frmMain1 is re-enabled after the Try block, so an exception in the middle of the loop
        ' does not leave it locked.
        lvMessages.Focus()
        lvMessages.Refresh()
    End Sub
	
    Private Sub CMenuItemNotCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemNotCompress.Click
        'cmenuItemNotCompress.Click
        Dim SearchResultItem As ListViewItem
        Dim c_ProgressPos As Integer
        Dim c_ExtChk As String

        Try
            If lvMessages.Items.Count < 1 Then Exit Sub
            If lvMessages.SelectedItems.Count < 1 Then Exit Sub

            'disable form
            frmMain1.Enabled = False
            c_ProgressPos = 0

            'show progress in progressbar
            ProgressBarShowMail.Maximum = lvMessages.SelectedItems.Count
            ProgressBarShowMail.Value = 0
            ProgressBarShowMail.Visible = True

            For Each SearchResultItem In lvMessages.SelectedItems
                System.Windows.Forms.Application.DoEvents()
                '//Increment progress bar
                c_ProgressPos = c_ProgressPos + 1
                If c_ProgressPos <= ProgressBarShowMail.Maximum Then
                    ProgressBarShowMail.Value = c_ProgressPos
                End If


                ' Same detection as in compress: .eml wins when both files exist, so c_ExtChk
                ' becomes .zip only when no .eml was found.
                c_ExtChk = ""
                'check whether is zip or eml
                If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".eml") = True Then
                    c_ExtChk = ".eml"
                ElseIf FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".zip") = True Then
                    c_ExtChk = ".zip"
                End If

                If c_ExtChk = ".zip" Then
                    If FileExists(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".eml") = True Then
                        '//remove eml since having both eml and zip
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".eml")
                    End If

                    'uncompress
                    If extractfile(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".zip", g_LoginPass) = 1 Then
                        'wipe file
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & Trim(SearchResultItem.SubItems(12).Text) & "\" & Trim(SearchResultItem.SubItems(5).Text) & ".zip")
                        ' The .zip is deleted only when extractfile returns 1; any other result
                        ' leaves the archive and the row unchanged. Black marks the row as
                        ' uncompressed.
                        SearchResultItem.ForeColor = System.Drawing.Color.Black
                        'update listview and array
                        frmMain1.UpdateLVCompress((Trim(SearchResultItem.SubItems(12).Text)), (SelectedAccntPos), Trim(SearchResultItem.SubItems(5).Text), False)
                    End If 'uncompress successfully
                End If 'if zip
            Next SearchResultItem
            ProgressBarShowMail.Visible = False '//hide progress bar
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "frmmain-CMenuItemCompress_Click")
        End Try
        'enable form
        If frmMain1.Enabled = False Then frmMain1.Enabled = True
        lvMessages.Focus()
        lvMessages.Refresh()
    End Sub
	
	
	
	''' <summary>
	''' Returns FileName_In with every &amp; removed. When entries before AttachPos in
	''' tpAttachmentData have the same name (ignoring case), their count is inserted before the
	''' extension. Example: with report.pdf at 0, REPORT.pdf at 1 and AttachPos 2, report.pdf
	''' becomes report(2).pdf, while the entry at 0 keeps its plain name.
	''' </summary>
	Private Function GetValidHtmlFileName(ByVal FileName_In As String, ByVal AttachPos As Integer) As String
		Dim FileName As String
		Try
			FileName = Replace(FileName_In, "&", "")
			
			'//duplication check
			Dim Occurance As Integer
			Dim ArrayUBound As Integer
			Dim idxAttach As Integer
			Occurance = 0
			
			' This is Length, not the upper bound, so the scan runs only when AttachPos is a valid
			' index. Otherwise Occurance stays 0 and the name comes back without a number.
			ArrayUBound = tpAttachmentData.Length
			If ArrayUBound > 0 And ArrayUBound > AttachPos Then
				For idxAttach = 0 To AttachPos - 1
					' The comparison uses FileName_In as passed, before the & removal, lowered on
					' both sides by LCase.
					If LCase(tpAttachmentData(idxAttach).Name) = LCase(FileName_In) Then
						Occurance = Occurance + 1 'duplicate filename found
					End If
				Next idxAttach
			End If
			
			If Occurance > 0 Then
				Dim lpos As Integer
				lpos = 0
				lpos = FileName.LastIndexOf(".")
				' lpos > 0 requires text before the last dot. A name such as .config, with its dot
				' at index 0, gets the suffix at the end: .config(1).
				If lpos > 0 Then 'there is file extension
					FileName = FileName.Substring(0, lpos) & "(" & Occurance & ")." & FileName.Substring(lpos + 1)
				Else
					FileName = FileName & "(" & Occurance & ")"
				End If
			End If
		Catch ex As Exception
		End Try
		
		' The Catch is empty, so on an error the caller gets whatever FileName held when the error
		' occurred.
		GetValidHtmlFileName = FileName
	End Function
End Class
