Partial Class frmMail
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMail))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuSend = New System.Windows.Forms.MenuItem
        Me.mnuAttach = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuPrint = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonSend = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonCut = New System.Windows.Forms.ToolBarButton
        Me.TBButtonCopy = New System.Windows.Forms.ToolBarButton
        Me.TBButtonPaste = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonAttach = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonSave = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonPrint = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdTo = New System.Windows.Forms.Button
        Me.cmdCC = New System.Windows.Forms.Button
        Me.cmdBcc = New System.Windows.Forms.Button
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtCc = New System.Windows.Forms.TextBox
        Me.txtBcc = New System.Windows.Forms.TextBox
        Me.lblSubject = New System.Windows.Forms.Label
        Me.txtSubject = New System.Windows.Forms.TextBox
        Me.lblAttachment = New System.Windows.Forms.Label
        Me.LVAttach = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemoveAttach = New System.Windows.Forms.Button
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.HtmlEditor = New AxSHDocVw.AxWebBrowser
        Me.btnP = New System.Windows.Forms.Button
        Me.btnC = New System.Windows.Forms.Button
        Me.btnU = New System.Windows.Forms.Button
        Me.btnI = New System.Windows.Forms.Button
        Me.btnB = New System.Windows.Forms.Button
        Me.lstSize = New System.Windows.Forms.ComboBox
        Me.lstFont = New System.Windows.Forms.ComboBox
        Me.colorDlg = New System.Windows.Forms.ColorDialog
        Me.attachmentDlg = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnRight = New System.Windows.Forms.Button
        Me.btnLeft = New System.Windows.Forms.Button
        Me.btnOutdent = New System.Windows.Forms.Button
        Me.btnIndent = New System.Windows.Forms.Button
        Me.cmdTab = New System.Windows.Forms.Button
        Me.PanelProgressBar = New System.Windows.Forms.Panel
        Me.LabelProgressBar = New System.Windows.Forms.Label
        Me.PanelSaving = New System.Windows.Forms.Panel
        Me.lblSaving = New System.Windows.Forms.Label
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HtmlEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelProgressBar.SuspendLayout()
        Me.PanelSaving.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSend, Me.mnuAttach, Me.mnuSave, Me.mnuPrint, Me.MenuItem1, Me.mnuExit})
        Me.mnuFile.Text = "File"
        '
        'mnuSend
        '
        Me.mnuSend.Index = 0
        Me.mnuSend.Text = "&Send"
        '
        'mnuAttach
        '
        Me.mnuAttach.Index = 1
        Me.mnuAttach.Text = "&Attach"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 2
        Me.mnuSave.Text = "Sa&ve"
        '
        'mnuPrint
        '
        Me.mnuPrint.Index = 3
        Me.mnuPrint.Text = "&Print"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 5
        Me.mnuExit.Text = "E&xit"
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.TBButtonSend, Me.ToolBarButton3, Me.TBButtonCut, Me.TBButtonCopy, Me.TBButtonPaste, Me.ToolBarButton2, Me.TBButtonAttach, Me.ToolBarButton4, Me.TBButtonSave, Me.ToolBarButton5, Me.TBButtonPrint, Me.ToolBarButton6})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(48, 44)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(704, 51)
        Me.ToolBar1.TabIndex = 0
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonSend
        '
        Me.TBButtonSend.ImageIndex = 0
        Me.TBButtonSend.Tag = "TBButtonSend"
        Me.TBButtonSend.Text = "Send"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonCut
        '
        Me.TBButtonCut.ImageIndex = 1
        Me.TBButtonCut.Text = "Cut"
        Me.TBButtonCut.Visible = False
        '
        'TBButtonCopy
        '
        Me.TBButtonCopy.ImageIndex = 2
        Me.TBButtonCopy.Text = "Copy"
        Me.TBButtonCopy.Visible = False
        '
        'TBButtonPaste
        '
        Me.TBButtonPaste.ImageIndex = 3
        Me.TBButtonPaste.Text = "Paste"
        Me.TBButtonPaste.Visible = False
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton2.Visible = False
        '
        'TBButtonAttach
        '
        Me.TBButtonAttach.ImageIndex = 4
        Me.TBButtonAttach.Tag = "TBButtonAttach"
        Me.TBButtonAttach.Text = "Attach"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonSave
        '
        Me.TBButtonSave.ImageIndex = 5
        Me.TBButtonSave.Tag = "TBButtonSave"
        Me.TBButtonSave.Text = "Save"
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonPrint
        '
        Me.TBButtonPrint.ImageIndex = 6
        Me.TBButtonPrint.Tag = "TBButtonPrint"
        Me.TBButtonPrint.Text = "Print"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdTo
        '
        Me.cmdTo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdTo.Location = New System.Drawing.Point(8, 59)
        Me.cmdTo.Name = "cmdTo"
        Me.cmdTo.Size = New System.Drawing.Size(88, 23)
        Me.cmdTo.TabIndex = 5
        Me.cmdTo.Text = "&To"
        '
        'cmdCC
        '
        Me.cmdCC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCC.Location = New System.Drawing.Point(8, 91)
        Me.cmdCC.Name = "cmdCC"
        Me.cmdCC.Size = New System.Drawing.Size(88, 23)
        Me.cmdCC.TabIndex = 6
        Me.cmdCC.Text = "&Cc"
        '
        'cmdBcc
        '
        Me.cmdBcc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBcc.Location = New System.Drawing.Point(8, 123)
        Me.cmdBcc.Name = "cmdBcc"
        Me.cmdBcc.Size = New System.Drawing.Size(88, 23)
        Me.cmdBcc.TabIndex = 7
        Me.cmdBcc.Text = "&Bcc"
        '
        'txtTo
        '
        Me.txtTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTo.Location = New System.Drawing.Point(104, 60)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(592, 21)
        Me.txtTo.TabIndex = 1
        Me.txtTo.Text = ""
        '
        'txtCc
        '
        Me.txtCc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCc.Location = New System.Drawing.Point(104, 92)
        Me.txtCc.Name = "txtCc"
        Me.txtCc.Size = New System.Drawing.Size(592, 21)
        Me.txtCc.TabIndex = 2
        Me.txtCc.Text = ""
        '
        'txtBcc
        '
        Me.txtBcc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBcc.Location = New System.Drawing.Point(104, 123)
        Me.txtBcc.Name = "txtBcc"
        Me.txtBcc.Size = New System.Drawing.Size(592, 21)
        Me.txtBcc.TabIndex = 3
        Me.txtBcc.Text = ""
        '
        'lblSubject
        '
        Me.lblSubject.Location = New System.Drawing.Point(11, 156)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(100, 20)
        Me.lblSubject.TabIndex = 7
        Me.lblSubject.Text = "Subject :"
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.Location = New System.Drawing.Point(104, 152)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(592, 21)
        Me.txtSubject.TabIndex = 4
        Me.txtSubject.Text = ""
        '
        'lblAttachment
        '
        Me.lblAttachment.Location = New System.Drawing.Point(11, 184)
        Me.lblAttachment.Name = "lblAttachment"
        Me.lblAttachment.TabIndex = 9
        Me.lblAttachment.Text = "Attachments :"
        '
        'LVAttach
        '
        Me.LVAttach.AllowDrop = True
        Me.LVAttach.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LVAttach.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LVAttach.Location = New System.Drawing.Point(104, 184)
        Me.LVAttach.Name = "LVAttach"
        Me.LVAttach.Size = New System.Drawing.Size(448, 56)
        Me.LVAttach.TabIndex = 8
        Me.LVAttach.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 400
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 0
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(576, 183)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.TabIndex = 9
        Me.cmdAdd.Text = "&Add"
        '
        'cmdRemoveAttach
        '
        Me.cmdRemoveAttach.Location = New System.Drawing.Point(576, 210)
        Me.cmdRemoveAttach.Name = "cmdRemoveAttach"
        Me.cmdRemoveAttach.TabIndex = 10
        Me.cmdRemoveAttach.Text = "&Remove"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 535)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(704, 22)
        Me.StatusBar1.TabIndex = 20
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Width = 688
        '
        'HtmlEditor
        '
        Me.HtmlEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HtmlEditor.Enabled = True
        Me.HtmlEditor.Location = New System.Drawing.Point(8, 280)
        Me.HtmlEditor.OcxState = CType(resources.GetObject("HtmlEditor.OcxState"), System.Windows.Forms.AxHost.State)
        Me.HtmlEditor.Size = New System.Drawing.Size(688, 252)
        Me.HtmlEditor.TabIndex = 23
        '
        'btnP
        '
        Me.btnP.Location = New System.Drawing.Point(336, 252)
        Me.btnP.Name = "btnP"
        Me.btnP.Size = New System.Drawing.Size(88, 23)
        Me.btnP.TabIndex = 17
        Me.btnP.Text = "Insert Picture"
        '
        'btnC
        '
        Me.btnC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnC.ForeColor = System.Drawing.Color.Red
        Me.btnC.Location = New System.Drawing.Point(304, 252)
        Me.btnC.Name = "btnC"
        Me.btnC.Size = New System.Drawing.Size(24, 23)
        Me.btnC.TabIndex = 16
        Me.btnC.Text = "C"
        '
        'btnU
        '
        Me.btnU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnU.Location = New System.Drawing.Point(280, 252)
        Me.btnU.Name = "btnU"
        Me.btnU.Size = New System.Drawing.Size(24, 23)
        Me.btnU.TabIndex = 15
        Me.btnU.Text = "U"
        '
        'btnI
        '
        Me.btnI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnI.Location = New System.Drawing.Point(256, 252)
        Me.btnI.Name = "btnI"
        Me.btnI.Size = New System.Drawing.Size(24, 23)
        Me.btnI.TabIndex = 14
        Me.btnI.Text = "I"
        '
        'btnB
        '
        Me.btnB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnB.Location = New System.Drawing.Point(232, 252)
        Me.btnB.Name = "btnB"
        Me.btnB.Size = New System.Drawing.Size(24, 23)
        Me.btnB.TabIndex = 13
        Me.btnB.Text = "B"
        '
        'lstSize
        '
        Me.lstSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstSize.Location = New System.Drawing.Point(152, 254)
        Me.lstSize.Name = "lstSize"
        Me.lstSize.Size = New System.Drawing.Size(80, 21)
        Me.lstSize.TabIndex = 12
        '
        'lstFont
        '
        Me.lstFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFont.Location = New System.Drawing.Point(8, 254)
        Me.lstFont.Name = "lstFont"
        Me.lstFont.Size = New System.Drawing.Size(136, 21)
        Me.lstFont.TabIndex = 11
        '
        'btnRight
        '
        Me.btnRight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRight.Location = New System.Drawing.Point(432, 252)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(24, 23)
        Me.btnRight.TabIndex = 18
        Me.btnRight.Text = "R"
        '
        'btnLeft
        '
        Me.btnLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLeft.Location = New System.Drawing.Point(456, 252)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(24, 23)
        Me.btnLeft.TabIndex = 19
        Me.btnLeft.Text = "L"
        '
        'btnOutdent
        '
        Me.btnOutdent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOutdent.Location = New System.Drawing.Point(520, 252)
        Me.btnOutdent.Name = "btnOutdent"
        Me.btnOutdent.Size = New System.Drawing.Size(32, 23)
        Me.btnOutdent.TabIndex = 21
        Me.btnOutdent.Text = "<=="
        '
        'btnIndent
        '
        Me.btnIndent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIndent.Location = New System.Drawing.Point(488, 252)
        Me.btnIndent.Name = "btnIndent"
        Me.btnIndent.Size = New System.Drawing.Size(32, 23)
        Me.btnIndent.TabIndex = 20
        Me.btnIndent.Text = "=>"
        '
        'cmdTab
        '
        Me.cmdTab.Location = New System.Drawing.Point(560, 252)
        Me.cmdTab.Name = "cmdTab"
        Me.cmdTab.Size = New System.Drawing.Size(56, 23)
        Me.cmdTab.TabIndex = 22
        Me.cmdTab.Text = "Tab -->|"
        '
        'PanelProgressBar
        '
        Me.PanelProgressBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelProgressBar.Controls.Add(Me.LabelProgressBar)
        Me.PanelProgressBar.Location = New System.Drawing.Point(0, 536)
        Me.PanelProgressBar.Name = "PanelProgressBar"
        Me.PanelProgressBar.Size = New System.Drawing.Size(448, 20)
        Me.PanelProgressBar.TabIndex = 24
        Me.PanelProgressBar.Visible = False
        '
        'LabelProgressBar
        '
        Me.LabelProgressBar.BackColor = System.Drawing.SystemColors.Desktop
        Me.LabelProgressBar.Location = New System.Drawing.Point(0, 0)
        Me.LabelProgressBar.Name = "LabelProgressBar"
        Me.LabelProgressBar.Size = New System.Drawing.Size(24, 22)
        Me.LabelProgressBar.TabIndex = 0
        '
        'PanelSaving
        '
        Me.PanelSaving.BackColor = System.Drawing.Color.Lavender
        Me.PanelSaving.Controls.Add(Me.lblSaving)
        Me.PanelSaving.Location = New System.Drawing.Point(216, 240)
        Me.PanelSaving.Name = "PanelSaving"
        Me.PanelSaving.Size = New System.Drawing.Size(256, 96)
        Me.PanelSaving.TabIndex = 25
        Me.PanelSaving.Visible = False
        '
        'lblSaving
        '
        Me.lblSaving.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaving.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lblSaving.Location = New System.Drawing.Point(17, 16)
        Me.lblSaving.Name = "lblSaving"
        Me.lblSaving.Size = New System.Drawing.Size(216, 48)
        Me.lblSaving.TabIndex = 0
        Me.lblSaving.Text = "Please wait. Saving ..."
        Me.lblSaving.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(704, 557)
        Me.Controls.Add(Me.PanelSaving)
        Me.Controls.Add(Me.PanelProgressBar)
        Me.Controls.Add(Me.cmdTab)
        Me.Controls.Add(Me.btnOutdent)
        Me.Controls.Add(Me.btnIndent)
        Me.Controls.Add(Me.btnLeft)
        Me.Controls.Add(Me.btnRight)
        Me.Controls.Add(Me.btnP)
        Me.Controls.Add(Me.btnC)
        Me.Controls.Add(Me.btnU)
        Me.Controls.Add(Me.btnI)
        Me.Controls.Add(Me.btnB)
        Me.Controls.Add(Me.lstSize)
        Me.Controls.Add(Me.lstFont)
        Me.Controls.Add(Me.HtmlEditor)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.cmdRemoveAttach)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.LVAttach)
        Me.Controls.Add(Me.lblAttachment)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.txtBcc)
        Me.Controls.Add(Me.txtCc)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.lblSubject)
        Me.Controls.Add(Me.cmdBcc)
        Me.Controls.Add(Me.cmdCC)
        Me.Controls.Add(Me.cmdTo)
        Me.Controls.Add(Me.ToolBar1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(712, 584)
        Me.Name = "frmMail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Mail"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HtmlEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelProgressBar.ResumeLayout(False)
        Me.PanelSaving.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonSend As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonPaste As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonAttach As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdTo As System.Windows.Forms.Button
    Friend WithEvents cmdCC As System.Windows.Forms.Button
    Friend WithEvents cmdBcc As System.Windows.Forms.Button
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents txtCc As System.Windows.Forms.TextBox
    Friend WithEvents txtBcc As System.Windows.Forms.TextBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblAttachment As System.Windows.Forms.Label
    Friend WithEvents LVAttach As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAttach As System.Windows.Forms.Button
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents HtmlEditor As AxSHDocVw.AxWebBrowser
    Friend WithEvents btnP As System.Windows.Forms.Button
    Friend WithEvents btnC As System.Windows.Forms.Button
    Friend WithEvents btnU As System.Windows.Forms.Button
    Friend WithEvents btnI As System.Windows.Forms.Button
    Friend WithEvents btnB As System.Windows.Forms.Button
    Friend WithEvents lstSize As System.Windows.Forms.ComboBox
    Friend WithEvents lstFont As System.Windows.Forms.ComboBox
    Friend WithEvents colorDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents attachmentDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnRight As System.Windows.Forms.Button
    Friend WithEvents btnLeft As System.Windows.Forms.Button
    Friend WithEvents btnOutdent As System.Windows.Forms.Button
    Friend WithEvents btnIndent As System.Windows.Forms.Button
    Friend WithEvents cmdTab As System.Windows.Forms.Button
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSend As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents PanelProgressBar As System.Windows.Forms.Panel
    Friend WithEvents LabelProgressBar As System.Windows.Forms.Label
    Friend WithEvents PanelSaving As System.Windows.Forms.Panel
    Friend WithEvents lblSaving As System.Windows.Forms.Label
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAttach As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem

End Class
