<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewMsg
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblAttachment As System.Windows.Forms.Label
    Friend WithEvents ListViewAttach As System.Windows.Forms.ListView
    Friend WithEvents lbAttach As System.Windows.Forms.Label
    Friend WithEvents txtSub As System.Windows.Forms.TextBox
    Friend WithEvents lbSubject As System.Windows.Forms.Label
    Friend WithEvents txtCc As System.Windows.Forms.TextBox
    Friend WithEvents lbCc As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents lbTo As System.Windows.Forms.Label
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents lbFrom As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbDate As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lbTestLenght As System.Windows.Forms.Label
    Friend WithEvents HtmlMail As AxSHDocVw.AxWebBrowser
    Friend WithEvents ContextMenuAttach As System.Windows.Forms.ContextMenu
    Friend WithEvents CMenuItemAttachOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemAttachSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ContextMenuAddrBook As System.Windows.Forms.ContextMenu
    Friend WithEvents CMenuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuAddAddr As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddressBook As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReply As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReplyAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuForward As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMessage As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonReply As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonReplyAll As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonForward As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonAddressBook As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonExit As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmViewMsg))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuAddressBook = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuPrint = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuMessage = New System.Windows.Forms.MenuItem
        Me.mnuReply = New System.Windows.Forms.MenuItem
        Me.mnuReplyAll = New System.Windows.Forms.MenuItem
        Me.mnuForward = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lbTestLenght = New System.Windows.Forms.Label
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.lbDate = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblAttachment = New System.Windows.Forms.Label
        Me.ListViewAttach = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.lbAttach = New System.Windows.Forms.Label
        Me.txtSub = New System.Windows.Forms.TextBox
        Me.lbSubject = New System.Windows.Forms.Label
        Me.txtCc = New System.Windows.Forms.TextBox
        Me.ContextMenuAddrBook = New System.Windows.Forms.ContextMenu
        Me.CMenuCopy = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.CMenuAddAddr = New System.Windows.Forms.MenuItem
        Me.lbCc = New System.Windows.Forms.Label
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.lbTo = New System.Windows.Forms.Label
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.lbFrom = New System.Windows.Forms.Label
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.HtmlMail = New AxSHDocVw.AxWebBrowser
        Me.ContextMenuAttach = New System.Windows.Forms.ContextMenu
        Me.CMenuItemAttachOpen = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.CMenuItemAttachSaveAs = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonReply = New System.Windows.Forms.ToolBarButton
        Me.TBButtonReplyAll = New System.Windows.Forms.ToolBarButton
        Me.TBButtonForward = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonDelete = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonAddressBook = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonPrint = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonExit = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.Panel2.SuspendLayout()
        CType(Me.HtmlMail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuMessage})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddressBook, Me.MenuItem5, Me.mnuPrint, Me.MenuItem6, Me.mnuExit})
        Me.mnuFile.Text = "File"
        '
        'mnuAddressBook
        '
        Me.mnuAddressBook.Index = 0
        Me.mnuAddressBook.Text = "Address Book"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'mnuPrint
        '
        Me.mnuPrint.Index = 2
        Me.mnuPrint.Text = "Print"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 4
        Me.mnuExit.Text = "Exit"
        '
        'mnuMessage
        '
        Me.mnuMessage.Index = 1
        Me.mnuMessage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReply, Me.mnuReplyAll, Me.mnuForward, Me.MenuItem8, Me.mnuDelete})
        Me.mnuMessage.Text = "&Message"
        '
        'mnuReply
        '
        Me.mnuReply.Index = 0
        Me.mnuReply.Text = "&Reply"
        '
        'mnuReplyAll
        '
        Me.mnuReplyAll.Index = 1
        Me.mnuReplyAll.Text = "Reply &All"
        '
        'mnuForward
        '
        Me.mnuForward.Index = 2
        Me.mnuForward.Text = "&Forward"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.Text = "-"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 4
        Me.mnuDelete.Text = "&Delete"
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.AutoSize = False
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.TBButtonReply, Me.TBButtonReplyAll, Me.TBButtonForward, Me.ToolBarButton2, Me.TBButtonDelete, Me.ToolBarButton3, Me.TBButtonAddressBook, Me.ToolBarButton4, Me.TBButtonPrint, Me.ToolBarButton5, Me.TBButtonExit, Me.ToolBarButton6})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(48, 44)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(704, 50)
        Me.ToolBar1.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lbTestLenght)
        Me.Panel2.Controls.Add(Me.txtDate)
        Me.Panel2.Controls.Add(Me.lbDate)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.lblAttachment)
        Me.Panel2.Controls.Add(Me.ListViewAttach)
        Me.Panel2.Controls.Add(Me.lbAttach)
        Me.Panel2.Controls.Add(Me.txtSub)
        Me.Panel2.Controls.Add(Me.lbSubject)
        Me.Panel2.Controls.Add(Me.txtCc)
        Me.Panel2.Controls.Add(Me.lbCc)
        Me.Panel2.Controls.Add(Me.txtTo)
        Me.Panel2.Controls.Add(Me.lbTo)
        Me.Panel2.Controls.Add(Me.txtFrom)
        Me.Panel2.Controls.Add(Me.lbFrom)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 50)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(704, 174)
        Me.Panel2.TabIndex = 19
        '
        'lbTestLenght
        '
        Me.lbTestLenght.AutoSize = True
        Me.lbTestLenght.Location = New System.Drawing.Point(56, 0)
        Me.lbTestLenght.Name = "lbTestLenght"
        Me.lbTestLenght.Size = New System.Drawing.Size(83, 16)
        Me.lbTestLenght.TabIndex = 14
        Me.lbTestLenght.Text = "label test lenght"
        Me.lbTestLenght.Visible = False
        '
        'txtDate
        '
        Me.txtDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDate.BackColor = System.Drawing.SystemColors.Menu
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDate.Location = New System.Drawing.Point(111, 30)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.ReadOnly = True
        Me.txtDate.Size = New System.Drawing.Size(577, 14)
        Me.txtDate.TabIndex = 13
        Me.txtDate.Text = ""
        '
        'lbDate
        '
        Me.lbDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDate.Location = New System.Drawing.Point(10, 30)
        Me.lbDate.Name = "lbDate"
        Me.lbDate.Size = New System.Drawing.Size(94, 23)
        Me.lbDate.TabIndex = 12
        Me.lbDate.Text = "Date : "
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(704, 4)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'lblAttachment
        '
        Me.lblAttachment.Location = New System.Drawing.Point(8, 136)
        Me.lblAttachment.Name = "lblAttachment"
        Me.lblAttachment.Size = New System.Drawing.Size(95, 23)
        Me.lblAttachment.TabIndex = 10
        '
        'ListViewAttach
        '
        Me.ListViewAttach.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewAttach.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.ListViewAttach.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewAttach.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewAttach.Location = New System.Drawing.Point(111, 120)
        Me.ListViewAttach.Name = "ListViewAttach"
        Me.ListViewAttach.Size = New System.Drawing.Size(577, 45)
        Me.ListViewAttach.TabIndex = 9
        Me.ListViewAttach.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 400
        '
        'lbAttach
        '
        Me.lbAttach.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAttach.Location = New System.Drawing.Point(10, 118)
        Me.lbAttach.Name = "lbAttach"
        Me.lbAttach.Size = New System.Drawing.Size(100, 11)
        Me.lbAttach.TabIndex = 8
        Me.lbAttach.Text = "Attachment : "
        '
        'txtSub
        '
        Me.txtSub.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSub.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSub.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSub.Location = New System.Drawing.Point(111, 95)
        Me.txtSub.Name = "txtSub"
        Me.txtSub.ReadOnly = True
        Me.txtSub.Size = New System.Drawing.Size(577, 14)
        Me.txtSub.TabIndex = 7
        Me.txtSub.Text = ""
        '
        'lbSubject
        '
        Me.lbSubject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSubject.Location = New System.Drawing.Point(10, 97)
        Me.lbSubject.Name = "lbSubject"
        Me.lbSubject.Size = New System.Drawing.Size(71, 15)
        Me.lbSubject.TabIndex = 6
        Me.lbSubject.Text = "Subject :"
        '
        'txtCc
        '
        Me.txtCc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCc.ContextMenu = Me.ContextMenuAddrBook
        Me.txtCc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCc.Location = New System.Drawing.Point(111, 75)
        Me.txtCc.Name = "txtCc"
        Me.txtCc.ReadOnly = True
        Me.txtCc.Size = New System.Drawing.Size(577, 14)
        Me.txtCc.TabIndex = 5
        Me.txtCc.Text = ""
        '
        'ContextMenuAddrBook
        '
        Me.ContextMenuAddrBook.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMenuCopy, Me.MenuItem2, Me.CMenuAddAddr})
        '
        'CMenuCopy
        '
        Me.CMenuCopy.Index = 0
        Me.CMenuCopy.Text = "Copy"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'CMenuAddAddr
        '
        Me.CMenuAddAddr.Enabled = False
        Me.CMenuAddAddr.Index = 2
        Me.CMenuAddAddr.Text = "Add to Address Book"
        '
        'lbCc
        '
        Me.lbCc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCc.Location = New System.Drawing.Point(10, 75)
        Me.lbCc.Name = "lbCc"
        Me.lbCc.Size = New System.Drawing.Size(86, 13)
        Me.lbCc.TabIndex = 4
        Me.lbCc.Text = "Cc :"
        '
        'txtTo
        '
        Me.txtTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTo.AutoSize = False
        Me.txtTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTo.ContextMenu = Me.ContextMenuAddrBook
        Me.txtTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.Location = New System.Drawing.Point(111, 50)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.ReadOnly = True
        Me.txtTo.Size = New System.Drawing.Size(577, 16)
        Me.txtTo.TabIndex = 3
        Me.txtTo.Text = ""
        '
        'lbTo
        '
        Me.lbTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTo.Location = New System.Drawing.Point(10, 50)
        Me.lbTo.Name = "lbTo"
        Me.lbTo.Size = New System.Drawing.Size(94, 14)
        Me.lbTo.TabIndex = 2
        Me.lbTo.Text = "To :"
        '
        'txtFrom
        '
        Me.txtFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Menu
        Me.txtFrom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFrom.ContextMenu = Me.ContextMenuAddrBook
        Me.txtFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.Location = New System.Drawing.Point(111, 11)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.ReadOnly = True
        Me.txtFrom.Size = New System.Drawing.Size(577, 14)
        Me.txtFrom.TabIndex = 1
        Me.txtFrom.Text = ""
        '
        'lbFrom
        '
        Me.lbFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFrom.Location = New System.Drawing.Point(10, 11)
        Me.lbFrom.Name = "lbFrom"
        Me.lbFrom.Size = New System.Drawing.Size(86, 16)
        Me.lbFrom.TabIndex = 0
        Me.lbFrom.Text = "From :"
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 535)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(704, 22)
        Me.StatusBar1.TabIndex = 21
        Me.StatusBar1.Text = "StatusBar1"
        '
        'HtmlMail
        '
        Me.HtmlMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlMail.Enabled = True
        Me.HtmlMail.Location = New System.Drawing.Point(0, 224)
        Me.HtmlMail.OcxState = CType(resources.GetObject("HtmlMail.OcxState"), System.Windows.Forms.AxHost.State)
        Me.HtmlMail.Size = New System.Drawing.Size(704, 311)
        Me.HtmlMail.TabIndex = 22
        '
        'ContextMenuAttach
        '
        Me.ContextMenuAttach.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMenuItemAttachOpen, Me.MenuItem12, Me.CMenuItemAttachSaveAs})
        '
        'CMenuItemAttachOpen
        '
        Me.CMenuItemAttachOpen.Index = 0
        Me.CMenuItemAttachOpen.Text = "Open"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 1
        Me.MenuItem12.Text = "-"
        '
        'CMenuItemAttachSaveAs
        '
        Me.CMenuItemAttachSaveAs.Index = 2
        Me.CMenuItemAttachSaveAs.Text = "Save As"
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonReply
        '
        Me.TBButtonReply.ImageIndex = 0
        Me.TBButtonReply.Tag = "TBButtonReply"
        Me.TBButtonReply.Text = "Reply"
        '
        'TBButtonReplyAll
        '
        Me.TBButtonReplyAll.ImageIndex = 1
        Me.TBButtonReplyAll.Tag = "TBButtonReplyAll"
        Me.TBButtonReplyAll.Text = "Reply All"
        '
        'TBButtonForward
        '
        Me.TBButtonForward.ImageIndex = 2
        Me.TBButtonForward.Tag = "TBButtonForward"
        Me.TBButtonForward.Text = "Forward"
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonDelete
        '
        Me.TBButtonDelete.ImageIndex = 3
        Me.TBButtonDelete.Tag = "TBButtonDelete"
        Me.TBButtonDelete.Text = "Delete Mail"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonAddressBook
        '
        Me.TBButtonAddressBook.ImageIndex = 4
        Me.TBButtonAddressBook.Tag = "TBButtonAddressBook"
        Me.TBButtonAddressBook.Text = "Address"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonPrint
        '
        Me.TBButtonPrint.ImageIndex = 5
        Me.TBButtonPrint.Tag = "TBButtonPrint"
        Me.TBButtonPrint.Text = "Print"
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonExit
        '
        Me.TBButtonExit.ImageIndex = 6
        Me.TBButtonExit.Tag = "TBButtonExit"
        Me.TBButtonExit.Text = "Exit"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'frmViewMsg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(704, 557)
        Me.Controls.Add(Me.HtmlMail)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(512, 404)
        Me.Name = "frmViewMsg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmViewMsg"
        Me.Panel2.ResumeLayout(False)
        CType(Me.HtmlMail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
