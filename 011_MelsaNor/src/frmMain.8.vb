Partial Public Class frmMain
   Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuNewMail = New System.Windows.Forms.MenuItem
        Me.mnuNewFolder = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuImportMsg = New System.Windows.Forms.MenuItem
        Me.mnuImportMSOutlook = New System.Windows.Forms.MenuItem
        Me.mnuImportOExpress = New System.Windows.Forms.MenuItem
        Me.mnuImportEML = New System.Windows.Forms.MenuItem
        Me.mnuExportMsg = New System.Windows.Forms.MenuItem
        Me.mnuExportMSOutlook = New System.Windows.Forms.MenuItem
        Me.mnuExportEML = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuPrint = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuFindMsg = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuTool = New System.Windows.Forms.MenuItem
        Me.mnuSend = New System.Windows.Forms.MenuItem
        Me.mnuSendAll = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt1 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt2 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt3 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt4 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt5 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt6 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt7 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt8 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt9 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt10 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt11 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt12 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt13 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt14 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt15 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt16 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt17 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt18 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt19 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt20 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt21 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt22 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt23 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt24 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt25 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt26 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt27 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt28 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt29 = New System.Windows.Forms.MenuItem
        Me.mnuAccnt30 = New System.Windows.Forms.MenuItem
        Me.mnuReceive = New System.Windows.Forms.MenuItem
        Me.mnuReceiveAll = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt1 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt2 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt3 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt4 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt5 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt6 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt7 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt8 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt9 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt10 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt11 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt12 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt13 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt14 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt15 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt16 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt17 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt18 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt19 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt20 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt21 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt22 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt23 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt24 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt25 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt26 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt27 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt28 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt29 = New System.Windows.Forms.MenuItem
        Me.mnuRAccnt30 = New System.Windows.Forms.MenuItem
        Me.mnuArchive = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuAddrBook = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuAccountSetting = New System.Windows.Forms.MenuItem
        Me.mnuMessage = New System.Windows.Forms.MenuItem
        Me.mnuNewMail2 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuReply = New System.Windows.Forms.MenuItem
        Me.mnuReplyAll = New System.Windows.Forms.MenuItem
        Me.mnuForward = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuDeleteMail = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuItemMsgFilter = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpWhat = New System.Windows.Forms.MenuItem
        Me.mnuHelpOnline = New System.Windows.Forms.MenuItem
        Me.mnuHelpCheck = New System.Windows.Forms.MenuItem
        Me.mnuHelpFeature = New System.Windows.Forms.MenuItem
        Me.mnuHelpLanguage = New System.Windows.Forms.MenuItem
        Me.mnuProgramSkin = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.mnuLicense = New System.Windows.Forms.MenuItem
        Me.mnuLicenseBuy = New System.Windows.Forms.MenuItem
        Me.mnuLicenseEnter = New System.Windows.Forms.MenuItem
        Me.mnuLicenseLost = New System.Windows.Forms.MenuItem
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ContextMenuSend = New System.Windows.Forms.ContextMenu
        Me.CtmnuSendAll = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt1 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt2 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt3 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt4 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt5 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt6 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt7 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt8 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt9 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt10 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt11 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt12 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt13 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt14 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt15 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt16 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt17 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt18 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt19 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt20 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt21 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt22 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt23 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt24 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt25 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt26 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt27 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt28 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt29 = New System.Windows.Forms.MenuItem
        Me.CtmnuAccnt30 = New System.Windows.Forms.MenuItem
        Me.ContextMenuRecv = New System.Windows.Forms.ContextMenu
        Me.CtmnuRecvAll = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt1 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt2 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt3 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt4 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt5 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt6 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt7 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt8 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt9 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt10 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt11 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt12 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt13 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt14 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt15 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt16 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt17 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt18 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt19 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt20 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt21 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt22 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt23 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt24 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt25 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt26 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt27 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt28 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt29 = New System.Windows.Forms.MenuItem
        Me.CtmnuRAccnt30 = New System.Windows.Forms.MenuItem
        Me.ContextMenuArchive = New System.Windows.Forms.ContextMenu
        Me.CtmnuArchiveAll = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt1 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt2 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt3 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt4 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt5 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt6 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt7 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt8 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt9 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt10 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt11 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt12 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt13 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt14 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt15 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt16 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt17 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt18 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt19 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt20 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt21 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt22 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt23 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt24 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt25 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt26 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt27 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt28 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt29 = New System.Windows.Forms.MenuItem
        Me.CtmnuArcAccnt30 = New System.Windows.Forms.MenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblPercent = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.lblClick = New System.Windows.Forms.Label
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList2TV = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lvMessages = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.LVFrom = New System.Windows.Forms.ColumnHeader
        Me.LVSubject = New System.Windows.Forms.ColumnHeader
        Me.LVDate = New System.Windows.Forms.ColumnHeader
        Me.LVSize = New System.Windows.Forms.ColumnHeader
        Me.LVUidl = New System.Windows.Forms.ColumnHeader
        Me.lvFrom1 = New System.Windows.Forms.ColumnHeader
        Me.lvTo1 = New System.Windows.Forms.ColumnHeader
        Me.lvRead = New System.Windows.Forms.ColumnHeader
        Me.lvAttach1 = New System.Windows.Forms.ColumnHeader
        Me.lvScdDate = New System.Windows.Forms.ColumnHeader
        Me.lvsortSize = New System.Windows.Forms.ColumnHeader
        Me.ImageListLV = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PictureBoxZip = New System.Windows.Forms.PictureBox
        Me.lblAttachment = New System.Windows.Forms.Label
        Me.ListViewAttach = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.lbAttach = New System.Windows.Forms.Label
        Me.txtSub = New System.Windows.Forms.TextBox
        Me.lbSubject = New System.Windows.Forms.Label
        Me.txtCc = New System.Windows.Forms.TextBox
        Me.ContextMenuAddrBook = New System.Windows.Forms.ContextMenu
        Me.CMenuCopy = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.CMenuAddAddr = New System.Windows.Forms.MenuItem
        Me.lbCc = New System.Windows.Forms.Label
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.lbTo = New System.Windows.Forms.Label
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.lbFrom = New System.Windows.Forms.Label
        Me.HtmlMail = New AxSHDocVw.AxWebBrowser
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBarShowMail = New System.Windows.Forms.ProgressBar
        Me.ContextMenuFolder = New System.Windows.Forms.ContextMenu
        Me.CMenuItemEmptyTrash = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.CMenuItemNewFolder = New System.Windows.Forms.MenuItem
        Me.CMenuItemDelFolder = New System.Windows.Forms.MenuItem
        Me.CMenuItemRenameFolder = New System.Windows.Forms.MenuItem
        Me.ContextMenuAttach = New System.Windows.Forms.ContextMenu
        Me.CMenuItemAttachOpen = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.CMenuItemAttachSaveAs = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ContextMenuLV = New System.Windows.Forms.ContextMenu
        Me.CMenuItemOpen = New System.Windows.Forms.MenuItem
        Me.CMenuItemPrint = New System.Windows.Forms.MenuItem
        Me.CMenuItemLine1 = New System.Windows.Forms.MenuItem
        Me.CMenuItemReply = New System.Windows.Forms.MenuItem
        Me.CMenuItemReplyAll = New System.Windows.Forms.MenuItem
        Me.CMenuItemForward = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.CMenuItemMarkAsRead = New System.Windows.Forms.MenuItem
        Me.CMenuItemMarkAsUnread = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.CMenuItemMoveTo = New System.Windows.Forms.MenuItem
        Me.CMenuItemDeleteMail = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.CMenuItemMsgFilter = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.CMenuItemCompress = New System.Windows.Forms.MenuItem
        Me.CMenuItemNotCompress = New System.Windows.Forms.MenuItem
        Me.Timer2RecvAuto = New System.Windows.Forms.Timer(Me.components)
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonNew = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonReply = New System.Windows.Forms.ToolBarButton
        Me.TBButtonReplyAll = New System.Windows.Forms.ToolBarButton
        Me.TBButtonForward = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonDelete = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonSend = New System.Windows.Forms.ToolBarButton
        Me.TBButtonReceive = New System.Windows.Forms.ToolBarButton
        Me.TBButtonArchive = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonAddressBook = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.TBButtonPrint = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.HtmlMail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuTool, Me.mnuMessage, Me.mnuHelp, Me.mnuLicense})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.MenuItem1, Me.mnuImportMsg, Me.mnuExportMsg, Me.MenuItem2, Me.mnuPrint, Me.MenuItem3, Me.mnuFindMsg, Me.MenuItem16, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewMail, Me.mnuNewFolder})
        Me.mnuNew.Text = "&New"
        '
        'mnuNewMail
        '
        Me.mnuNewMail.Index = 0
        Me.mnuNewMail.Text = "&New Mail"
        '
        'mnuNewFolder
        '
        Me.mnuNewFolder.Index = 1
        Me.mnuNewFolder.Text = "New &Folder"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'mnuImportMsg
        '
        Me.mnuImportMsg.Index = 2
        Me.mnuImportMsg.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportMSOutlook, Me.mnuImportOExpress, Me.mnuImportEML})
        Me.mnuImportMsg.Text = "&Import Message"
        '
        'mnuImportMSOutlook
        '
        Me.mnuImportMSOutlook.Index = 0
        Me.mnuImportMSOutlook.Text = "Import &MS Outlook Messages"
        '
        'mnuImportOExpress
        '
        Me.mnuImportOExpress.Index = 1
        Me.mnuImportOExpress.Text = "Import &Outlook Express"
        '
        'mnuImportEML
        '
        Me.mnuImportEML.Index = 2
        Me.mnuImportEML.Text = "Import &EML Messages"
        '
        'mnuExportMsg
        '
        Me.mnuExportMsg.Index = 3
        Me.mnuExportMsg.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExportMSOutlook, Me.mnuExportEML})
        Me.mnuExportMsg.Text = "&Export Message"
        '
        'mnuExportMSOutlook
        '
        Me.mnuExportMSOutlook.Index = 0
        Me.mnuExportMSOutlook.Text = "Export Messages to &MS Outlook"
        '
        'mnuExportEML
        '
        Me.mnuExportEML.Index = 1
        Me.mnuExportEML.Text = "&Export EML Messages"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 4
        Me.MenuItem2.Text = "-"
        '
        'mnuPrint
        '
        Me.mnuPrint.Index = 5
        Me.mnuPrint.Text = "&Print"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 6
        Me.MenuItem3.Text = "-"
        '
        'mnuFindMsg
        '
        Me.mnuFindMsg.Index = 7
        Me.mnuFindMsg.Text = "&Find Message"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 8
        Me.MenuItem16.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 9
        Me.mnuExit.Text = "&Exit"
        '
        'mnuTool
        '
        Me.mnuTool.Index = 1
        Me.mnuTool.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSend, Me.mnuReceive, Me.mnuArchive, Me.MenuItem7, Me.mnuAddrBook, Me.MenuItem8, Me.mnuAccountSetting})
        Me.mnuTool.Text = "&Tool"
        '
        'mnuSend
        '
        Me.mnuSend.Index = 0
        Me.mnuSend.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSendAll, Me.MenuItem5, Me.mnuAccnt1, Me.mnuAccnt2, Me.mnuAccnt3, Me.mnuAccnt4, Me.mnuAccnt5, Me.mnuAccnt6, Me.mnuAccnt7, Me.mnuAccnt8, Me.mnuAccnt9, Me.mnuAccnt10, Me.mnuAccnt11, Me.mnuAccnt12, Me.mnuAccnt13, Me.mnuAccnt14, Me.mnuAccnt15, Me.mnuAccnt16, Me.mnuAccnt17, Me.mnuAccnt18, Me.mnuAccnt19, Me.mnuAccnt20, Me.mnuAccnt21, Me.mnuAccnt22, Me.mnuAccnt23, Me.mnuAccnt24, Me.mnuAccnt25, Me.mnuAccnt26, Me.mnuAccnt27, Me.mnuAccnt28, Me.mnuAccnt29, Me.mnuAccnt30})
        Me.mnuSend.Text = "&Send"
        '
        'mnuSendAll
        '
        Me.mnuSendAll.Index = 0
        Me.mnuSendAll.Text = "&Send All"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'mnuAccnt1
        '
        Me.mnuAccnt1.Index = 2
        Me.mnuAccnt1.Text = "Accnt1"
        '
        'mnuAccnt2
        '
        Me.mnuAccnt2.Index = 3
        Me.mnuAccnt2.Text = "Accnt2"
        '
        'mnuAccnt3
        '
        Me.mnuAccnt3.Index = 4
        Me.mnuAccnt3.Text = "Accnt3"
        '
        'mnuAccnt4
        '
        Me.mnuAccnt4.Index = 5
        Me.mnuAccnt4.Text = "Accnt4"
        '
        'mnuAccnt5
        '
        Me.mnuAccnt5.Index = 6
        Me.mnuAccnt5.Text = "Accnt5"
        '
        'mnuAccnt6
        '
        Me.mnuAccnt6.Index = 7
        Me.mnuAccnt6.Text = "Accnt6"
        '
        'mnuAccnt7
        '
        Me.mnuAccnt7.Index = 8
        Me.mnuAccnt7.Text = "Accnt7"
        '
        'mnuAccnt8
        '
        Me.mnuAccnt8.Index = 9
        Me.mnuAccnt8.Text = "Accnt8"
        '
        'mnuAccnt9
        '
        Me.mnuAccnt9.Index = 10
        Me.mnuAccnt9.Text = "Accnt9"
        '
        'mnuAccnt10
        '
        Me.mnuAccnt10.Index = 11
        Me.mnuAccnt10.Text = "Accnt10"
        '
        'mnuAccnt11
        '
        Me.mnuAccnt11.Index = 12
        Me.mnuAccnt11.Text = "Accnt11"
        '
        'mnuAccnt12
        '
        Me.mnuAccnt12.Index = 13
        Me.mnuAccnt12.Text = "Accnt12"
        '
        'mnuAccnt13
        '
        Me.mnuAccnt13.Index = 14
        Me.mnuAccnt13.Text = "Accnt13"
        '
        'mnuAccnt14
        '
        Me.mnuAccnt14.Index = 15
        Me.mnuAccnt14.Text = "Accnt14"
        '
        'mnuAccnt15
        '
        Me.mnuAccnt15.Index = 16
        Me.mnuAccnt15.Text = "Accnt15"
        '
        'mnuAccnt16
        '
        Me.mnuAccnt16.Index = 17
        Me.mnuAccnt16.Text = "Accnt16"
        '
        'mnuAccnt17
        '
        Me.mnuAccnt17.Index = 18
        Me.mnuAccnt17.Text = "Accnt17"
        '
        'mnuAccnt18
        '
        Me.mnuAccnt18.Index = 19
        Me.mnuAccnt18.Text = "Accnt18"
        '
        'mnuAccnt19
        '
        Me.mnuAccnt19.Index = 20
        Me.mnuAccnt19.Text = "Accnt19"
        '
        'mnuAccnt20
        '
        Me.mnuAccnt20.Index = 21
        Me.mnuAccnt20.Text = "Accnt20"
        '
        'mnuAccnt21
        '
        Me.mnuAccnt21.Index = 22
        Me.mnuAccnt21.Text = "Accnt21"
        '
        'mnuAccnt22
        '
        Me.mnuAccnt22.Index = 23
        Me.mnuAccnt22.Text = "Accnt22"
        '
        'mnuAccnt23
        '
        Me.mnuAccnt23.Index = 24
        Me.mnuAccnt23.Text = "Accnt23"
        '
        'mnuAccnt24
        '
        Me.mnuAccnt24.Index = 25
        Me.mnuAccnt24.Text = "Accnt24"
        '
        'mnuAccnt25
        '
        Me.mnuAccnt25.Index = 26
        Me.mnuAccnt25.Text = "Accnt25"
        '
        'mnuAccnt26
        '
        Me.mnuAccnt26.Index = 27
        Me.mnuAccnt26.Text = "Accnt26"
        '
        'mnuAccnt27
        '
        Me.mnuAccnt27.Index = 28
        Me.mnuAccnt27.Text = "Accnt27"
        '
        'mnuAccnt28
        '
        Me.mnuAccnt28.Index = 29
        Me.mnuAccnt28.Text = "Accnt28"
        '
        'mnuAccnt29
        '
        Me.mnuAccnt29.Index = 30
        Me.mnuAccnt29.Text = "Accnt29"
        '
        'mnuAccnt30
        '
        Me.mnuAccnt30.Index = 31
        Me.mnuAccnt30.Text = "Accnt30"
        '
        'mnuReceive
        '
        Me.mnuReceive.Index = 1
        Me.mnuReceive.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReceiveAll, Me.MenuItem6, Me.mnuRAccnt1, Me.mnuRAccnt2, Me.mnuRAccnt3, Me.mnuRAccnt4, Me.mnuRAccnt5, Me.mnuRAccnt6, Me.mnuRAccnt7, Me.mnuRAccnt8, Me.mnuRAccnt9, Me.mnuRAccnt10, Me.mnuRAccnt11, Me.mnuRAccnt12, Me.mnuRAccnt13, Me.mnuRAccnt14, Me.mnuRAccnt15, Me.mnuRAccnt16, Me.mnuRAccnt17, Me.mnuRAccnt18, Me.mnuRAccnt19, Me.mnuRAccnt20, Me.mnuRAccnt21, Me.mnuRAccnt22, Me.mnuRAccnt23, Me.mnuRAccnt24, Me.mnuRAccnt25, Me.mnuRAccnt26, Me.mnuRAccnt27, Me.mnuRAccnt28, Me.mnuRAccnt29, Me.mnuRAccnt30})
        Me.mnuReceive.Text = "&Receive"
        '
        'mnuReceiveAll
        '
        Me.mnuReceiveAll.Index = 0
        Me.mnuReceiveAll.Text = "&Receive All"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "-"
        '
        'mnuRAccnt1
        '
        Me.mnuRAccnt1.Index = 2
        Me.mnuRAccnt1.Text = "RAccnt1"
        '
        'mnuRAccnt2
        '
        Me.mnuRAccnt2.Index = 3
        Me.mnuRAccnt2.Text = "RAccnt2"
        '
        'mnuRAccnt3
        '
        Me.mnuRAccnt3.Index = 4
        Me.mnuRAccnt3.Text = "RAccnt3"
        '
        'mnuRAccnt4
        '
        Me.mnuRAccnt4.Index = 5
        Me.mnuRAccnt4.Text = "RAccnt4"
        '
        'mnuRAccnt5
        '
        Me.mnuRAccnt5.Index = 6
        Me.mnuRAccnt5.Text = "RAccnt5"
        '
        'mnuRAccnt6
        '
        Me.mnuRAccnt6.Index = 7
        Me.mnuRAccnt6.Text = "RAccnt6"
        '
        'mnuRAccnt7
        '
        Me.mnuRAccnt7.Index = 8
        Me.mnuRAccnt7.Text = "RAccnt7"
        '
        'mnuRAccnt8
        '
        Me.mnuRAccnt8.Index = 9
        Me.mnuRAccnt8.Text = "RAccnt8"
        '
        'mnuRAccnt9
        '
        Me.mnuRAccnt9.Index = 10
        Me.mnuRAccnt9.Text = "RAccnt9"
        '
        'mnuRAccnt10
        '
        Me.mnuRAccnt10.Index = 11
        Me.mnuRAccnt10.Text = "RAccnt10"
        '
        'mnuRAccnt11
        '
        Me.mnuRAccnt11.Index = 12
        Me.mnuRAccnt11.Text = "RAccnt11"
        '
        'mnuRAccnt12
        '
        Me.mnuRAccnt12.Index = 13
        Me.mnuRAccnt12.Text = "RAccnt12"
        '
        'mnuRAccnt13
        '
        Me.mnuRAccnt13.Index = 14
        Me.mnuRAccnt13.Text = "RAccnt13"
        '
        'mnuRAccnt14
        '
        Me.mnuRAccnt14.Index = 15
        Me.mnuRAccnt14.Text = "RAccnt14"
        '
        'mnuRAccnt15
        '
        Me.mnuRAccnt15.Index = 16
        Me.mnuRAccnt15.Text = "RAccnt15"
        '
        'mnuRAccnt16
        '
        Me.mnuRAccnt16.Index = 17
        Me.mnuRAccnt16.Text = "RAccnt16"
        '
        'mnuRAccnt17
        '
        Me.mnuRAccnt17.Index = 18
        Me.mnuRAccnt17.Text = "RAccnt17"
        '
        'mnuRAccnt18
        '
        Me.mnuRAccnt18.Index = 19
        Me.mnuRAccnt18.Text = "RAccnt18"
        '
        'mnuRAccnt19
        '
        Me.mnuRAccnt19.Index = 20
        Me.mnuRAccnt19.Text = "RAccnt19"
        '
        'mnuRAccnt20
        '
        Me.mnuRAccnt20.Index = 21
        Me.mnuRAccnt20.Text = "RAccnt20"
        '
        'mnuRAccnt21
        '
        Me.mnuRAccnt21.Index = 22
        Me.mnuRAccnt21.Text = "RAccnt21"
        '
        'mnuRAccnt22
        '
        Me.mnuRAccnt22.Index = 23
        Me.mnuRAccnt22.Text = "RAccnt22"
        '
        'mnuRAccnt23
        '
        Me.mnuRAccnt23.Index = 24
        Me.mnuRAccnt23.Text = "RAccnt23"
        '
        'mnuRAccnt24
        '
        Me.mnuRAccnt24.Index = 25
        Me.mnuRAccnt24.Text = "RAccnt24"
        '
        'mnuRAccnt25
        '
        Me.mnuRAccnt25.Index = 26
        Me.mnuRAccnt25.Text = "RAccnt25"
        '
        'mnuRAccnt26
        '
        Me.mnuRAccnt26.Index = 27
        Me.mnuRAccnt26.Text = "RAccnt26"
        '
        'mnuRAccnt27
        '
        Me.mnuRAccnt27.Index = 28
        Me.mnuRAccnt27.Text = "RAccnt27"
        '
        'mnuRAccnt28
        '
        Me.mnuRAccnt28.Index = 29
        Me.mnuRAccnt28.Text = "RAccnt28"
        '
        'mnuRAccnt29
        '
        Me.mnuRAccnt29.Index = 30
        Me.mnuRAccnt29.Text = "RAccnt29"
        '
        'mnuRAccnt30
        '
        Me.mnuRAccnt30.Index = 31
        Me.mnuRAccnt30.Text = "RAccnt30"
        '
        'mnuArchive
        '
        Me.mnuArchive.Index = 2
        Me.mnuArchive.Text = "Mail &Archive All"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "-"
        '
        'mnuAddrBook
        '
        Me.mnuAddrBook.Index = 4
        Me.mnuAddrBook.Text = "Address &Book"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 5
        Me.MenuItem8.Text = "-"
        '
        'mnuAccountSetting
        '
        Me.mnuAccountSetting.Index = 6
        Me.mnuAccountSetting.Text = "A&ccount Setting"
        '
        'mnuMessage
        '
        Me.mnuMessage.Index = 2
        Me.mnuMessage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewMail2, Me.MenuItem9, Me.mnuReply, Me.mnuReplyAll, Me.mnuForward, Me.MenuItem10, Me.mnuDeleteMail, Me.MenuItem20, Me.MenuItemMsgFilter})
        Me.mnuMessage.Text = "&Message"
        '
        'mnuNewMail2
        '
        Me.mnuNewMail2.Index = 0
        Me.mnuNewMail2.Text = "&New Mail"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        Me.MenuItem9.Text = "-"
        '
        'mnuReply
        '
        Me.mnuReply.Index = 2
        Me.mnuReply.Text = "&Reply"
        '
        'mnuReplyAll
        '
        Me.mnuReplyAll.Index = 3
        Me.mnuReplyAll.Text = "Reply &All"
        '
        'mnuForward
        '
        Me.mnuForward.Index = 4
        Me.mnuForward.Text = "&Forward"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 5
        Me.MenuItem10.Text = "-"
        '
        'mnuDeleteMail
        '
        Me.mnuDeleteMail.Index = 6
        Me.mnuDeleteMail.Text = "&Delete Mail"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 7
        Me.MenuItem20.Text = "-"
        '
        'MenuItemMsgFilter
        '
        Me.MenuItemMsgFilter.Index = 8
        Me.MenuItemMsgFilter.Text = "Message Filter"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 3
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpWhat, Me.mnuHelpOnline, Me.mnuHelpCheck, Me.mnuHelpFeature, Me.mnuHelpLanguage, Me.mnuProgramSkin, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpWhat
        '
        Me.mnuHelpWhat.Index = 0
        Me.mnuHelpWhat.Text = "What is My Mail"
        '
        'mnuHelpOnline
        '
        Me.mnuHelpOnline.Index = 1
        Me.mnuHelpOnline.Text = "Online Support Web Site"
        '
        'mnuHelpCheck
        '
        Me.mnuHelpCheck.Index = 2
        Me.mnuHelpCheck.Text = "Check For Updates"
        '
        'mnuHelpFeature
        '
        Me.mnuHelpFeature.Index = 3
        Me.mnuHelpFeature.Text = "Feature Comparison Chart"
        '
        'mnuHelpLanguage
        '
        Me.mnuHelpLanguage.Index = 4
        Me.mnuHelpLanguage.Text = "Language"
        '
        'mnuProgramSkin
        '
        Me.mnuProgramSkin.Index = 5
        Me.mnuProgramSkin.Text = "Program Skin"
        Me.mnuProgramSkin.Visible = False
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 6
        Me.mnuHelpAbout.Text = "About"
        '
        'mnuLicense
        '
        Me.mnuLicense.Index = 4
        Me.mnuLicense.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLicenseBuy, Me.mnuLicenseEnter, Me.mnuLicenseLost})
        Me.mnuLicense.Text = "&License"
        '
        'mnuLicenseBuy
        '
        Me.mnuLicenseBuy.Index = 0
        Me.mnuLicenseBuy.Text = "Buy License Key"
        '
        'mnuLicenseEnter
        '
        Me.mnuLicenseEnter.Index = 1
        Me.mnuLicenseEnter.Text = "Enter License Key"
        '
        'mnuLicenseLost
        '
        Me.mnuLicenseLost.Index = 2
        Me.mnuLicenseLost.Text = "Lost License Key?"
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.AutoSize = False
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.TBButtonNew, Me.ToolBarButton2, Me.TBButtonReply, Me.TBButtonReplyAll, Me.TBButtonForward, Me.ToolBarButton3, Me.TBButtonDelete, Me.ToolBarButton4, Me.TBButtonSend, Me.TBButtonReceive, Me.TBButtonArchive, Me.ToolBarButton5, Me.TBButtonAddressBook, Me.ToolBarButton6, Me.TBButtonPrint, Me.ToolBarButton7})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(59, 44)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(760, 50)
        Me.ToolBar1.TabIndex = 0
        '
        'ContextMenuSend
        '
        Me.ContextMenuSend.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CtmnuSendAll, Me.MenuItem13, Me.CtmnuAccnt1, Me.CtmnuAccnt2, Me.CtmnuAccnt3, Me.CtmnuAccnt4, Me.CtmnuAccnt5, Me.CtmnuAccnt6, Me.CtmnuAccnt7, Me.CtmnuAccnt8, Me.CtmnuAccnt9, Me.CtmnuAccnt10, Me.CtmnuAccnt11, Me.CtmnuAccnt12, Me.CtmnuAccnt13, Me.CtmnuAccnt14, Me.CtmnuAccnt15, Me.CtmnuAccnt16, Me.CtmnuAccnt17, Me.CtmnuAccnt18, Me.CtmnuAccnt19, Me.CtmnuAccnt20, Me.CtmnuAccnt21, Me.CtmnuAccnt22, Me.CtmnuAccnt23, Me.CtmnuAccnt24, Me.CtmnuAccnt25, Me.CtmnuAccnt26, Me.CtmnuAccnt27, Me.CtmnuAccnt28, Me.CtmnuAccnt29, Me.CtmnuAccnt30})
        '
        'CtmnuSendAll
        '
        Me.CtmnuSendAll.Index = 0
        Me.CtmnuSendAll.Text = "Send All"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 1
        Me.MenuItem13.Text = "-"
        '
        'CtmnuAccnt1
        '
        Me.CtmnuAccnt1.Index = 2
        Me.CtmnuAccnt1.Text = "Accnt1"
        '
        'CtmnuAccnt2
        '
        Me.CtmnuAccnt2.Index = 3
        Me.CtmnuAccnt2.Text = "Accnt2"
        '
        'CtmnuAccnt3
        '
        Me.CtmnuAccnt3.Index = 4
        Me.CtmnuAccnt3.Text = "Accnt3"
        '
        'CtmnuAccnt4
        '
        Me.CtmnuAccnt4.Index = 5
        Me.CtmnuAccnt4.Text = "Accnt4"
        '
        'CtmnuAccnt5
        '
        Me.CtmnuAccnt5.Index = 6
        Me.CtmnuAccnt5.Text = "Accnt5"
        '
        'CtmnuAccnt6
        '
        Me.CtmnuAccnt6.Index = 7
        Me.CtmnuAccnt6.Text = "Accnt6"
        '
        'CtmnuAccnt7
        '
        Me.CtmnuAccnt7.Index = 8
        Me.CtmnuAccnt7.Text = "Accnt7"
        '
        'CtmnuAccnt8
        '
        Me.CtmnuAccnt8.Index = 9
        Me.CtmnuAccnt8.Text = "Accnt8"
        '
        'CtmnuAccnt9
        '
        Me.CtmnuAccnt9.Index = 10
        Me.CtmnuAccnt9.Text = "Accnt9"
        '
        'CtmnuAccnt10
        '
        Me.CtmnuAccnt10.Index = 11
        Me.CtmnuAccnt10.Text = "Accnt10"
        '
        'CtmnuAccnt11
        '
        Me.CtmnuAccnt11.Index = 12
        Me.CtmnuAccnt11.Text = "Accnt11"
        '
        'CtmnuAccnt12
        '
        Me.CtmnuAccnt12.Index = 13
        Me.CtmnuAccnt12.Text = "Accnt12"
        '
        'CtmnuAccnt13
        '
        Me.CtmnuAccnt13.Index = 14
        Me.CtmnuAccnt13.Text = "Accnt13"
        '
        'CtmnuAccnt14
        '
        Me.CtmnuAccnt14.Index = 15
        Me.CtmnuAccnt14.Text = "Accnt14"
        '
        'CtmnuAccnt15
        '
        Me.CtmnuAccnt15.Index = 16
        Me.CtmnuAccnt15.Text = "Accnt15"
        '
        'CtmnuAccnt16
        '
        Me.CtmnuAccnt16.Index = 17
        Me.CtmnuAccnt16.Text = "Accnt16"
        '
        'CtmnuAccnt17
        '
        Me.CtmnuAccnt17.Index = 18
        Me.CtmnuAccnt17.Text = "Accnt17"
        '
        'CtmnuAccnt18
        '
        Me.CtmnuAccnt18.Index = 19
        Me.CtmnuAccnt18.Text = "Accnt18"
        '
        'CtmnuAccnt19
        '
        Me.CtmnuAccnt19.Index = 20
        Me.CtmnuAccnt19.Text = "Accnt19"
        '
        'CtmnuAccnt20
        '
        Me.CtmnuAccnt20.Index = 21
        Me.CtmnuAccnt20.Text = "Accnt20"
        '
        'CtmnuAccnt21
        '
        Me.CtmnuAccnt21.Index = 22
        Me.CtmnuAccnt21.Text = "Accnt21"
        '
        'CtmnuAccnt22
        '
        Me.CtmnuAccnt22.Index = 23
        Me.CtmnuAccnt22.Text = "Accnt22"
        '
        'CtmnuAccnt23
        '
        Me.CtmnuAccnt23.Index = 24
        Me.CtmnuAccnt23.Text = "Accnt23"
        '
        'CtmnuAccnt24
        '
        Me.CtmnuAccnt24.Index = 25
        Me.CtmnuAccnt24.Text = "Accnt24"
        '
        'CtmnuAccnt25
        '
        Me.CtmnuAccnt25.Index = 26
        Me.CtmnuAccnt25.Text = "Accnt25"
        '
        'CtmnuAccnt26
        '
        Me.CtmnuAccnt26.Index = 27
        Me.CtmnuAccnt26.Text = "Accnt26"
        '
        'CtmnuAccnt27
        '
        Me.CtmnuAccnt27.Index = 28
        Me.CtmnuAccnt27.Text = "Accnt27"
        '
        'CtmnuAccnt28
        '
        Me.CtmnuAccnt28.Index = 29
        Me.CtmnuAccnt28.Text = "Accnt28"
        '
        'CtmnuAccnt29
        '
        Me.CtmnuAccnt29.Index = 30
        Me.CtmnuAccnt29.Text = "Accnt29"
        '
        'CtmnuAccnt30
        '
        Me.CtmnuAccnt30.Index = 31
        Me.CtmnuAccnt30.Text = "Accnt30"
        '
        'ContextMenuRecv
        '
        Me.ContextMenuRecv.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CtmnuRecvAll, Me.MenuItem4, Me.CtmnuRAccnt1, Me.CtmnuRAccnt2, Me.CtmnuRAccnt3, Me.CtmnuRAccnt4, Me.CtmnuRAccnt5, Me.CtmnuRAccnt6, Me.CtmnuRAccnt7, Me.CtmnuRAccnt8, Me.CtmnuRAccnt9, Me.CtmnuRAccnt10, Me.CtmnuRAccnt11, Me.CtmnuRAccnt12, Me.CtmnuRAccnt13, Me.CtmnuRAccnt14, Me.CtmnuRAccnt15, Me.CtmnuRAccnt16, Me.CtmnuRAccnt17, Me.CtmnuRAccnt18, Me.CtmnuRAccnt19, Me.CtmnuRAccnt20, Me.CtmnuRAccnt21, Me.CtmnuRAccnt22, Me.CtmnuRAccnt23, Me.CtmnuRAccnt24, Me.CtmnuRAccnt25, Me.CtmnuRAccnt26, Me.CtmnuRAccnt27, Me.CtmnuRAccnt28, Me.CtmnuRAccnt29, Me.CtmnuRAccnt30})
        '
        'CtmnuRecvAll
        '
        Me.CtmnuRecvAll.Index = 0
        Me.CtmnuRecvAll.Text = "Receive All"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'CtmnuRAccnt1
        '
        Me.CtmnuRAccnt1.Index = 2
        Me.CtmnuRAccnt1.Text = "RAccnt1"
        '
        'CtmnuRAccnt2
        '
        Me.CtmnuRAccnt2.Index = 3
        Me.CtmnuRAccnt2.Text = "RAccnt2"
        '
        'CtmnuRAccnt3
        '
        Me.CtmnuRAccnt3.Index = 4
        Me.CtmnuRAccnt3.Text = "RAccnt3"
        '
        'CtmnuRAccnt4
        '
        Me.CtmnuRAccnt4.Index = 5
        Me.CtmnuRAccnt4.Text = "RAccnt4"
        '
        'CtmnuRAccnt5
        '
        Me.CtmnuRAccnt5.Index = 6
        Me.CtmnuRAccnt5.Text = "RAccnt5"
        '
        'CtmnuRAccnt6
        '
        Me.CtmnuRAccnt6.Index = 7
        Me.CtmnuRAccnt6.Text = "RAccnt6"
        '
        'CtmnuRAccnt7
        '
        Me.CtmnuRAccnt7.Index = 8
        Me.CtmnuRAccnt7.Text = "RAccnt7"
        '
        'CtmnuRAccnt8
        '
        Me.CtmnuRAccnt8.Index = 9
        Me.CtmnuRAccnt8.Text = "RAccnt8"
        '
        'CtmnuRAccnt9
        '
        Me.CtmnuRAccnt9.Index = 10
        Me.CtmnuRAccnt9.Text = "RAccnt9"
        '
        'CtmnuRAccnt10
        '
        Me.CtmnuRAccnt10.Index = 11
        Me.CtmnuRAccnt10.Text = "RAccnt10"
        '
        'CtmnuRAccnt11
        '
        Me.CtmnuRAccnt11.Index = 12
        Me.CtmnuRAccnt11.Text = "RAccnt11"
        '
        'CtmnuRAccnt12
        '
        Me.CtmnuRAccnt12.Index = 13
        Me.CtmnuRAccnt12.Text = "RAccnt12"
        '
        'CtmnuRAccnt13
        '
        Me.CtmnuRAccnt13.Index = 14
        Me.CtmnuRAccnt13.Text = "RAccnt13"
        '
        'CtmnuRAccnt14
        '
        Me.CtmnuRAccnt14.Index = 15
        Me.CtmnuRAccnt14.Text = "RAccnt14"
        '
        'CtmnuRAccnt15
        '
        Me.CtmnuRAccnt15.Index = 16
        Me.CtmnuRAccnt15.Text = "RAccnt15"
        '
        'CtmnuRAccnt16
        '
        Me.CtmnuRAccnt16.Index = 17
        Me.CtmnuRAccnt16.Text = "RAccnt16"
        '
        'CtmnuRAccnt17
        '
        Me.CtmnuRAccnt17.Index = 18
        Me.CtmnuRAccnt17.Text = "RAccnt17"
        '
        'CtmnuRAccnt18
        '
        Me.CtmnuRAccnt18.Index = 19
        Me.CtmnuRAccnt18.Text = "RAccnt18"
        '
        'CtmnuRAccnt19
        '
        Me.CtmnuRAccnt19.Index = 20
        Me.CtmnuRAccnt19.Text = "RAccnt19"
        '
        'CtmnuRAccnt20
        '
        Me.CtmnuRAccnt20.Index = 21
        Me.CtmnuRAccnt20.Text = "RAccnt20"
        '
        'CtmnuRAccnt21
        '
        Me.CtmnuRAccnt21.Index = 22
        Me.CtmnuRAccnt21.Text = "RAccnt21"
        '
        'CtmnuRAccnt22
        '
        Me.CtmnuRAccnt22.Index = 23
        Me.CtmnuRAccnt22.Text = "RAccnt22"
        '
        'CtmnuRAccnt23
        '
        Me.CtmnuRAccnt23.Index = 24
        Me.CtmnuRAccnt23.Text = "RAccnt23"
        '
        'CtmnuRAccnt24
        '
        Me.CtmnuRAccnt24.Index = 25
        Me.CtmnuRAccnt24.Text = "RAccnt24"
        '
        'CtmnuRAccnt25
        '
        Me.CtmnuRAccnt25.Index = 26
        Me.CtmnuRAccnt25.Text = "RAccnt25"
        '
        'CtmnuRAccnt26
        '
        Me.CtmnuRAccnt26.Index = 27
        Me.CtmnuRAccnt26.Text = "RAccnt26"
        '
        'CtmnuRAccnt27
        '
        Me.CtmnuRAccnt27.Index = 28
        Me.CtmnuRAccnt27.Text = "RAccnt27"
        '
        'CtmnuRAccnt28
        '
        Me.CtmnuRAccnt28.Index = 29
        Me.CtmnuRAccnt28.Text = "RAccnt28"
        '
        'CtmnuRAccnt29
        '
        Me.CtmnuRAccnt29.Index = 30
        Me.CtmnuRAccnt29.Text = "RAccnt29"
        '
        'CtmnuRAccnt30
        '
        Me.CtmnuRAccnt30.Index = 31
        Me.CtmnuRAccnt30.Text = "RAccnt30"
        '
        'ContextMenuArchive
        '
        Me.ContextMenuArchive.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CtmnuArchiveAll, Me.MenuItem17, Me.CtmnuArcAccnt1, Me.CtmnuArcAccnt2, Me.CtmnuArcAccnt3, Me.CtmnuArcAccnt4, Me.CtmnuArcAccnt5, Me.CtmnuArcAccnt6, Me.CtmnuArcAccnt7, Me.CtmnuArcAccnt8, Me.CtmnuArcAccnt9, Me.CtmnuArcAccnt10, Me.CtmnuArcAccnt11, Me.CtmnuArcAccnt12, Me.CtmnuArcAccnt13, Me.CtmnuArcAccnt14, Me.CtmnuArcAccnt15, Me.CtmnuArcAccnt16, Me.CtmnuArcAccnt17, Me.CtmnuArcAccnt18, Me.CtmnuArcAccnt19, Me.CtmnuArcAccnt20, Me.CtmnuArcAccnt21, Me.CtmnuArcAccnt22, Me.CtmnuArcAccnt23, Me.CtmnuArcAccnt24, Me.CtmnuArcAccnt25, Me.CtmnuArcAccnt26, Me.CtmnuArcAccnt27, Me.CtmnuArcAccnt28, Me.CtmnuArcAccnt29, Me.CtmnuArcAccnt30})
        '
        'CtmnuArchiveAll
        '
        Me.CtmnuArchiveAll.Index = 0
        Me.CtmnuArchiveAll.Text = "Archive All"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 1
        Me.MenuItem17.Text = "-"
        '
        'CtmnuArcAccnt1
        '
        Me.CtmnuArcAccnt1.Index = 2
        Me.CtmnuArcAccnt1.Text = "ArcAccnt1"
        '
        'CtmnuArcAccnt2
        '
        Me.CtmnuArcAccnt2.Index = 3
        Me.CtmnuArcAccnt2.Text = "ArcAccnt2"
        '
        'CtmnuArcAccnt3
        '
        Me.CtmnuArcAccnt3.Index = 4
        Me.CtmnuArcAccnt3.Text = "ArcAccnt3"
        '
        'CtmnuArcAccnt4
        '
        Me.CtmnuArcAccnt4.Index = 5
        Me.CtmnuArcAccnt4.Text = "ArcAccnt4"
        '
        'CtmnuArcAccnt5
        '
        Me.CtmnuArcAccnt5.Index = 6
        Me.CtmnuArcAccnt5.Text = "ArcAccnt5"
        '
        'CtmnuArcAccnt6
        '
        Me.CtmnuArcAccnt6.Index = 7
        Me.CtmnuArcAccnt6.Text = "ArcAccnt6"
        '
        'CtmnuArcAccnt7
        '
        Me.CtmnuArcAccnt7.Index = 8
        Me.CtmnuArcAccnt7.Text = "ArcAccnt7"
        '
        'CtmnuArcAccnt8
        '
        Me.CtmnuArcAccnt8.Index = 9
        Me.CtmnuArcAccnt8.Text = "ArcAccnt8"
        '
        'CtmnuArcAccnt9
        '
        Me.CtmnuArcAccnt9.Index = 10
        Me.CtmnuArcAccnt9.Text = "ArcAccnt9"
        '
        'CtmnuArcAccnt10
        '
        Me.CtmnuArcAccnt10.Index = 11
        Me.CtmnuArcAccnt10.Text = "ArcAccnt10"
        '
        'CtmnuArcAccnt11
        '
        Me.CtmnuArcAccnt11.Index = 12
        Me.CtmnuArcAccnt11.Text = "ArcAccnt11"
        '
        'CtmnuArcAccnt12
        '
        Me.CtmnuArcAccnt12.Index = 13
        Me.CtmnuArcAccnt12.Text = "ArcAccnt12"
        '
        'CtmnuArcAccnt13
        '
        Me.CtmnuArcAccnt13.Index = 14
        Me.CtmnuArcAccnt13.Text = "ArcAccnt13"
        '
        'CtmnuArcAccnt14
        '
        Me.CtmnuArcAccnt14.Index = 15
        Me.CtmnuArcAccnt14.Text = "ArcAccnt14"
        '
        'CtmnuArcAccnt15
        '
        Me.CtmnuArcAccnt15.Index = 16
        Me.CtmnuArcAccnt15.Text = "ArcAccnt15"
        '
        'CtmnuArcAccnt16
        '
        Me.CtmnuArcAccnt16.Index = 17
        Me.CtmnuArcAccnt16.Text = "ArcAccnt16"
        '
        'CtmnuArcAccnt17
        '
        Me.CtmnuArcAccnt17.Index = 18
        Me.CtmnuArcAccnt17.Text = "ArcAccnt17"
        '
        'CtmnuArcAccnt18
        '
        Me.CtmnuArcAccnt18.Index = 19
        Me.CtmnuArcAccnt18.Text = "ArcAccnt18"
        '
        'CtmnuArcAccnt19
        '
        Me.CtmnuArcAccnt19.Index = 20
        Me.CtmnuArcAccnt19.Text = "ArcAccnt19"
        '
        'CtmnuArcAccnt20
        '
        Me.CtmnuArcAccnt20.Index = 21
        Me.CtmnuArcAccnt20.Text = "ArcAccnt20"
        '
        'CtmnuArcAccnt21
        '
        Me.CtmnuArcAccnt21.Index = 22
        Me.CtmnuArcAccnt21.Text = "ArcAccnt21"
        '
        'CtmnuArcAccnt22
        '
        Me.CtmnuArcAccnt22.Index = 23
        Me.CtmnuArcAccnt22.Text = "ArcAccnt22"
        '
        'CtmnuArcAccnt23
        '
        Me.CtmnuArcAccnt23.Index = 24
        Me.CtmnuArcAccnt23.Text = "ArcAccnt23"
        '
        'CtmnuArcAccnt24
        '
        Me.CtmnuArcAccnt24.Index = 25
        Me.CtmnuArcAccnt24.Text = "ArcAccnt24"
        '
        'CtmnuArcAccnt25
        '
        Me.CtmnuArcAccnt25.Index = 26
        Me.CtmnuArcAccnt25.Text = "ArcAccnt25"
        '
        'CtmnuArcAccnt26
        '
        Me.CtmnuArcAccnt26.Index = 27
        Me.CtmnuArcAccnt26.Text = "ArcAccnt26"
        '
        'CtmnuArcAccnt27
        '
        Me.CtmnuArcAccnt27.Index = 28
        Me.CtmnuArcAccnt27.Text = "ArcAccnt27"
        '
        'CtmnuArcAccnt28
        '
        Me.CtmnuArcAccnt28.Index = 29
        Me.CtmnuArcAccnt28.Text = "ArcAccnt28"
        '
        'CtmnuArcAccnt29
        '
        Me.CtmnuArcAccnt29.Index = 30
        Me.CtmnuArcAccnt29.Text = "ArcAccnt29"
        '
        'CtmnuArcAccnt30
        '
        Me.CtmnuArcAccnt30.Index = 31
        Me.CtmnuArcAccnt30.Text = "ArcAccnt30"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.GrayText
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.lblPercent)
        Me.Panel1.Controls.Add(Me.lblSize)
        Me.Panel1.Controls.Add(Me.lblClick)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(760, 30)
        Me.Panel1.TabIndex = 2
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(680, 5)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(72, 14)
        Me.ProgressBar1.TabIndex = 3
        '
        'lblPercent
        '
        Me.lblPercent.ForeColor = System.Drawing.SystemColors.Info
        Me.lblPercent.Location = New System.Drawing.Point(533, 5)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(139, 23)
        Me.lblPercent.TabIndex = 2
        Me.lblPercent.Text = "00000MB(00.00%)"
        '
        'lblSize
        '
        Me.lblSize.ForeColor = System.Drawing.SystemColors.Info
        Me.lblSize.Location = New System.Drawing.Point(311, 5)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(242, 18)
        Me.lblSize.TabIndex = 1
        Me.lblSize.Text = "Remaining space in your USB Device : "
        '
        'lblClick
        '
        Me.lblClick.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClick.ForeColor = System.Drawing.SystemColors.Info
        Me.lblClick.Location = New System.Drawing.Point(8, 6)
        Me.lblClick.Name = "lblClick"
        Me.lblClick.Size = New System.Drawing.Size(296, 16)
        Me.lblClick.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageList = Me.ImageList2TV
        Me.TreeView1.Location = New System.Drawing.Point(0, 80)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowPlusMinus = False
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(176, 455)
        Me.TreeView1.TabIndex = 7
        '
        'ImageList2TV
        '
        Me.ImageList2TV.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2TV.ImageStream = CType(resources.GetObject("ImageList2TV.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2TV.TransparentColor = System.Drawing.Color.Transparent
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(176, 80)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 455)
        Me.Splitter1.TabIndex = 13
        Me.Splitter1.TabStop = False
        '
        'lvMessages
        '
        Me.lvMessages.BackColor = System.Drawing.SystemColors.Window
        Me.lvMessages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.LVFrom, Me.LVSubject, Me.LVDate, Me.LVSize, Me.LVUidl, Me.lvFrom1, Me.lvTo1, Me.lvRead, Me.lvAttach1, Me.lvScdDate, Me.lvsortSize})
        Me.lvMessages.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvMessages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvMessages.FullRowSelect = True
        Me.lvMessages.HideSelection = False
        Me.lvMessages.LargeImageList = Me.ImageListLV
        Me.lvMessages.Location = New System.Drawing.Point(179, 80)
        Me.lvMessages.Name = "lvMessages"
        Me.lvMessages.Size = New System.Drawing.Size(581, 154)
        Me.lvMessages.SmallImageList = Me.ImageListLV
        Me.lvMessages.StateImageList = Me.ImageListLV
        Me.lvMessages.TabIndex = 14
        Me.lvMessages.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 41
        '
        'LVFrom
        '
        Me.LVFrom.Text = "From"
        Me.LVFrom.Width = 217
        '
        'LVSubject
        '
        Me.LVSubject.Text = "Subject"
        Me.LVSubject.Width = 310
        '
        'LVDate
        '
        Me.LVDate.Text = "Date"
        Me.LVDate.Width = 150
        '
        'LVSize
        '
        Me.LVSize.Text = "Size"
        Me.LVSize.Width = 100
        '
        'LVUidl
        '
        Me.LVUidl.Text = "Uidl"
        Me.LVUidl.Width = 0
        '
        'lvFrom1
        '
        Me.lvFrom1.Text = "From1"
        Me.lvFrom1.Width = 0
        '
        'lvTo1
        '
        Me.lvTo1.Text = "To1"
        Me.lvTo1.Width = 0
        '
        'lvRead
        '
        Me.lvRead.Text = "Read"
        Me.lvRead.Width = 0
        '
        'lvAttach1
        '
        Me.lvAttach1.Text = "Attach1"
        Me.lvAttach1.Width = 0
        '
        'lvScdDate
        '
        Me.lvScdDate.Text = "ScdDate"
        Me.lvScdDate.Width = 0
        '
        'lvsortSize
        '
        Me.lvsortSize.Text = ""
        Me.lvsortSize.Width = 0
        '
        'ImageListLV
        '
        Me.ImageListLV.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListLV.ImageStream = CType(resources.GetObject("ImageListLV.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLV.TransparentColor = System.Drawing.Color.Transparent
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(179, 234)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(581, 3)
        Me.Splitter2.TabIndex = 15
        Me.Splitter2.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.PictureBoxZip)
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
        Me.Panel2.Location = New System.Drawing.Point(179, 237)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(581, 116)
        Me.Panel2.TabIndex = 16
        '
        'PictureBoxZip
        '
        Me.PictureBoxZip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxZip.Image = CType(resources.GetObject("PictureBoxZip.Image"), System.Drawing.Image)
        Me.PictureBoxZip.Location = New System.Drawing.Point(549, 83)
        Me.PictureBoxZip.Name = "PictureBoxZip"
        Me.PictureBoxZip.Size = New System.Drawing.Size(24, 24)
        Me.PictureBoxZip.TabIndex = 11
        Me.PictureBoxZip.TabStop = False
        Me.PictureBoxZip.Visible = False
        '
        'lblAttachment
        '
        Me.lblAttachment.Location = New System.Drawing.Point(9, 77)
        Me.lblAttachment.Name = "lblAttachment"
        Me.lblAttachment.Size = New System.Drawing.Size(111, 23)
        Me.lblAttachment.TabIndex = 10
        '
        'ListViewAttach
        '
        Me.ListViewAttach.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewAttach.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.ListViewAttach.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewAttach.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewAttach.Location = New System.Drawing.Point(128, 57)
        Me.ListViewAttach.Name = "ListViewAttach"
        Me.ListViewAttach.Size = New System.Drawing.Size(413, 45)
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
        Me.lbAttach.Location = New System.Drawing.Point(9, 59)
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
        Me.txtSub.Location = New System.Drawing.Point(75, 30)
        Me.txtSub.Name = "txtSub"
        Me.txtSub.ReadOnly = True
        Me.txtSub.Size = New System.Drawing.Size(489, 14)
        Me.txtSub.TabIndex = 7
        Me.txtSub.Text = ""
        '
        'lbSubject
        '
        Me.lbSubject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSubject.Location = New System.Drawing.Point(8, 31)
        Me.lbSubject.Name = "lbSubject"
        Me.lbSubject.Size = New System.Drawing.Size(64, 15)
        Me.lbSubject.TabIndex = 6
        Me.lbSubject.Text = "Subject :"
        '
        'txtCc
        '
        Me.txtCc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCc.ContextMenu = Me.ContextMenuAddrBook
        Me.txtCc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCc.Location = New System.Drawing.Point(479, 6)
        Me.txtCc.Name = "txtCc"
        Me.txtCc.ReadOnly = True
        Me.txtCc.Size = New System.Drawing.Size(85, 14)
        Me.txtCc.TabIndex = 5
        Me.txtCc.Text = ""
        Me.txtCc.Visible = False
        '
        'ContextMenuAddrBook
        '
        Me.ContextMenuAddrBook.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMenuCopy, Me.MenuItem22, Me.CMenuAddAddr})
        '
        'CMenuCopy
        '
        Me.CMenuCopy.Index = 0
        Me.CMenuCopy.Text = "Copy"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 1
        Me.MenuItem22.Text = "-"
        '
        'CMenuAddAddr
        '
        Me.CMenuAddAddr.Enabled = False
        Me.CMenuAddAddr.Index = 2
        Me.CMenuAddAddr.Text = "Add to Address Book"
        '
        'lbCc
        '
        Me.lbCc.AutoSize = True
        Me.lbCc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCc.Location = New System.Drawing.Point(441, 6)
        Me.lbCc.Name = "lbCc"
        Me.lbCc.Size = New System.Drawing.Size(25, 17)
        Me.lbCc.TabIndex = 4
        Me.lbCc.Text = "Cc :"
        Me.lbCc.Visible = False
        '
        'txtTo
        '
        Me.txtTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTo.ContextMenu = Me.ContextMenuAddrBook
        Me.txtTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.Location = New System.Drawing.Point(266, 6)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.ReadOnly = True
        Me.txtTo.Size = New System.Drawing.Size(152, 14)
        Me.txtTo.TabIndex = 3
        Me.txtTo.Text = ""
        '
        'lbTo
        '
        Me.lbTo.AutoSize = True
        Me.lbTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTo.Location = New System.Drawing.Point(222, 6)
        Me.lbTo.Name = "lbTo"
        Me.lbTo.Size = New System.Drawing.Size(26, 17)
        Me.lbTo.TabIndex = 2
        Me.lbTo.Text = "To :"
        '
        'txtFrom
        '
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Menu
        Me.txtFrom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFrom.ContextMenu = Me.ContextMenuAddrBook
        Me.txtFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.Location = New System.Drawing.Point(75, 6)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.ReadOnly = True
        Me.txtFrom.Size = New System.Drawing.Size(130, 14)
        Me.txtFrom.TabIndex = 1
        Me.txtFrom.Text = ""
        '
        'lbFrom
        '
        Me.lbFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFrom.Location = New System.Drawing.Point(9, 6)
        Me.lbFrom.Name = "lbFrom"
        Me.lbFrom.Size = New System.Drawing.Size(63, 16)
        Me.lbFrom.TabIndex = 0
        Me.lbFrom.Text = "From :"
        '
        'HtmlMail
        '
        Me.HtmlMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlMail.Enabled = True
        Me.HtmlMail.Location = New System.Drawing.Point(179, 353)
        Me.HtmlMail.OcxState = CType(resources.GetObject("HtmlMail.OcxState"), System.Windows.Forms.AxHost.State)
        Me.HtmlMail.Size = New System.Drawing.Size(581, 182)
        Me.HtmlMail.TabIndex = 18
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 535)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(760, 22)
        Me.StatusBar1.TabIndex = 1
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Width = 514
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Width = 230
        '
        'Timer1
        '
        Me.Timer1.Interval = 600
        '
        'ProgressBarShowMail
        '
        Me.ProgressBarShowMail.Location = New System.Drawing.Point(0, 538)
        Me.ProgressBarShowMail.Name = "ProgressBarShowMail"
        Me.ProgressBarShowMail.Size = New System.Drawing.Size(100, 17)
        Me.ProgressBarShowMail.TabIndex = 19
        Me.ProgressBarShowMail.Value = 14
        Me.ProgressBarShowMail.Visible = False
        '
        'ContextMenuFolder
        '
        Me.ContextMenuFolder.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMenuItemEmptyTrash, Me.MenuItem14, Me.CMenuItemNewFolder, Me.CMenuItemDelFolder, Me.CMenuItemRenameFolder})
        '
        'CMenuItemEmptyTrash
        '
        Me.CMenuItemEmptyTrash.Index = 0
        Me.CMenuItemEmptyTrash.Text = "Empty Trash Folder"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 1
        Me.MenuItem14.Text = "-"
        '
        'CMenuItemNewFolder
        '
        Me.CMenuItemNewFolder.Index = 2
        Me.CMenuItemNewFolder.Text = "New Folder"
        '
        'CMenuItemDelFolder
        '
        Me.CMenuItemDelFolder.Index = 3
        Me.CMenuItemDelFolder.Text = "Delete Folder"
        '
        'CMenuItemRenameFolder
        '
        Me.CMenuItemRenameFolder.Index = 4
        Me.CMenuItemRenameFolder.Text = "Rename Folder"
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
        'ContextMenuLV
        '
        Me.ContextMenuLV.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMenuItemOpen, Me.CMenuItemPrint, Me.CMenuItemLine1, Me.CMenuItemReply, Me.CMenuItemReplyAll, Me.CMenuItemForward, Me.MenuItem15, Me.CMenuItemMarkAsRead, Me.CMenuItemMarkAsUnread, Me.MenuItem19, Me.CMenuItemMoveTo, Me.CMenuItemDeleteMail, Me.MenuItem21, Me.CMenuItemMsgFilter, Me.MenuItem23, Me.CMenuItemCompress, Me.CMenuItemNotCompress})
        '
        'CMenuItemOpen
        '
        Me.CMenuItemOpen.Index = 0
        Me.CMenuItemOpen.Text = "Open"
        '
        'CMenuItemPrint
        '
        Me.CMenuItemPrint.Index = 1
        Me.CMenuItemPrint.Text = "Print"
        '
        'CMenuItemLine1
        '
        Me.CMenuItemLine1.Index = 2
        Me.CMenuItemLine1.Text = "-"
        '
        'CMenuItemReply
        '
        Me.CMenuItemReply.Index = 3
        Me.CMenuItemReply.Text = "Reply"
        '
        'CMenuItemReplyAll
        '
        Me.CMenuItemReplyAll.Index = 4
        Me.CMenuItemReplyAll.Text = "Reply All"
        '
        'CMenuItemForward
        '
        Me.CMenuItemForward.Index = 5
        Me.CMenuItemForward.Text = "Forward"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 6
        Me.MenuItem15.Text = "-"
        '
        'CMenuItemMarkAsRead
        '
        Me.CMenuItemMarkAsRead.Index = 7
        Me.CMenuItemMarkAsRead.Text = "Mark as Read"
        '
        'CMenuItemMarkAsUnread
        '
        Me.CMenuItemMarkAsUnread.Index = 8
        Me.CMenuItemMarkAsUnread.Text = "Mark as Unread"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 9
        Me.MenuItem19.Text = "-"
        '
        'CMenuItemMoveTo
        '
        Me.CMenuItemMoveTo.Index = 10
        Me.CMenuItemMoveTo.Text = "Move to Folder ..."
        '
        'CMenuItemDeleteMail
        '
        Me.CMenuItemDeleteMail.Index = 11
        Me.CMenuItemDeleteMail.Text = "Delete Mail"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 12
        Me.MenuItem21.Text = "-"
        '
        'CMenuItemMsgFilter
        '
        Me.CMenuItemMsgFilter.Index = 13
        Me.CMenuItemMsgFilter.Text = "Add to Message Filter"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 14
        Me.MenuItem23.Text = "-"
        '
        'CMenuItemCompress
        '
        Me.CMenuItemCompress.Index = 15
        Me.CMenuItemCompress.Text = "Compress and Encrypt"
        '
        'CMenuItemNotCompress
        '
        Me.CMenuItemNotCompress.Index = 16
        Me.CMenuItemNotCompress.Text = "Do not Compress and Encrypt"
        '
        'Timer2RecvAuto
        '
        Me.Timer2RecvAuto.Interval = 1000
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.IncludeSubdirectories = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonNew
        '
        Me.TBButtonNew.ImageIndex = 0
        Me.TBButtonNew.Tag = "TBButtonNew"
        Me.TBButtonNew.Text = "New"
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonReply
        '
        Me.TBButtonReply.ImageIndex = 1
        Me.TBButtonReply.Tag = "TBButtonReply"
        Me.TBButtonReply.Text = "Reply"
        '
        'TBButtonReplyAll
        '
        Me.TBButtonReplyAll.ImageIndex = 2
        Me.TBButtonReplyAll.Tag = "TBButtonReplyAll"
        Me.TBButtonReplyAll.Text = "Reply All"
        '
        'TBButtonForward
        '
        Me.TBButtonForward.ImageIndex = 3
        Me.TBButtonForward.Tag = "TBButtonForward"
        Me.TBButtonForward.Text = "Forward"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonDelete
        '
        Me.TBButtonDelete.ImageIndex = 4
        Me.TBButtonDelete.Tag = "TBButtonDelete"
        Me.TBButtonDelete.Text = "Delete Mail"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonSend
        '
        Me.TBButtonSend.DropDownMenu = Me.ContextMenuSend
        Me.TBButtonSend.ImageIndex = 5
        Me.TBButtonSend.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.TBButtonSend.Tag = "TBButtonSend"
        Me.TBButtonSend.Text = "Send"
        '
        'TBButtonReceive
        '
        Me.TBButtonReceive.DropDownMenu = Me.ContextMenuRecv
        Me.TBButtonReceive.ImageIndex = 6
        Me.TBButtonReceive.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.TBButtonReceive.Tag = "TBButtonReceive"
        Me.TBButtonReceive.Text = "Receive"
        '
        'TBButtonArchive
        '
        Me.TBButtonArchive.DropDownMenu = Me.ContextMenuArchive
        Me.TBButtonArchive.ImageIndex = 7
        Me.TBButtonArchive.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.TBButtonArchive.Tag = "TBButtonArchive"
        Me.TBButtonArchive.Text = "Archive"
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonAddressBook
        '
        Me.TBButtonAddressBook.ImageIndex = 8
        Me.TBButtonAddressBook.Tag = "TBButtonAddressBook"
        Me.TBButtonAddressBook.Text = "Address"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBButtonPrint
        '
        Me.TBButtonPrint.ImageIndex = 9
        Me.TBButtonPrint.Tag = "TBButtonPrint"
        Me.TBButtonPrint.Text = "Print"
        '
        'ToolBarButton7
        '
        Me.ToolBarButton7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(760, 557)
        Me.Controls.Add(Me.ProgressBarShowMail)
        Me.Controls.Add(Me.HtmlMail)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.lvMessages)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(708, 500)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor my.mail"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.HtmlMail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
