' Sets localized captions and fonts on load, then starts a timer whose first tick turns it off and
' adds one link label per account name to a panel, each stacked below the previous control.
' Clicking a label opens a modal filter dialog for that account. The label's Tag carries the
' account's array index and its Text carries the name.
Option Strict Off
Option Explicit On
Public Class frmMsgFilterMain
	Inherits System.Windows.Forms.Form
	Dim ControlPos As Integer = 0
	Dim topPos As Integer = 5
	
	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		On Error Resume Next
		Timer1.Enabled = False
		Dim i As Integer
		
		' The loop starts at index 1, so element 0 of act_AccntName is never shown, and an upper
		' bound of 0 adds no labels.
		For i = 1 To act_AccntName.GetUpperBound(0)
			AddLinkRec(act_AccntName(i), i)
		Next 
		
	End Sub
	Private Sub AddLinkRec(ByVal AccntName_In As String, ByVal AccntPos_In As Integer)
		On Error Resume Next
		Dim MyLinkLbl As System.Windows.Forms.LinkLabel
		Dim MyCtl As System.Windows.Forms.Control
		
		' ControlPos keeps counting across calls, so each label gets a distinct name.
		ControlPos = ControlPos + 1
		
		topPos = 5
		
		' Leaves topPos 5 pixels below the last control in the panel's collection. With an empty
		' panel it stays 5.
		For Each MyCtl In Me.Panel1.Controls
			topPos = MyCtl.Top + MyCtl.Height + 5
		Next MyCtl
		MyLinkLbl = New System.Windows.Forms.LinkLabel
		With MyLinkLbl
			.Name = "lnkLblEdt" + CStr(ControlPos)
			.Text = AccntName_In
			.Tag = CStr(AccntPos_In)
			.AutoSize = True
			.Top = CInt(topPos)
			.Height = 50
			.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
			.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
			.Left = CInt(10)
			AddHandler .LinkClicked, AddressOf LinkLabelMove_LinkClicked
			Me.Panel1.Controls.Add(MyLinkLbl)
		End With
		
	End Sub
	Private Sub LinkLabelMove_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
		On Error Resume Next
		Dim oLabel As System.Windows.Forms.LinkLabel
		Dim MsgFilter As frmMsgFilter
		
		oLabel = CType(sender, System.Windows.Forms.LinkLabel)
		
		MsgFilter = New frmMsgFilter
		' Tag holds the index as a string, so CInt turns it back into the position.
		MsgFilter.SelectAccntPos = CInt(oLabel.Tag)
		MsgFilter.txtAccountName.Text = oLabel.Text
		
		
		MsgFilter.ShowDialog()
		' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
		MsgFilter.Dispose()
	End Sub
	
	Private Sub frmMsgFilterMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		LoadCaption()
		Timer1.Enabled = True
	End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
	Private Sub LoadCaption()
		On Error Resume Next
		' Each caption is replaced only when its loaded string is nonblank, so otherwise the
		' designer text stays.
		If Trim(LoadAString(764)) <> "" Then
			Me.Text = LoadAString(764)
		End If
		If Trim(LoadAString(765)) <> "" Then
			Me.lbTitle.Text = LoadAString(765)
		End If
		
        If Trim(LoadAString(236)) <> "" Then
            Me.cmdClose.Text = LoadAString(236)
        End If

		' Language ids 0804 and 0404 get size-9 fonts, and all others get size 8.
		Select Case szLangid
			Case "0804", "0404"
				Me.lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
				Me.cmdClose.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Regular)
			Case Else
				Me.lbTitle.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
                Me.cmdClose.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Regular)
		End Select
	End Sub
	
End Class
