Partial Public Class frmFindMsg
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Recomputes which context menu entries are enabled from the current selection each time the
	''' menu opens. Entries 7 and 8 depend on the mix of bold and normal rows, and entries 3 to 5
	''' depend on how many rows are selected. Any exception is shown in a message box and is not
	''' passed on.
	''' </summary>
	Private Sub ContextMenuLV_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuLV.Popup
		Dim unread As Long
		Dim read As Long
		Dim theItem As ListViewItem

		Try
			' In trial mode entries 7 and 8 stay disabled whatever is selected, but entries 3 to 5
			' are still set below.
			If boolTrial = True Then
				ContextMenuLV.MenuItems(7).Enabled = False
				ContextMenuLV.MenuItems(8).Enabled = False
			Else
				' Bold rows are counted as unread and all others as read. For example, two bold
				' rows and one normal row give unread=2 and read=1, so both entries are enabled.
				' With no selection both counts stay 0 and both entries are disabled.
				For Each theItem In Me.lvMessages.SelectedItems
					If theItem.Font.Bold = True Then
						unread += 1
					Else
						read += 1
					End If
				Next
				If unread > 0 Then
					ContextMenuLV.MenuItems(7).Enabled = True
				Else
					ContextMenuLV.MenuItems(7).Enabled = False
				End If

				If read > 0 Then
					ContextMenuLV.MenuItems(8).Enabled = True
				Else
					ContextMenuLV.MenuItems(8).Enabled = False
				End If
			End If

			' Entries 3 to 5 act on a single message, so they are disabled for zero or several
			' selected rows.
			If lvMessages.SelectedItems.Count = 1 Then
				ContextMenuLV.MenuItems(3).Enabled = True
				ContextMenuLV.MenuItems(4).Enabled = True
				ContextMenuLV.MenuItems(5).Enabled = True
			Else
				ContextMenuLV.MenuItems(3).Enabled = False
				ContextMenuLV.MenuItems(4).Enabled = False
				ContextMenuLV.MenuItems(5).Enabled = False
			End If
		Catch ex As Exception
			MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-ContextMenuLV_Popup")
		End Try
	End Sub

	''' <summary>
	''' Opening from the menu reuses the double-click path, so both gestures behave the same way.
	''' </summary>
	Private Sub CMenuItemOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemOpen.Click
		LVDoubleClick()
	End Sub

	''' <summary>
	''' Passes the trimmed subitems 12, 5 and 3 of the one selected row to ReplyMail in "reply"
	''' mode. MoveMail uses subitem 12 as the source folder name and subitem 5 as the message id and
	''' file base name.
	''' </summary>
	Private Sub CMenuItemReply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemReply.Click
		Dim theItem As ListViewItem

		' On Error Resume Next makes a missing subitem or a failing ReplyMail end silently, with
		' no message to the user.
		On Error Resume Next

		' The loop body runs at most once because of the single-selection check; the loop only
		' gives access to that one item.
		If lvMessages.SelectedItems.Count = 1 Then
			For Each theItem In Me.lvMessages.SelectedItems
				ReplyMail("reply", Trim(theItem.SubItems(12).Text), Trim(theItem.SubItems(5).Text), Trim(theItem.SubItems(3).Text))
			Next
		End If
	End Sub

	''' <summary>
	''' Same as reply, but passes mode "replyall".
	''' </summary>
	Private Sub CMenuItemReplyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemReplyAll.Click
		Dim theItem As ListViewItem

		On Error Resume Next
		If lvMessages.SelectedItems.Count = 1 Then
			For Each theItem In Me.lvMessages.SelectedItems
				ReplyMail("replyall", Trim(theItem.SubItems(12).Text), Trim(theItem.SubItems(5).Text), Trim(theItem.SubItems(3).Text))
			Next
		End If
	End Sub

	''' <summary>
	''' Same as reply, but passes mode "forward".
	''' </summary>
	Private Sub CMenuItemForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemForward.Click
		Dim theItem As ListViewItem

		On Error Resume Next

		If lvMessages.SelectedItems.Count = 1 Then
			For Each theItem In Me.lvMessages.SelectedItems
				ReplyMail("forward", Trim(theItem.SubItems(12).Text), Trim(theItem.SubItems(5).Text), Trim(theItem.SubItems(3).Text))
			Next
		End If
	End Sub

	''' <summary>
	''' DropNodeTag has the form "folder@accountIndex". For each distinct source folder of the
	''' selected rows, the method reads that folder's index file and moves the matching .eml or .zip
	''' files into the target folder. It then queues the index changes for the target and the
	''' source, processes those queues, and updates the unread counts, the list of the main window
	''' and its selection.
	''' </summary>
	Public Function MoveMail(ByVal DropNodeTag As String)
		Dim rFileName As String
		Dim wFileName As String
		Dim wqFileName As String
		Dim msgTemp As String()
		Dim accntPos As Integer
		Dim iCount As Integer
		Dim accntFrom As String
		Dim idAccnt() As String
		Dim accntFrom1 As String
		Dim uboundstt As Integer
		Dim strStatus() As String
		Dim x As Integer
		Dim fPath As String
		Dim accntPos1 As Integer
		Dim y As Integer
		Dim idfrom() As String
		Dim idto() As String
		Dim fFound As Boolean
		Dim uboundfolder As Integer
		Dim liststr() As String
		Dim rForFile As System.IO.StreamReader
		Dim lineFr As String
		Dim boolFileInWrite As Boolean
		Dim fIN_qFileName As String
		Dim wwFolder As String
		Dim boolMoveFolder As Boolean
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim tempExts As String
		Dim boolExts As Boolean
		Dim boolReadFile As Boolean
		Dim boolWriteFile As Boolean
		Dim boolSelectFirstItem As Boolean
		Dim fOUT_qStrm As System.IO.StreamWriter
		Dim fIN_qStrm As System.IO.StreamWriter
		Dim lineItem() As String
		Dim ex As Exception
		Dim boolIdxFound As Boolean
		Dim idxtemp As Integer
		Dim mtrash As Integer
		Dim z As Integer
		Dim theitem As ListViewItem
		Dim boolISItemFound As Boolean

		' Nothing happens when this list is empty or the tag has no "@" part. For example,
		' "Work@2" splits into two parts, so the upper bound is 1 and the move proceeds.
		If lvMessages.Items.Count >= 1 Then
			msgTemp = Split(DropNodeTag, "@")
			If msgTemp.GetUpperBound(0) >= 1 Then
				z = -1
				boolSelectFirstItem = False
				' The main window stays disabled while files and indexes are rewritten. It is
				' enabled again both at the end of the Try block and after it.
				frmMain1.Enabled = False
				uboundfolder = 0
				boolFileInWrite = False
				boolReadFile = False

				Try
					' kita perlu load MsgStatus to find out message status
					uboundstt = 0
					' strStatus is 1-based: slot 0 stays empty and uboundstt counts the stored
					' ids. Only non-blank trimmed lines are kept.
					ReDim strStatus(0)
					ModMail.WaitFileToExists(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
					CallNSeeGotQueueMsgStatus(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
					If FileExists(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension) Then
						' If the status file is busy, Exit Try abandons the whole move and control
						' jumps to the cleanup after the Try block.
						If CheckFileInUse(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, "FindMsg-MoveMail-MsgStatus") Then Exit Try

						Application.DoEvents()
						ModMail.SetFileIsReading(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, True)
						rForFile = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension)
						While rForFile.Peek <> -1
							lineFr = Trim(rForFile.ReadLine())
							If Trim(lineFr) <> "" Then
								uboundstt += 1
								ReDim Preserve strStatus(uboundstt)
								strStatus(uboundstt) = Trim(lineFr)
							End If
						End While
						rForFile.Close()
						rForFile = Nothing
						ModMail.SetFileIsReading(Application.StartupPath & "\" & UserFolder & "\MsgStatus" & g_DataFileExtension, False)
					End If

					' idto holds each distinct subitem 12 value once. idfrom and idAccnt hold one
					' entry per selected row, paired by index, and all three arrays are 1-based.
					' For example, rows from folders A, A and B give x=2 and y=3.
					x = 0
					ReDim idto(x)

					y = 0
					ReDim idfrom(y)
					For Each theitem In Me.lvMessages.SelectedItems
						boolISItemFound = False
						For i = 1 To x
							If idto(i) = Trim(theitem.SubItems(12).Text) Then
								boolISItemFound = True
								Exit For
							End If
						Next

						If boolISItemFound = False Then
							'take as unique value
							x += 1
							ReDim Preserve idto(x)
							idto(x) = Trim(theitem.SubItems(12).Text)
						End If

						y += 1
						ReDim Preserve idfrom(y)
						ReDim Preserve idAccnt(y)

						idfrom(y) = Trim(theitem.SubItems(5).Text)
						idAccnt(y) = Trim(theitem.SubItems(12).Text)
					Next

					iCount = 0
					ProgressBarShowMail.Maximum = y
					ProgressBarShowMail.Value = 1
					ProgressBarShowMail.Visible = True

					' msgTemp(0) is the target folder and msgTemp(1) the account index. A
					' non-numeric index makes CInt throw, which lands in the outer Catch.
					' wFileName is the target's index file, named after the folder and placed
					' inside it.
					accntFrom = msgTemp(0)
					accntPos = CInt(msgTemp(1))
					wFileName = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(accntPos) & "\" & accntFrom & "\" & accntFrom & g_DataFileExtension
					wwFolder = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(accntPos) & "\" & accntFrom & "\"

					For j = 1 To x
						accntFrom1 = idto(j)
						' Every source folder is resolved under the account SelectedAccntPos. A
						' source folder equal to the target in the same account is skipped, so its
						' rows are left where they are.
						accntPos1 = SelectedAccntPos '2003-07-14
						If accntFrom = accntFrom1 And accntPos1 = accntPos Then Continue For 'jump

						' ubound of original message body
						uboundfolder = 0

						' array holder for removed file
						ReDim liststr(uboundfolder)
						' liststr is reset for each source folder and is 1-based; uboundfolder
						' counts the lines read from that folder's index file.
						rFileName = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(accntPos1) & "\" & accntFrom1 & "\" & accntFrom1 & g_DataFileExtension
						fPath = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(accntPos1) & "\" & accntFrom1 & "\"

						ModMail.WaitFileToExists(rFileName)
						If FileExists(rFileName) Then
							' If the source index is busy, Exit Try also abandons the remaining
							' source folders.
							If CheckFileInUse(rFileName, "MoveMail") Then Exit Try
							' When CheckSetFileInUse returns True, moved ids go to a "QueDel"
							' queue for the source. When it returns False, the source is flagged
							' for freeing, and the lines that stay go to a "Rep" file that is
							' later combined back. boolMoveFolder follows the same pattern for the
							' target.
							boolWriteFile = CheckSetFileInUse(rFileName)
							If Not boolWriteFile Then boolFileInWrite = True
							boolMoveFolder = CheckSetFileInUse(wFileName)
							If Not boolMoveFolder Then boolReadFile = True

							ModMail.SetFileIsReading(rFileName, True)

							rForFile = New System.IO.StreamReader(rFileName)
							While rForFile.Peek <> -1
								uboundfolder += 1
								ReDim Preserve liststr(uboundfolder)
								liststr(uboundfolder) = Trim(rForFile.ReadLine())
							End While
							rForFile.Close()
							rForFile = Nothing
							ModMail.SetFileIsReading(rFileName, False)

							' remove if there is more than record
							If uboundfolder > 0 Then

								' meaning kita jarang check strComsID = UIDL From MsgStatus
								' Cause logic if move must be successful and jarang di baca
								If CheckFileInUse(wFileName, "MoveMail") Then Exit Try

								If boolWriteFile Then
									wqFileName = GetValidQueueFile(rFileName, "QueDel")
								Else
									wqFileName = GetValidQueueFile(rFileName, "Rep")
								End If

								' The target always gets a "QueAdd" queue that holds the full
								' index lines of the moved messages. Both writers overwrite any
								' existing file.
								fIN_qFileName = GetValidQueueFile(wFileName, "QueAdd")
								fIN_qStrm = New System.IO.StreamWriter(fIN_qFileName, False)

								fOUT_qStrm = New System.IO.StreamWriter(wqFileName, False)

								For i = 1 To uboundfolder
									Application.DoEvents()
									' Fields are separated by "<~|!>". Only lines with at least
									' eight fields are handled, because fields 0 to 7 feed LVAdd;
									' shorter lines are written to neither queue.
									lineItem = Split(liststr(i), "<~|!>")

									If lineItem.GetUpperBound(0) > 6 Then
										' A line matches only when both its id (field 0) and the
										' current source folder equal a selected row's pair, so
										' equal ids in other folders are not moved.
										fFound = False
										For k = 1 To y
											If Trim(lineItem(0)) = Trim(idfrom(k)) And accntFrom1 = idAccnt(k) Then
												fFound = True
												Exit For
											End If
										Next

										' .eml is checked before .zip, and boolExts marks the zip
										' form for LVAdd. A line with neither file goes to neither
										' queue.
										tempExts = ""
										boolExts = False
										If FileExists(fPath & Trim(lineItem(0)) & ".eml") = True Then
											tempExts = ".eml"
										ElseIf FileExists(fPath & Trim(lineItem(0)) & ".zip") = True Then
											tempExts = ".zip"
											boolExts = True
										End If

										If fFound = True And tempExts <> "" Then
											' physically kita copy file from here to there
											Try
												' A failed File.Move is only reported. The existence
												' check that follows then decides whether the line
												' counts as moved.
												System.IO.File.Move(fPath & Trim(lineItem(0)) & tempExts, wwFolder & Trim(lineItem(0)) & tempExts)
											Catch ex
												MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-MoveMail")
											End Try

											' On success the full line goes to the target queue,
											' and in QueDel mode the id goes to the source delete
											' queue. In rewrite mode the line is left out of the
											' Rep file, which removes it from the source.
											If FileExists(wwFolder & Trim(lineItem(0)) & tempExts) = True Then
												fIN_qStrm.WriteLine(liststr(i))
												If boolWriteFile = True Then
													fOUT_qStrm.WriteLine(Trim(lineItem(0)))
												End If

												' Finds the first row of this form with the same id,
												' adjusts the counters and the main window, removes
												' the row and stops.
												For Each theitem In Me.lvMessages.SelectedItems
													If Trim(lineItem(0)) = theitem.SubItems(5).Text Then
														' NumCurrUnread is decreased for bold rows so the
														' status bar count stays correct.
														If theitem.Font.Bold = True Then
															NumCurrUnread = NumCurrUnread - 1
														End If
														boolIdxFound = False
														' Setting idxtemp past uboundstt ends the search the
														' same way Exit For would.
														For idxtemp = 1 To uboundstt
															If Trim(lineItem(0)) = strStatus(idxtemp) Then
																boolIdxFound = True
																idxtemp = uboundstt + 1
															End If
														Next

														' For an id found in the status list, the source
														' folder's tree count is updated with False and the
														' target's with True.
														If boolIdxFound = True Then
															frmMain1.UpdateUnreadTV(accntFrom1, accntPos1, False)
															frmMain1.UpdateUnreadTV(accntFrom, accntPos, True)
														End If
														' If the main window shows the target folder, the
														' message is added to its list. If it shows the
														' source folder, the matching row is removed there,
														' with SkipShowMsg set first. z records that index
														' only when the removed row was the message
														' currently shown.
														If DropNodeTag = frmMain1.TreeView1.SelectedNode.Tag Then
															'jangan kalo ga jadi pindah
															frmMain1.LVAdd(lineItem(1), lineItem(4), lineItem(3), lineItem(5), lineItem(0), lineItem(1), lineItem(2), lineItem(7), lineItem(6), boolIdxFound, boolExts)
															If frmMain1.lvMessages.Items.Count = 1 Then boolSelectFirstItem = True
														ElseIf accntFrom1 & "@" & CStr(accntPos1) = frmMain1.TreeView1.SelectedNode.Tag Then
															For mtrash = 0 To frmMain1.lvMessages.Items.Count - 1
																If Trim(lineItem(0)) = Trim(frmMain1.lvMessages.Items(mtrash).SubItems(5).Text) Then
																	frmMain1.SkipShowMsg = True
																	frmMain1.lvMessages.Items(mtrash).Remove()
																	If Trim(lineItem(0)) = Trim(frmMain1.g_FileID) Then
																		z = mtrash
																	End If
																	Exit For
																End If
															Next
														End If
														theitem.Remove()
														Exit For
													End If
												Next
											ElseIf boolWriteFile = False Then
												fOUT_qStrm.WriteLine(liststr(i))
											End If
											Application.DoEvents()
											' The check keeps the progress value within Maximum,
											' which was set to the selection count.
											iCount += 1
											If iCount <= ProgressBarShowMail.Maximum Then ProgressBarShowMail.Value = iCount
										ElseIf tempExts <> "" = True Then
											'bukan individual unreaded mail
											If boolWriteFile = False Then
												fOUT_qStrm.WriteLine(liststr(i))
											End If
										End If
									End If
								Next

								' "Done." ends each queue file. The target queue always gets it;
								' the source queue gets it only in QueDel mode.
								If boolWriteFile = True Then
									fOUT_qStrm.WriteLine("Done.")
								End If

								fIN_qStrm.WriteLine("Done.")

								fOUT_qStrm.Close()
								fOUT_qStrm = Nothing

								fIN_qStrm.Close()
								fIN_qStrm = Nothing

								' In QueDel mode the source is checked again, and its queue is
								' processed and the file freed only if that second call returns
								' False. In rewrite mode the Rep file is combined into the source,
								' which is then freed.
								If boolWriteFile = True Then
									boolWriteFile = CheckSetFileInUse(rFileName)
									If Not boolWriteFile Then
										Try
											boolFileInWrite = True
											QueueDatFileProcess(rFileName)
										Catch ex
											MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-MoveMail")
										End Try
										FreeFileInUse(rFileName)
										boolFileInWrite = False
									End If
								Else
									Try
										CombineQueueDatFile(rFileName, wqFileName)
									Catch ex
										MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-MoveMail")
									End Try
									FreeFileInUse(rFileName)
									boolFileInWrite = False
								End If

								' The target's queue is processed right away if the first check
								' returned False, otherwise only if a second check now returns
								' False.
								If boolMoveFolder = True Then
									boolMoveFolder = CheckSetFileInUse(wFileName)
									If Not boolMoveFolder Then
										Try
											boolReadFile = True
											QueueDatFileProcess(wFileName)
										Catch ex
											MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-MoveMail")
										End Try
										FreeFileInUse(wFileName)
										boolReadFile = False
									End If
								Else
									Try
										QueueDatFileProcess(wFileName)
									Catch ex
										MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-MoveMail")
									End Try
									FreeFileInUse(wFileName)
									boolReadFile = False
								End If
							Else
								' With an empty source index nothing is queued; only files flagged
								' by the first checks are freed.
								If boolWriteFile = False Then
									FreeFileInUse(rFileName)
									boolFileInWrite = False
								End If
								If boolMoveFolder = False Then
									FreeFileInUse(wFileName)
									boolReadFile = False
								End If
							End If
							' Refreshes the unread display for both the source and the target
							' after each source folder.
							frmMain1.ShowIndividuUnread(accntFrom1, accntPos1)
							frmMain1.ShowIndividuUnread(accntFrom, accntPos)
						End If
					Next

					StatusBar1.Panels(0).Text = CStr(lvMessages.Items.Count) & " " & strMessageCaption & ", " & CStr(NumCurrUnread) & " " & strUnread
					ProgressBarShowMail.Value = 0
					ProgressBarShowMail.Visible = False

					frmMain1.Enabled = True

					' If a message was added to an empty list, its first row is selected.
					' Otherwise the row now at z is selected, or z-1 when z is past the end. For
					' example, with 5 rows, removing index 4 leaves 4 rows, so z-1=3 is the last
					' index and row 3 is selected. An empty list clears the viewer fields.
					If boolSelectFirstItem = True Then
						'dah random bisa lebih dari 1 nambah terus
						frmMain1.lvMessages.Items(0).Selected = True
					ElseIf z > -1 Then
						If frmMain1.lvMessages.Items.Count > 0 Then
							If z > 0 Then
								If z - 1 = frmMain1.lvMessages.Items.Count - 1 Then
									frmMain1.lvMessages.Items(z - 1).Selected = True
								Else
									frmMain1.lvMessages.Items(z).Selected = True
								End If
							ElseIf z = 0 Then
								frmMain1.lvMessages.Items(z).Selected = True
							End If
						Else
							frmMain1.HtmlMail.Navigate("about:blank")
							frmMain1.ListViewAttach.Items.Clear()
							frmMain1.txtFrom.Text = ""
							frmMain1.txtTo.Text = ""
							frmMain1.txtSub.Text = ""
							frmMain1.txtCc.Text = ""
							frmMain1.lblAttachment.Text = ""
						End If
					End If
				Catch ex
					' Closes any open writers and frees whichever files are still flagged before
					' reporting the error.
					If fIN_qStrm IsNot Nothing Then fIN_qStrm.Close()
					If fOUT_qStrm IsNot Nothing Then fOUT_qStrm.Close()
					If boolFileInWrite = True Then
						FreeFileInUse(rFileName)
						boolFileInWrite = False
					End If
					If boolReadFile = True Then
						FreeFileInUse(wFileName)
						boolReadFile = False
					End If
					MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-MoveMail")
				End Try

				' Runs after normal completion, after Exit Try and after the Catch, so flagged
				' files are freed, the progress bar is hidden and the main window is re-enabled in
				' each case.
				If boolFileInWrite = True Then
					FreeFileInUse(rFileName)
					boolFileInWrite = False
				End If
				If boolReadFile = True Then
					FreeFileInUse(wFileName)
					boolReadFile = False
				End If

				StatusBar1.Panels(0).Text = CStr(lvMessages.Items.Count) & " " & strMessageCaption & ", " & CStr(NumCurrUnread) & " " & strUnread
				ProgressBarShowMail.Value = 0
				ProgressBarShowMail.Visible = False
				If frmMain1.Enabled = False Then frmMain1.Enabled = True
			End If
		End If
	End Function

	''' <summary>
	''' g_MoveFolderSelect is cleared before the dialog, so a cancelled dialog leaves it empty and
	''' nothing is moved. The list is disabled during the move and re-enabled even after an error.
	''' </summary>
	Private Sub CMenuItemMoveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemMoveTo.Click
		Me.lvMessages.Enabled = False
		Try
			g_MoveFolderSelect = ""
			Dim itfrm As New frmChoseMoveFolder
			itfrm.ShowDialog()
			itfrm.Dispose()
			If g_MoveFolderSelect <> "" Then
				ProgressBarShowMail.Maximum = Me.lvMessages.SelectedItems.Count
				ProgressBarShowMail.Value = 1
				ProgressBarShowMail.Visible = True
				UpdateLVStatus()
				MoveMail(g_MoveFolderSelect)
			End If
		Catch ex As Exception
			MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmFindMsg-CMenuItemMoveTo_Click")

		End Try

		Me.lvMessages.Enabled = True
	End Sub

	Private Sub frmFindMsg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		Dim sbPosition As Point

		' Places the progress bar over the first status bar panel, 4 pixels below the bar's top
		' edge and as wide as that panel.
		sbPosition = New Point(Me.StatusBar1.Location.X, Me.StatusBar1.Location.Y + 4)
		ProgressBarShowMail.Location = sbPosition
		ProgressBarShowMail.Width = StatusBar1.Panels(0).Width
	End Sub

	Private Sub CMenuItemDeleteMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItemDeleteMail.Click
		Me.lvMessages.Enabled = False
		' delete take two step kalo deleteimmediately move to trash folder
		ProgressBarShowMail.Maximum = Me.lvMessages.SelectedItems.Count
		ProgressBarShowMail.Value = 1
		ProgressBarShowMail.Visible = True
		UpdateLVStatus()
		' First moves the selection into FolderName(3) of the current account. Rows still selected
		' afterwards, such as rows already in that folder, which MoveMail skips, lead to a
		' permanent-delete confirmation and then DeleteTrash.
		MoveMail(FolderName(3) & "@" & CStr(SelectedAccntPos))

		If lvMessages.SelectedItems.Count > 0 Then
			Dim msgDeleteSelectedMail As String
			' Uses LoadAString(558) unless it is blank, and the built-in English prompt otherwise.
			' Answering No re-enables the list and stops.
			If Trim(LoadAString(558)) <> "" Then
				msgDeleteSelectedMail = LoadAString(558)
			Else
				msgDeleteSelectedMail = "WAIT! Are you sure you want to permanently delete the selected mail?"
			End If

			If MessageBox.Show(msgDeleteSelectedMail, g_OEMProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
				Me.lvMessages.Enabled = True
				Exit Sub
			End If

			Call DeleteTrash()
		End If
		Me.lvMessages.Enabled = True
	End Sub

	Private Sub frmFindMsg_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
		' Clears the shared frmFindMsg1 reference once this form has closed.
		frmFindMsg1 = Nothing
	End Sub
End Class
