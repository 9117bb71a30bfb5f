Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls the base Form constructor and then InitializeComponent, so every control exists before
    ''' the column sorter is created.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The sorter is created after the controls are built; ListView1 already has Ascending
        ' sorting set in InitializeComponent.
        lvwColumnSorter = New ListViewColumnSorter
    End Sub

    ''' <summary>
    ''' When disposing is True, the call came from code rather than the finalizer, so the components
    ''' container is disposed along with the image lists it owns.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' imgToolbar and imgTreeview are created with this container, so disposing it releases both.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' MainMenu1 holds six top-level menus: File, Contact, Select, Synchronize, Category and Help.
    ''' It becomes the form's Menu.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContactCatNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportYahoo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportGmail As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MenuItem21 is the Yahoo! entry under Export Contact, and it is hidden, so that menu shows
    ''' three targets.
    ''' </summary>
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpOnline As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents cMnuExportOE As System.Windows.Forms.MenuItem
    Friend WithEvents cMnuExportMSO As System.Windows.Forms.MenuItem
    Friend WithEvents cMnuExportIncredi As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemImportOE As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemImportMSO As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemImportYahoo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemImportGmail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemImportIncredi As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MenuItem1 is the Print entry, the fourth item on the list view's right-click menu.
    ''' </summary>
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Seven separators alternate with six buttons. Each button's Tag, "0" to "5", equals its
    ''' ImageIndex into imgToolbar.
    ''' </summary>
    Friend WithEvents ToolBarSeparator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarSeparator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarSeparator3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarSeparator4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarSeparator5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarSeparator6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarSeparator7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarFind As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarDuplicate As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarExport As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarImport As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' The five cMnu menus from cMnuNew to cMnuImport are the toolbar buttons' DropDownMenu. Find
    ''' is the only button without one.
    ''' </summary>
    Friend WithEvents cMnuNew As System.Windows.Forms.ContextMenu
    Friend WithEvents cMnuDuplicate As System.Windows.Forms.ContextMenu
    Friend WithEvents cMnuDelete As System.Windows.Forms.ContextMenu
    Friend WithEvents cMnuExport As System.Windows.Forms.ContextMenu
    Friend WithEvents cMnuImport As System.Windows.Forms.ContextMenu
    Friend WithEvents cMnuListRight As System.Windows.Forms.ContextMenu
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents imgTreeview As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' The szID column has width 0, so each row carries an ID value that stays out of view.
    ''' </summary>
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' ListView1 is added to GroupBox1 before Splitter1 and TreeView1. This lets it Fill the space
    ''' left by the tree docked Left.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    ''' <summary>
    ''' Label1 and cbCountry sit on the form itself, outside GroupBox1. The DropDownList style
    ''' allows only listed countries.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuContact = New System.Windows.Forms.MenuItem
        Me.mnuContactCatNew = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuContactNew = New System.Windows.Forms.MenuItem
        Me.mnuContactDelete = New System.Windows.Forms.MenuItem
        Me.mnuContactFind = New System.Windows.Forms.MenuItem
        Me.mnuSelect = New System.Windows.Forms.MenuItem
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem
        Me.mnuSelectInvert = New System.Windows.Forms.MenuItem
        Me.mnuSync = New System.Windows.Forms.MenuItem
        Me.mnuImport = New System.Windows.Forms.MenuItem
        Me.mnuImportOE = New System.Windows.Forms.MenuItem
        Me.mnuImportMSO = New System.Windows.Forms.MenuItem
        Me.mnuImportYahoo = New System.Windows.Forms.MenuItem
        Me.mnuImportGmail = New System.Windows.Forms.MenuItem
        Me.mnuImportIncredi = New System.Windows.Forms.MenuItem
        Me.mnuExport = New System.Windows.Forms.MenuItem
        Me.mnuExportOE = New System.Windows.Forms.MenuItem
        Me.mnuExportMSO = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.mnuExportIncredi = New System.Windows.Forms.MenuItem
        Me.mnuCategory = New System.Windows.Forms.MenuItem
        Me.mnuCategoryMan = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpOnline = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ToolBarSeparator1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarNew = New System.Windows.Forms.ToolBarButton
        Me.cMnuNew = New System.Windows.Forms.ContextMenu
        Me.mnuItmNewContact = New System.Windows.Forms.MenuItem
        Me.mnuItmNewCat = New System.Windows.Forms.MenuItem
        Me.ToolBarSeparator2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarFind = New System.Windows.Forms.ToolBarButton
        Me.ToolBarSeparator3 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarDuplicate = New System.Windows.Forms.ToolBarButton
        Me.cMnuDuplicate = New System.Windows.Forms.ContextMenu
        Me.mnuItemDupContact = New System.Windows.Forms.MenuItem
        Me.mnuItemDupCategory = New System.Windows.Forms.MenuItem
        Me.ToolBarSeparator4 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarDelete = New System.Windows.Forms.ToolBarButton
        Me.cMnuDelete = New System.Windows.Forms.ContextMenu
        Me.cMnuDelContact = New System.Windows.Forms.MenuItem
        Me.cMnuDelCategory = New System.Windows.Forms.MenuItem
        Me.ToolBarSeparator5 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarExport = New System.Windows.Forms.ToolBarButton
        Me.cMnuExport = New System.Windows.Forms.ContextMenu
        Me.cMnuExportOE = New System.Windows.Forms.MenuItem
        Me.cMnuExportMSO = New System.Windows.Forms.MenuItem
        Me.cMnuExportIncredi = New System.Windows.Forms.MenuItem
        Me.ToolBarSeparator6 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarImport = New System.Windows.Forms.ToolBarButton
        Me.cMnuImport = New System.Windows.Forms.ContextMenu
        Me.mnuItemImportOE = New System.Windows.Forms.MenuItem
        Me.mnuItemImportMSO = New System.Windows.Forms.MenuItem
        Me.mnuItemImportYahoo = New System.Windows.Forms.MenuItem
        Me.mnuItemImportGmail = New System.Windows.Forms.MenuItem
        Me.mnuItemImportIncredi = New System.Windows.Forms.MenuItem
        Me.ToolBarSeparator7 = New System.Windows.Forms.ToolBarButton
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.cMnuListRight = New System.Windows.Forms.ContextMenu
        Me.mnuItemLRcDelContact = New System.Windows.Forms.MenuItem
        Me.mnuItemLRcDupContact = New System.Windows.Forms.MenuItem
        Me.mnuItemLRcEditContact = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.cMnuTreeRight = New System.Windows.Forms.ContextMenu
        Me.mnuItemRCDelCategory = New System.Windows.Forms.MenuItem
        Me.mnuItemRCDupCategory = New System.Windows.Forms.MenuItem
        Me.mnuItemRCUpCategory = New System.Windows.Forms.MenuItem
        Me.imgTreeview = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbCountry = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuContact, Me.mnuSelect, Me.mnuSync, Me.mnuCategory, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileExit})
        Me.mnuFile.Text = "File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 0
        Me.mnuFileExit.Text = "Exit"
        '
        'mnuContact
        '
        Me.mnuContact.Index = 1
        Me.mnuContact.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContactCatNew, Me.MenuItem2, Me.mnuContactNew, Me.mnuContactDelete, Me.mnuContactFind})
        Me.mnuContact.Text = "Contact"
        '
        'mnuContactCatNew
        '
        Me.mnuContactCatNew.Index = 0
        Me.mnuContactCatNew.Text = "New Category"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'mnuContactNew
        '
        Me.mnuContactNew.Index = 2
        Me.mnuContactNew.Text = "New Contact"
        '
        'mnuContactDelete
        '
        Me.mnuContactDelete.Index = 3
        Me.mnuContactDelete.Text = "Delete Contact"
        '
        'mnuContactFind
        '
        Me.mnuContactFind.Index = 4
        Me.mnuContactFind.Text = "Find Contact"
        '
        'mnuSelect
        '
        Me.mnuSelect.Index = 2
        Me.mnuSelect.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectAll, Me.mnuSelectInvert})
        Me.mnuSelect.Text = "Select"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Index = 0
        Me.mnuSelectAll.Text = "Select All"
        '
        'mnuSelectInvert
        '
        Me.mnuSelectInvert.Index = 1
        Me.mnuSelectInvert.Text = "Invert Selection"
        '
        'mnuSync
        '
        Me.mnuSync.Index = 3
        Me.mnuSync.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImport, Me.mnuExport})
        Me.mnuSync.Text = "Synchronize"
        '
        'mnuImport
        '
        Me.mnuImport.Index = 0
        Me.mnuImport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportOE, Me.mnuImportMSO, Me.mnuImportYahoo, Me.mnuImportGmail, Me.mnuImportIncredi})
        Me.mnuImport.Text = "Import Contact"
        '
        'mnuImportOE
        '
        Me.mnuImportOE.Index = 0
        Me.mnuImportOE.Text = "Outlook Express"
        '
        'mnuImportMSO
        '
        Me.mnuImportMSO.Index = 1
        Me.mnuImportMSO.Text = "MS Outlook"
        '
        'mnuImportYahoo
        '
        Me.mnuImportYahoo.Index = 2
        Me.mnuImportYahoo.Text = "Yahoo!"
        '
        'mnuImportGmail
        '
        Me.mnuImportGmail.Index = 3
        Me.mnuImportGmail.Text = "Gmail"
        '
        'mnuImportIncredi
        '
        Me.mnuImportIncredi.Index = 4
        Me.mnuImportIncredi.Text = "Incredible"
        '
        'mnuExport
        '
        Me.mnuExport.Index = 1
        Me.mnuExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExportOE, Me.mnuExportMSO, Me.MenuItem21, Me.mnuExportIncredi})
        Me.mnuExport.Text = "Export Contact"
        '
        'mnuExportOE
        '
        Me.mnuExportOE.Index = 0
        Me.mnuExportOE.Text = "Outlook Express"
        '
        'mnuExportMSO
        '
        Me.mnuExportMSO.Index = 1
        Me.mnuExportMSO.Text = "MS Outlook"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 2
        Me.MenuItem21.Text = "Yahoo!"
        Me.MenuItem21.Visible = False
        '
        'mnuExportIncredi
        '
        Me.mnuExportIncredi.Index = 3
        Me.mnuExportIncredi.Text = "Incredible"
        '
        'mnuCategory
        '
        Me.mnuCategory.Index = 4
        Me.mnuCategory.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCategoryMan})
        Me.mnuCategory.Text = "Category"
        '
        'mnuCategoryMan
        '
        Me.mnuCategoryMan.Index = 0
        Me.mnuCategoryMan.Text = "Manage Category"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 5
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpOnline, Me.mnuAbout})
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpOnline
        '
        Me.mnuHelpOnline.Index = 0
        Me.mnuHelpOnline.Text = "Online Support Website"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 1
        Me.mnuAbout.Text = "About"
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarSeparator1, Me.ToolBarNew, Me.ToolBarSeparator2, Me.ToolBarFind, Me.ToolBarSeparator3, Me.ToolBarDuplicate, Me.ToolBarSeparator4, Me.ToolBarDelete, Me.ToolBarSeparator5, Me.ToolBarExport, Me.ToolBarSeparator6, Me.ToolBarImport, Me.ToolBarSeparator7})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(55, 45)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.imgToolbar
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(688, 42)
        Me.ToolBar1.TabIndex = 0
        '
        'ToolBarSeparator1
        '
        Me.ToolBarSeparator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarNew
        '
        Me.ToolBarNew.DropDownMenu = Me.cMnuNew
        Me.ToolBarNew.ImageIndex = 0
        Me.ToolBarNew.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarNew.Tag = "0"
        Me.ToolBarNew.Text = "New"
        '
        'cMnuNew
        '
        Me.cMnuNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItmNewContact, Me.mnuItmNewCat})
        '
        'mnuItmNewContact
        '
        Me.mnuItmNewContact.Index = 0
        Me.mnuItmNewContact.Text = "New Contact"
        '
        'mnuItmNewCat
        '
        Me.mnuItmNewCat.Index = 1
        Me.mnuItmNewCat.Text = "New Category"
        '
        'ToolBarSeparator2
        '
        Me.ToolBarSeparator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarFind
        '
        Me.ToolBarFind.ImageIndex = 1
        Me.ToolBarFind.Tag = "1"
        Me.ToolBarFind.Text = "Find"
        '
        'ToolBarSeparator3
        '
        Me.ToolBarSeparator3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarDuplicate
        '
        Me.ToolBarDuplicate.DropDownMenu = Me.cMnuDuplicate
        Me.ToolBarDuplicate.ImageIndex = 2
        Me.ToolBarDuplicate.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarDuplicate.Tag = "2"
        Me.ToolBarDuplicate.Text = "Duplicate"
        '
        'cMnuDuplicate
        '
        Me.cMnuDuplicate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItemDupContact, Me.mnuItemDupCategory})
        '
        'mnuItemDupContact
        '
        Me.mnuItemDupContact.Index = 0
        Me.mnuItemDupContact.Text = "Duplicate Contact(s)"
        '
        'mnuItemDupCategory
        '
        Me.mnuItemDupCategory.Index = 1
        Me.mnuItemDupCategory.Text = "Duplicate Category"
        '
        'ToolBarSeparator4
        '
        Me.ToolBarSeparator4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarDelete
        '
        Me.ToolBarDelete.DropDownMenu = Me.cMnuDelete
        Me.ToolBarDelete.ImageIndex = 3
        Me.ToolBarDelete.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarDelete.Tag = "3"
        Me.ToolBarDelete.Text = "Delete"
        '
        'cMnuDelete
        '
        Me.cMnuDelete.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cMnuDelContact, Me.cMnuDelCategory})
        '
        'cMnuDelContact
        '
        Me.cMnuDelContact.Index = 0
        Me.cMnuDelContact.Text = "Delete Contact(s)"
        '
        'cMnuDelCategory
        '
        Me.cMnuDelCategory.Index = 1
        Me.cMnuDelCategory.Text = "Delete Category"
        '
        'ToolBarSeparator5
        '
        Me.ToolBarSeparator5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarExport
        '
        Me.ToolBarExport.DropDownMenu = Me.cMnuExport
        Me.ToolBarExport.ImageIndex = 4
        Me.ToolBarExport.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarExport.Tag = "4"
        Me.ToolBarExport.Text = "Export"
        '
        'cMnuExport
        '
        Me.cMnuExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cMnuExportOE, Me.cMnuExportMSO, Me.cMnuExportIncredi})
        '
        'cMnuExportOE
        '
        Me.cMnuExportOE.Index = 0
        Me.cMnuExportOE.Text = "Outlook Express"
        '
        'cMnuExportMSO
        '
        Me.cMnuExportMSO.Index = 1
        Me.cMnuExportMSO.Text = "Microsoft Outlook"
        '
        'cMnuExportIncredi
        '
        Me.cMnuExportIncredi.Index = 2
        Me.cMnuExportIncredi.Text = "Incredible"
        '
        'ToolBarSeparator6
        '
        Me.ToolBarSeparator6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarImport
        '
        Me.ToolBarImport.DropDownMenu = Me.cMnuImport
        Me.ToolBarImport.ImageIndex = 5
        Me.ToolBarImport.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarImport.Tag = "5"
        Me.ToolBarImport.Text = "Import"
        '
        'cMnuImport
        '
        Me.cMnuImport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItemImportOE, Me.mnuItemImportMSO, Me.mnuItemImportYahoo, Me.mnuItemImportGmail, Me.mnuItemImportIncredi})
        '
        'mnuItemImportOE
        '
        Me.mnuItemImportOE.Index = 0
        Me.mnuItemImportOE.Text = "Outlook Express"
        '
        'mnuItemImportMSO
        '
        Me.mnuItemImportMSO.Index = 1
        Me.mnuItemImportMSO.Text = "MS Outlook"
        '
        'mnuItemImportYahoo
        '
        Me.mnuItemImportYahoo.Index = 2
        Me.mnuItemImportYahoo.Text = "Yahoo!"
        '
        'mnuItemImportGmail
        '
        Me.mnuItemImportGmail.Index = 3
        Me.mnuItemImportGmail.Text = "Gmail"
        '
        'mnuItemImportIncredi
        '
        Me.mnuItemImportIncredi.Index = 4
        Me.mnuItemImportIncredi.Text = "Incredible"
        '
        'ToolBarSeparator7
        '
        Me.ToolBarSeparator7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ListView1)
        Me.GroupBox1.Controls.Add(Me.Splitter1)
        Me.GroupBox1.Controls.Add(Me.TreeView1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(688, 350)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ListView1.ContextMenu = Me.cMnuListRight
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(180, 16)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(505, 331)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 2
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Contact Name"
        Me.ColumnHeader1.Width = 121
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Email Address"
        Me.ColumnHeader2.Width = 112
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Company"
        Me.ColumnHeader3.Width = 99
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Designation"
        Me.ColumnHeader4.Width = 104
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "szID"
        Me.ColumnHeader5.Width = 0
        '
        'cMnuListRight
        '
        Me.cMnuListRight.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItemLRcDelContact, Me.mnuItemLRcDupContact, Me.mnuItemLRcEditContact, Me.MenuItem1})
        '
        'mnuItemLRcDelContact
        '
        Me.mnuItemLRcDelContact.Index = 0
        Me.mnuItemLRcDelContact.Text = "Delete Contact"
        '
        'mnuItemLRcDupContact
        '
        Me.mnuItemLRcDupContact.Index = 1
        Me.mnuItemLRcDupContact.Text = "Duplicate Contact"
        '
        'mnuItemLRcEditContact
        '
        Me.mnuItemLRcEditContact.Index = 2
        Me.mnuItemLRcEditContact.Text = "Edit Contact"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "Print"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(176, 16)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 331)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'TreeView1
        '
        Me.TreeView1.ContextMenu = Me.cMnuTreeRight
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 2
        Me.TreeView1.ImageList = Me.imgTreeview
        Me.TreeView1.Location = New System.Drawing.Point(3, 16)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 1
        Me.TreeView1.ShowPlusMinus = False
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(173, 331)
        Me.TreeView1.TabIndex = 0
        '
        'cMnuTreeRight
        '
        Me.cMnuTreeRight.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItemRCDelCategory, Me.mnuItemRCDupCategory, Me.mnuItemRCUpCategory})
        '
        'mnuItemRCDelCategory
        '
        Me.mnuItemRCDelCategory.Index = 0
        Me.mnuItemRCDelCategory.Text = "Delete Category"
        '
        'mnuItemRCDupCategory
        '
        Me.mnuItemRCDupCategory.Index = 1
        Me.mnuItemRCDupCategory.Text = "Duplicate Category"
        '
        'mnuItemRCUpCategory
        '
        Me.mnuItemRCUpCategory.Index = 2
        Me.mnuItemRCUpCategory.Text = "Update Category"
        '
        'imgTreeview
        '
        Me.imgTreeview.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgTreeview.ImageStream = CType(resources.GetObject("imgTreeview.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTreeview.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(480, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Country"
        '
        'cbCountry
        '
        Me.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCountry.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbCountry.Location = New System.Drawing.Point(536, 16)
        Me.cbCountry.Name = "cbCountry"
        Me.cbCountry.Size = New System.Drawing.Size(121, 21)
        Me.cbCountry.TabIndex = 4
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(688, 393)
        Me.Controls.Add(Me.cbCountry)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "My Address Book"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class ' end frmMain
