' Searches the selected account's stored mail index for messages that match the sender, recipient,
' subject, body text, date range and attachment criteria, and lists the matches in lvMessages.
' cmdFind_Click checks that at least one criterion is set, locks the buttons and schedules
' FindNow. FindNow loads the unread message IDs from MsgStatus, collects the folder names to scan,
' filters each folder's index lines and hands every match to LVAddAll, which builds the list row.
' FindNow and cmdStop_Click share m_bcancel. lvwColumnSorter2 is recreated after each search so
' that lvMessages_ColumnClick has a sorter to work with.
Option Strict Off
Option Explicit On 
Imports EAGetMail

Partial Public Class frmFindMsg
	Inherits System.Windows.Forms.Form

	Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
		Try
			' The search goes ahead if any one of the seven criteria is set; a date picker counts
			' only while its box is checked.
			If Trim(txtFrom.Text) = "" And Trim(txtTo.Text) = "" And Trim(txtSubject.Text) = "" And Trim(txtMessage.Text) = "" And DateTimePickerBefore.Checked = False And DateTimePickerAfter.Checked = False And CheckBoxAttachment.Checked = False Then
				' Localized string 735 is shown when it is not blank, and the English text is the
				' fallback.
				If Trim(LoadAString(735)) <> "" Then
					MsgBox(LoadAString(735), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
				Else
					MsgBox("You must enter the searching condition field value.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
				End If
				txtFrom.Focus()
				Exit Sub
			End If
		Catch ex As Exception
			' An exception here is only reported, because the button setup below lies outside the
			' Try and still runs, so the search is still scheduled.
			MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "frmFindMsg-cmdFind")
		End Try
		' FindNow re-enables these buttons both when it finishes and when it stops early on a file
		' that is in use.
		cmdFind.Enabled = False
		cmdNewSearch.Enabled = False
		cmdClose.Enabled = False
		m_bcancel = False
		cmdStop.Enabled = True
		' The search runs on the form's thread once this click has returned, pumping messages so
		' the Stop button stays clickable. Stop only sets m_bcancel, which is polled per folder and
		' per match.
		Me.BeginInvoke(New System.Windows.Forms.MethodInvoker(AddressOf FindNow))
	End Sub

	''' <summary>
	''' Under On Error Resume Next a failing statement is skipped and the search carries on. For
	''' example, a failed date conversion leaves the variable with its earlier value.
	''' </summary>
	Private Sub FindNow()
		On Error Resume Next
		Dim NumSelAccnt As Integer
		Dim CurrAccntFind As String
		Dim CurrFolderFind As String
		Dim TimeAfter As Date, timebefore As Date
		Dim AfterDate As Date, BeforeDate As Date
		Dim FileOpen As System.IO.StreamReader
		Dim DataLin As String, lastDateTime As Date
		Dim strFromFind As String, strToFind As String, strSubjectFind As String, strMsgFind As String
		Dim arrDataCheck() As String
		Dim NumMsginFolder As Integer, Index As Integer, ArrMsghCheck() As String
		Dim TxtBody_Out As String
		Dim supercls As Mail, strEMLName As String, CompressFlag As Boolean = False
		Dim Node1 As TreeNode, arrSubFolder() As String, h As Short
		Dim PrgDia As Integer
		Dim EmlFileFind As String, strEmlTmpPath As String
		Dim Unread As Boolean = False, blSkip As Boolean
		Dim arrHchkF() As String, arrFolder() As String
		Dim t As Integer, w As Integer

		' The sorter is detached so that adding rows triggers no sorting; a new one is attached at
		' the end.
		lvwColumnSorter2 = Nothing
		lvMessages.ListViewItemSorter = Nothing
		NumCurrUnread = 0
		lvMessages.Items.Clear()
		m_bcancel = False
		StatusBar1.Panels(0).Text = ""
		' An empty SelecteFolder means every folder of the selected account is searched.
		CurrFolderFind = SelecteFolder

		strFromFind = LCase(Trim(txtFrom.Text))
		strToFind = LCase(Trim(txtTo.Text))
		strSubjectFind = LCase(Trim(txtSubject.Text))
		strMsgFind = LCase(Trim(txtMessage.Text))
		If DateTimePickerBefore.Checked = True Then
			' The round trip through a short date string drops the time of day, so the date
			' filters compare whole days.
			BeforeDate = CType(DateTimePickerBefore.Value.ToShortDateString(), Date)
		End If
		If DateTimePickerAfter.Checked = True Then
			AfterDate = CType(DateTimePickerAfter.Value.ToShortDateString(), Date)
		End If
		t = 0
		' arrHchkF is 1-based and t counts the stored IDs. Each non-blank line of MsgStatus is
		' taken as an unread message ID and is matched at the unread check below.
		ReDim arrHchkF(0)

		WaitFileToExists(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
		CallNSeeGotQueueMsgStatus(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
		If FileExists(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension) = True Then
			System.Windows.Forms.Application.DoEvents()
			' The reading flag is set before the StreamReader opens the file and cleared after it
			' closes.
			SetFileIsReading(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, True)
			FileOpen = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
			While FileOpen.Peek <> -1
				DataLin = Trim(FileOpen.ReadLine) 'MSGID
				If Trim(DataLin) <> "" Then
					t = t + 1
					ReDim Preserve arrHchkF(t)
					arrHchkF(t) = Trim(DataLin)
				End If
			End While
			FileOpen.Close()
			FileOpen = Nothing
			SetFileIsReading(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, False)
		End If


		NumSelAccnt = 0
		ReDim arrFolder(NumSelAccnt)
		If CurrFolderFind = "" Then
			' The loop finds the tree root whose text equals the selected account name. Only child
			' tags that contain "@" add a folder, namely the part before the first "@": for
			' example, "Inbox@x" yields "Inbox".
			For h = 0 To act_AccntName.GetUpperBound(0) - 1
				Node1 = frmMain1.TreeView1.Nodes.Item(h)
				If Node1.Text = act_AccntName(SelectedAccntPos) Then
					If Not Node1.FirstNode Is Nothing Then
						For Each rootNode1 As TreeNode In Node1.Nodes
							arrSubFolder = Split(rootNode1.Tag, "@")
							Application.DoEvents()
							If arrSubFolder.GetUpperBound(0) > 0 Then
								NumSelAccnt = NumSelAccnt + 1
								ReDim Preserve arrFolder(NumSelAccnt)
								arrFolder(NumSelAccnt) = arrSubFolder(0)
							End If
						Next
					End If
					Exit For
				End If
			Next
		Else
			' When a folder is selected, only that folder is searched, in slot 1.
			NumSelAccnt = NumSelAccnt + 1
			ReDim Preserve arrFolder(NumSelAccnt)
			arrFolder(NumSelAccnt) = CurrFolderFind
		End If

		For w = 1 To NumSelAccnt
			If m_bcancel = True Then Exit For

			NumMsginFolder = 0
			ReDim ArrMsghCheck(NumMsginFolder)
			CurrFolderFind = arrFolder(w)
			' Each folder's files live under startup\UserFolder\account\folder\. The index file
			' there is named after the folder plus g_DataFileExtension.
			strEmlTmpPath = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectedAccntPos) & "\" & CurrFolderFind & "\"
			CurrAccntFind = act_AccntName(SelectedAccntPos) & "\" & CurrFolderFind
			StatusBar1.Panels(0).Text = strSearching & " " & CurrAccntFind & " ..."
			Application.DoEvents()
			WaitFileToExists(strEmlTmpPath & CurrFolderFind & g_DataFileExtension)
			CallNSeeGotQueueFile(strEmlTmpPath & CurrFolderFind & g_DataFileExtension)
			If FileExists(strEmlTmpPath & CurrFolderFind & g_DataFileExtension) = True Then
				' A folder index that is in use ends the whole search and not just this folder, so
				' the buttons are restored here because the end of the method is never reached.
				If CheckFileInUse(strEmlTmpPath & CurrFolderFind & g_DataFileExtension, "Find Message") = True Then
					cmdStop.Enabled = False
					cmdFind.Enabled = True
					cmdNewSearch.Enabled = True
					cmdClose.Enabled = True
					Exit Sub
				End If
				SetFileIsReading(strEmlTmpPath & CurrFolderFind & g_DataFileExtension, True)
				FileOpen = New System.IO.StreamReader(strEmlTmpPath & CurrFolderFind & g_DataFileExtension)
				While FileOpen.Peek <> -1
					NumMsginFolder = NumMsginFolder + 1
					ReDim Preserve ArrMsghCheck(NumMsginFolder)
					ArrMsghCheck(NumMsginFolder) = Trim(FileOpen.ReadLine())
				End While
				FileOpen.Close()
				FileOpen = Nothing
				SetFileIsReading(strEmlTmpPath & CurrFolderFind & g_DataFileExtension, False)

				If NumMsginFolder > 0 Then
					' Index lines are scanned from last to first, and DoEvents keeps the Stop
					' button responsive.
					For Index = NumMsginFolder To 1 Step -1
						Application.DoEvents()
						CompressFlag = False
						' Fields are split on "<~|!>": 0 ID, 1 from, 2 to, 3 date, 4 subject, 5
						' size, 6 attachment flag, 7 passed as Read_In. A line needs at least
						' eight fields to be considered.
						arrDataCheck = Split(ArrMsghCheck(Index), "<~|!>")
						If arrDataCheck.GetUpperBound(0) > 6 Then
							EmlFileFind = ""
							' The plain .eml file takes precedence over .zip, and .zip marks the
							' row as compressed. A line with neither file is never listed.
							If FileExists(strEmlTmpPath & Trim(arrDataCheck(0)) & ".eml") Then
								EmlFileFind = ".eml"
							ElseIf FileExists(strEmlTmpPath & Trim(arrDataCheck(0)) & ".zip") Then
								EmlFileFind = ".zip"
								CompressFlag = True
							End If
							If EmlFileFind <> "" Then
								blSkip = False
								' Each text filter is a case-insensitive substring test, and a
								' blank field fails it. Once blSkip is set, every later check is
								' bypassed.
								If strFromFind <> "" Then
									If Trim(arrDataCheck(1)) <> "" Then
										If InStr(LCase(arrDataCheck(1)), strFromFind) <= 0 Then blSkip = True
									Else
										blSkip = True
									End If
								End If
								If strToFind <> "" And Not blSkip Then
									If Trim(arrDataCheck(2)) <> "" Then
										If InStr(LCase(arrDataCheck(2)), strToFind) <= 0 Then blSkip = True
									Else
										blSkip = True
									End If
								End If
								If strSubjectFind <> "" And Not blSkip Then
									If Trim(arrDataCheck(4)) <> "" Then
										If InStr(LCase(arrDataCheck(4)), strSubjectFind) <= 0 Then blSkip = True
									Else
										blSkip = True
									End If
								End If
								' While either date filter is on, a message whose date cannot be
								' parsed is excluded.
								If (DateTimePickerBefore.Checked Or DateTimePickerAfter.Checked) AndAlso Not IsDate(arrDataCheck(3)) Then blSkip = True
								If DateTimePickerBefore.Checked And Not blSkip Then 'timebefore
									' The message date is converted to UTC and cut to its day.
									' With Before set to the 5th, a message at 01:00 UTC on the
									' 6th gives the 6th, which is later than the 5th, so it is
									' skipped; one on the 5th passes, so both bounds are
									' inclusive.
									timebefore = CType(arrDataCheck(3), Date)
									timebefore = timebefore.ToUniversalTime
									lastDateTime = CType(timebefore.ToShortDateString(), Date)
									If BeforeDate < lastDateTime Then blSkip = True
								End If
								If DateTimePickerAfter.Checked And Not blSkip Then 'Timeafter
									TimeAfter = CType(arrDataCheck(3), Date)
									TimeAfter = TimeAfter.ToUniversalTime
									lastDateTime = CType(TimeAfter.ToShortDateString, Date)
									If AfterDate > lastDateTime Then blSkip = True
								End If
								If CheckBoxAttachment.Checked And Not blSkip Then
									' An attachment field of "0" means none, and any other value
									' passes.
									If Trim(arrDataCheck(6)) <> "0" Then
									Else
										blSkip = True
									End If
								End If
								' The body test comes last because it loads the whole message.
								If strMsgFind <> "" And Not blSkip Then
									supercls = New Mail("YOUR-EAGETMAIL-LICENSE-CODE")
									strEMLName = strEmlTmpPath & Trim(arrDataCheck(0)) & ".eml"
									Dim blDelFile As Boolean = False
									If FileExists(strEMLName) = False Then
										Dim CompressFile As String = strEmlTmpPath & Trim(arrDataCheck(0)) & ".zip"
										If FileExists(CompressFile) Then
											Dim strTmpPath As String
											strTmpPath = Application.StartupPath & "\TempEml"
											If FolderExists(strTmpPath) = False Then MkDir(strTmpPath)
											strTmpPath = strTmpPath & "\EmlFind"
											If FolderExists(strTmpPath) = False Then MkDir(strTmpPath)
											' The .zip is extracted with g_LoginPass into
											' TempEml\EmlFind. Only a return of 1 counts as
											' success, and in that case the extracted copy is
											' wiped with STWipe after it is read.
											Dim retUnCompress As System.Int16 = extractfileTo(CompressFile, g_LoginPass, strTmpPath)
											If retUnCompress = 1 Then
												blDelFile = True
												strEMLName = strTmpPath & "\" & Trim(arrDataCheck(0)) & ".eml"
											End If
										End If
									End If
									If FileExists(strEMLName) = True Then
										supercls.Load(strEMLName, False)
										' Only the plain-text body is searched, lowercased to
										' match strMsgFind.
										TxtBody_Out = LCase(supercls.TextBody)
										If Trim(TxtBody_Out) <> "" Then
											If InStr(TxtBody_Out, strMsgFind) <= 0 Then blSkip = True
										Else
											blSkip = True
										End If
										supercls.Clear()
										supercls = Nothing
										If blDelFile = True Then STWipe(strEMLName)
									Else
										blSkip = True
									End If
								End If
								If Not blSkip Then
									Unread = False
									' This is a linear search through the unread IDs, and setting
									' PrgDia to t + 1 ends it at the first hit. NumCurrUnread
									' counts unread messages among the matches.
									For PrgDia = 1 To t
										If Trim(arrDataCheck(0)) = arrHchkF(PrgDia) Then
											NumCurrUnread = NumCurrUnread + 1
											Unread = True
											PrgDia = t + 1
										End If
									Next
									' Cancelling leaves the message loop here, and the folder loop
									' checks m_bcancel again before the next folder.
									If m_bcancel = True Then Exit For
									LVAddAll(arrDataCheck(1), arrDataCheck(4), arrDataCheck(3), arrDataCheck(5), arrDataCheck(0), arrDataCheck(1), arrDataCheck(2), arrDataCheck(7), arrDataCheck(6), Unread, CurrFolderFind, CompressFlag)
								End If
							End If
						End If
					Next
				End If
			End If

		Next

		StatusBar1.Panels(0).Text = lvMessages.Items.Count & " " & strMessageCaption & ", " & NumCurrUnread & " " & strUnread
		lvwColumnSorter2 = New ListViewColumnSorter
		lvMessages.ListViewItemSorter = lvwColumnSorter2

		cmdStop.Enabled = False
		cmdFind.Enabled = True
		cmdNewSearch.Enabled = True
		cmdClose.Enabled = True

	End Sub

	''' <summary>
	''' The row's own text is empty, so the subitems land in columns 1 to 12: from, subject, UTC
	''' date, size, ID, from, to, read, attachment 1/0, sortable date, size key and folder.
	''' lvMessages_ColumnClick sorts on columns 10 and 11.
	''' </summary>
	Private Sub LVAddAll(ByVal From_In As String, ByVal Subject_In As String, ByVal Date_In As String, ByVal Size_In As String, ByVal EmlID_in As String, ByVal From1_In As String, ByVal To1_In As String, ByVal Read_In As String, ByVal Attach_In As String, ByVal UnRead_In As Boolean, ByVal CurrFolderFind_In As String, ByVal CompressFlag As Boolean)
		On Error Resume Next
		Dim lstV As System.Windows.Forms.ListViewItem
		lstV = New System.Windows.Forms.ListViewItem
		Dim PosNum As Integer, StrDate As String, strdate1 As String, timeNow As Date
		Dim retFont As System.Drawing.Font, strAddString As String
		Dim ZoneMinutes As Integer

		' A "+" or "-" after the second character is taken as the zone offset. Text from it onward
		' is replaced by " GMT", so "10:00:00 +0200" parses as "10:00:00 GMT". The offset is
		' then taken off.
		PosNum = InStr(Date_In, "+")
		' "-" is searched only when "+" is missing or in position 1, and an offset is used only
		' when its sign is beyond position 2.
		If PosNum < 2 Then PosNum = InStr(Date_In, "-")
		If PosNum > 2 Then
			StrDate = Microsoft.VisualBasic.Left(Date_In, PosNum - 1) & " GMT"
			' The hours and minutes follow the sign: "+0530" gives 5 * 60 + 30 = 330 minutes, and
			' a "-" sign makes the value negative.
			ZoneMinutes = Val(Mid(Date_In, PosNum + 1, 2)) * 60 + Val(Mid(Date_In, PosNum + 3, 2))
			If Mid(Date_In, PosNum, 1) = "-" Then ZoneMinutes = -ZoneMinutes
		Else
			StrDate = Date_In
		End If
		timeNow = CType(StrDate, Date)
		timeNow = timeNow.AddMinutes(-ZoneMinutes)
		lstV.SubItems.Add(From_In)
		lstV.SubItems.Add(Subject_In)
		lstV.SubItems.Add(timeNow.ToUniversalTime.ToString)
		lstV.SubItems.Add(Size_In)
		lstV.SubItems.Add(EmlID_in)
		lstV.SubItems.Add(From1_In)
		lstV.SubItems.Add(To1_In)

		If UnRead_In = True Then
			lstV.ImageIndex = 1
			' Unread rows get image 1 and a bold font, while read rows get image 2.
			retFont = New System.Drawing.Font(DEFAULT_FONT, 8, System.Drawing.FontStyle.Bold)
			lstV.Font = retFont
			retFont = Nothing
		Else
			lstV.ImageIndex = 2
		End If
		lstV.SubItems.Add(Read_In)
		If Trim(Attach_In) <> "0" Then
			' State image 0 marks rows that have an attachment.
			lstV.StateImageIndex = 0
			lstV.SubItems.Add("1")
		Else
			lstV.SubItems.Add("0")
		End If

		' The yyyy-MM-dd HH:mm:ss text sorts correctly as a plain string.
		strdate1 = Format(timeNow.ToUniversalTime, "yyyy-MM-dd") & " " & Format(timeNow.ToUniversalTime, "HH:mm:ss")
		lstV.SubItems.Add(strdate1)
		strAddString = Trim(Size_In)
		' The length prefix makes text order follow numeric order: "999" becomes "3999" and "1000"
		' becomes "41000", and "3999" sorts first.
		strAddString = Len(strAddString) & strAddString
		lstV.SubItems.Add(strAddString)
		lstV.SubItems.Add(CurrFolderFind_In)

		' Rows whose message is stored as .zip are drawn in blue.
		If CompressFlag = True Then lstV.ForeColor = System.Drawing.Color.Blue
		lvMessages.Items.Add(lstV)

	End Sub


	Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
		m_bcancel = True
	End Sub

	Private Sub cmdNewSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewSearch.Click
		On Error Resume Next
		Dim TimeA As Date, Timeb As Date
		TimeA = CType(DateTimePickerAfter.Value.ToShortDateString, Date)
		Timeb = CType(DateTimePickerBefore.Value.ToShortDateString, Date)
		' A picker is reset only when its date is not today; its check box is cleared below in
		' either case.
		If Today.Month <> TimeA.Month Or Today.Day <> TimeA.Day Or Today.Year <> TimeA.Year Then DateTimePickerAfter.ResetText()
		If Today.Month <> Timeb.Month Or Today.Day <> Timeb.Day Or Today.Year <> Timeb.Year Then DateTimePickerBefore.ResetText()
		txtFrom.Text = ""
		txtTo.Text = ""
		txtSubject.Text = ""
		txtMessage.Text = ""
		CheckBoxAttachment.Checked = False
		lvMessages.Items.Clear()
		StatusBar1.Panels(0).Text = ""
		DateTimePickerAfter.Checked = False
		DateTimePickerBefore.Checked = False
		txtFrom.Focus()

	End Sub


	''' <summary>
	''' Clicks on column 3 (date) and column 4 (size) sort on their hidden key columns 10 and 11.
	''' Clicking the current column again toggles the order, and a new column starts ascending.
	''' While a search is running the sorter is Nothing, and the resulting exception is shown in a
	''' message box.
	''' </summary>
	Private Sub lvMessages_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvMessages.ColumnClick
		Try
			Dim s_Temp_Tag As Integer
			Select Case e.Column
				Case 4
					s_Temp_Tag = 11
				Case 3
					s_Temp_Tag = 10
				Case Else
					s_Temp_Tag = e.Column
			End Select
			If s_Temp_Tag = lvwColumnSorter2.SortColumn Then
				If (lvwColumnSorter2.Order = SortOrder.Ascending) Then
					lvwColumnSorter2.Order = SortOrder.Descending
				Else
					lvwColumnSorter2.Order = SortOrder.Ascending
				End If
			Else
				lvwColumnSorter2.SortColumn = s_Temp_Tag
				lvwColumnSorter2.Order = SortOrder.Ascending
			End If

			lvMessages.Sort()
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
		End Try

	End Sub
End Class
