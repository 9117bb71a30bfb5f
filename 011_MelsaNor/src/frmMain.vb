' Declares the state of a main mail-reading window. The controls are toolbar buttons, a main menu
' and several context menus, a folder tree, message and attachment lists, header text boxes, an
' embedded browser for message bodies, progress bars, timers and a file system watcher. After them
' come form-level fields that remember the right-clicked tree node, the current attachments and
' several working paths. Every control field is declared WithEvents, so methods of frmMain can
' bind to its events with Handles clauses. No methods appear here, so all sharing happens through
' these fields, and the array and string fields stay Nothing until something assigns them.
Imports System.Data.OleDb
Imports System.IO
Imports System.IO.Path
Imports System.Runtime
Imports System.Security.Cryptography
Imports Microsoft
Imports System.Windows.Forms.ListView
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets handler methods subscribe with Handles clauses. If a new TextBox is ever
    ''' assigned to this field, those handlers move to the new instance and stop hearing events from
    ''' the old one.
    ''' </summary>
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox '发件人
    ''' <summary>
    ''' ToolBarButton raises no Click event of its own. A press on any button of ToolBar1 arrives as
    ''' one ToolBar.ButtonClick with the pressed button in e.Button, and the buttons are told apart
    ''' by comparing that reference.
    ''' </summary>
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonAddressBook As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBButtonArchive As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Recipient fields such as txtTo and txtCc are plain TextBox controls, so several addresses
    ''' are held as one free-form string in the Text property; splitting them into single addresses
    ''' is up to whoever reads that text.
    ''' </summary>
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents TBButtonReceive As System.Windows.Forms.ToolBarButton
    Friend WithEvents lbSubject As System.Windows.Forms.Label '主题
    Friend WithEvents TBButtonDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lbTo As System.Windows.Forms.Label '收件人
    Friend WithEvents TBButtonForward As System.Windows.Forms.ToolBarButton '转发按钮
    Friend WithEvents TBButtonReplyAll As System.Windows.Forms.ToolBarButton '回复到全部按钮
    Friend WithEvents TBButtonReply As System.Windows.Forms.ToolBarButton '回复按钮
    Friend WithEvents TBButtonNew As System.Windows.Forms.ToolBarButton '新邮件按钮
    Friend WithEvents mnuLicense As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' CtmnuSendAll in the outbox context menu and mnuSendAll in the main menu are separate
    ''' MenuItem objects. Adding a MenuItem to a second menu removes it from its first parent, so
    ''' each menu needs its own instance even when both lead to the same action.
    ''' </summary>
    Friend WithEvents CtmnuSendAll As System.Windows.Forms.MenuItem '菜单----发件箱----发送全部
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBoxZip As System.Windows.Forms.PictureBox
    '文件系统监视器,通过它来检测文件夹名称是否改变！
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents CMenuAddAddr As System.Windows.Forms.MenuItem '通讯录:通讯录上点右键-------- 增加地址
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuCopy As System.Windows.Forms.MenuItem '右键菜单:复制
    Friend WithEvents ContextMenuAddrBook As System.Windows.Forms.ContextMenu '右键菜单:通讯录
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MenuItemMsgFilter and CMenuItemMsgFilter are two distinct items. A handler attached to one
    ''' does not run for the other unless both are listed in its Handles clause.
    ''' </summary>
    Friend WithEvents MenuItemMsgFilter As System.Windows.Forms.MenuItem '右键菜单 : 收件箱 : 邮件过滤
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFindMsg As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so its handler
    ''' may touch controls directly. However, a long receive done inside Tick freezes the window
    ''' until it returns, and Tick cannot re-enter unless the handler pumps messages, for example
    ''' with Application.DoEvents.
    ''' </summary>
    Friend WithEvents Timer2RecvAuto As System.Windows.Forms.Timer
    ''' <summary>
    ''' The archive account items are thirty fixed fields numbered 1 to 30. The same holds for the
    ''' mnuAccnt, mnuRAccnt, CtmnuAccnt and CtmnuRAccnt families, each also 1 to 30, so a
    ''' thirty-first entry in any family needs a new declaration.
    ''' </summary>
    Friend WithEvents CtmnuArcAccnt30 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt29 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt28 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt2 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt27 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSendAll As System.Windows.Forms.MenuItem '发件箱：发送全部
    Friend WithEvents CtmnuArcAccnt26 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt25 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt24 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt23 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt22 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt21 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt20 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt19 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt18 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt17 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt16 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt15 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt14 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt13 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' StatusBarPanel objects are drawn only when StatusBar1.ShowPanels is True and they sit in its
    ''' Panels collection. StatusBar.PanelClick then reports the clicked panel through
    ''' e.StatusBarPanel.
    ''' </summary>
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents CtmnuArcAccnt12 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents CtmnuArcAccnt11 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents CtmnuArcAccnt10 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt9 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt8 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt7 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt6 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt5 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt4 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArcAccnt2 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ImageList1, ImageList2TV and ImageListLV are addressed by position through each node's or
    ''' item's ImageIndex. Inserting or reordering images shifts the icon of everything that points
    ''' at a later index.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CtmnuArcAccnt1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuArchiveAll As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuArchive As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSend As System.Windows.Forms.MenuItem '文件夹:发件箱
    Friend WithEvents CMenuItemRenameFolder As System.Windows.Forms.MenuItem '通讯录菜单----重命名
    Friend WithEvents CMenuItemDelFolder As System.Windows.Forms.MenuItem '通讯录菜单----删除文件夹
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuSend As System.Windows.Forms.ContextMenu '右键菜单：文件夹(发件箱)
    ''' <summary>
    ''' The AxWebBrowser wrapper hosts an ActiveX control, so the form must run on a single-threaded
    ''' apartment thread. Navigation is asynchronous: the loaded document is reliable only after
    ''' DocumentComplete fires, not right after Navigate returns.
    ''' </summary>
    Friend WithEvents HtmlMail As AxSHDocVw.AxWebBrowser '显示MAIL内容
    Friend WithEvents mnuLicenseLost As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLicenseEnter As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' SaveFileDialog1 and FolderBrowserDialog1 are reused objects, so FileName or SelectedPath
    ''' keep their previous values until changed. ShowDialog returns DialogResult.OK only when the
    ''' user confirms; any other result means no path was chosen.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuLicenseBuy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpLanguage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpFeature As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A right-click over blank space in a ListView leaves SelectedItems empty, so the Save As and
    ''' Open commands here can be reached with zero selected attachments.
    ''' </summary>
    Friend WithEvents CMenuItemAttachSaveAs As System.Windows.Forms.MenuItem '右键-----------另存为
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemAttachOpen As System.Windows.Forms.MenuItem '右键-----------打开
    Friend WithEvents ContextMenuAttach As System.Windows.Forms.ContextMenu '右键菜单：附件
    Friend WithEvents CMenuItemNewFolder As System.Windows.Forms.MenuItem '文件夹菜单: 新建文件夹
    Friend WithEvents lbFrom As System.Windows.Forms.Label '发件人
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemEmptyTrash As System.Windows.Forms.MenuItem '右键菜单:清空废件箱
    Friend WithEvents ContextMenuFolder As System.Windows.Forms.ContextMenu '右键菜单 ： 文件夹
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem '帮助菜单
    Friend WithEvents mnuProgramSkin As System.Windows.Forms.MenuItem '程序切换风格
    ''' <summary>
    ''' A TreeNode's Tag holds any object, but ContextMenuNodeTag keeps it as a String, so whatever
    ''' goes into Tag has to convert to text to be recorded there.
    ''' </summary>
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView

    Friend WithEvents txtSub As System.Windows.Forms.TextBox '主题
    Friend WithEvents ImageList2TV As System.Windows.Forms.ImageList
    Friend WithEvents ListViewAttach As System.Windows.Forms.ListView ' 附件
    Friend WithEvents mnuHelpCheck As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt30 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt29 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt28 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpOnline As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpWhat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteMail As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt27 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuForward As System.Windows.Forms.MenuItem '转发按钮
    Friend WithEvents mnuReplyAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReply As System.Windows.Forms.MenuItem '回复按钮
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewMail2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMessage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccountSetting As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddrBook As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuArchive As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt25 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt26 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt24 As System.Windows.Forms.MenuItem
    Friend WithEvents lblAttachment As System.Windows.Forms.Label  '附件
    Friend WithEvents mnuRAccnt23 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt19 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt22 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt21 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt20 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt18 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt17 As System.Windows.Forms.MenuItem
    Friend WithEvents txtCc As System.Windows.Forms.TextBox
    Friend WithEvents mnuRAccnt6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt27 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt14 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ColumnHeader's position in its ListView's Columns fixes where its text comes from: column
    ''' 0 shows the item's Text and column n shows SubItems(n). Adding or reordering headers
    ''' therefore has to be matched wherever list items are filled.
    ''' </summary>
    Friend WithEvents LVUidl As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CtmnuRAccnt30 As System.Windows.Forms.MenuItem
    Friend WithEvents LVSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents TBButtonPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents CtmnuRAccnt29 As System.Windows.Forms.MenuItem
    Friend WithEvents LVDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CtmnuRAccnt28 As System.Windows.Forms.MenuItem
    Friend WithEvents LVSubject As System.Windows.Forms.ColumnHeader
    Friend WithEvents CtmnuRAccnt27 As System.Windows.Forms.MenuItem
    Friend WithEvents LVFrom As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CtmnuRAccnt26 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt16 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Splitter resizes the control docked immediately before it in the docking order. Changing
    ''' the z-order of the panes around Splitter2 changes which pane it drags.
    ''' </summary>
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter 'MsgList 和 HtmlMail 之间的 Splitter
    Friend WithEvents mnuRAccnt15 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt11 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt10 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CtmnuRAccnt25 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt8 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt7 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt24 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt23 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt22 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt21 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CtmnuRAccnt20 As System.Windows.Forms.MenuItem
    Friend WithEvents TBButtonSend As System.Windows.Forms.ToolBarButton
    Friend WithEvents CtmnuRAccnt19 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CtmnuRAccnt18 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt17 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ToolBar1 takes button images from an ImageList through each button's ImageIndex; a button
    ''' whose index is past the end of the list shows no image.
    ''' </summary>
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents CtmnuRAccnt16 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ProgressBar1 and ProgressBarShowMail accept Value only between Minimum and Maximum, and a
    ''' value outside that range throws ArgumentOutOfRangeException. For example, with Maximum 50,
    ''' setting Value 100 fails unless Maximum is raised first.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CtmnuRAccnt15 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents mnuRAccnt7 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRAccnt2 As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents mnuRAccnt1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReceiveAll As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReceive As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt30 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt29 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt28 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt26 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt25 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt24 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt23 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt22 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt21 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' CMenuItemCompress and CMenuItemNotCompress are a pair of choices, but MenuItem has no
    ''' built-in grouping, so setting Checked on one does not clear Checked on the other.
    ''' </summary>
    Friend WithEvents CMenuItemNotCompress As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt20 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt9 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemCompress As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt18 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt17 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt16 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemMsgFilter As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt13 As System.Windows.Forms.MenuItem
    Friend WithEvents ProgressBarShowMail As System.Windows.Forms.ProgressBar
    Friend WithEvents CtmnuAccnt10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt12 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemDeleteMail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt11 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemMoveTo As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt11 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt12 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt13 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt14 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt15 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt16 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt17 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt18 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt19 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt20 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt21 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt11 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt22 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt23 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt24 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt25 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt26 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt27 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt28 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt29 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt30 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt9 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemMarkAsUnread As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt8 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemMarkAsRead As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt6 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemForward As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuRecv As System.Windows.Forms.ContextMenu
    Friend WithEvents CtmnuRecvAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt5 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemReplyAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt4 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemReply As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt3 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemLine1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccnt1 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemOpen As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuLV As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuTool As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExportEML As System.Windows.Forms.MenuItem
    Friend WithEvents ImageListLV As System.Windows.Forms.ImageList '收件箱的
    Friend WithEvents mnuExportMSOutlook As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ListView's built-in Sorting orders only by the item Text. Ordering by a size or date column
    ''' needs a ListViewItemSorter, and comparing such column text as strings puts "9" after "10"
    ''' because "9" &gt; "1".
    ''' </summary>
    Friend WithEvents lvsortSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuExportMsg As System.Windows.Forms.MenuItem
    Friend WithEvents lvScdDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuImportEML As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt8 As System.Windows.Forms.MenuItem
    Friend WithEvents lvAttach1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CtmnuRAccnt2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportOExpress As System.Windows.Forms.MenuItem
    Friend WithEvents lvRead As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuImportMSOutlook As System.Windows.Forms.MenuItem
    Friend WithEvents lvTo1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuImportMsg As System.Windows.Forms.MenuItem
    Friend WithEvents lvFrom1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuNewFolder As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' With MultiSelect on, SelectedItems can hold several messages at once, so commands working on
    ''' the selection get all of them. With MultiSelect off, it holds at most one.
    ''' </summary>
    Friend WithEvents lvMessages As System.Windows.Forms.ListView '存放邮件主题的 
    Friend WithEvents CtmnuRAccnt3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewMail As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuRAccnt7 As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Timer1 and Timer2RecvAuto each have their own Interval and Enabled state, so stopping one
    ''' leaves the other running.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Label text set inside a long loop on the UI thread does not repaint until the loop yields or
    ''' Refresh is called, so lblPercent and lblSize only show progress when the message loop gets a
    ''' turn.
    ''' </summary>
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblClick As System.Windows.Forms.Label
    Friend WithEvents CtmnuRAccnt4 As System.Windows.Forms.MenuItem
    Friend WithEvents lbAttach As System.Windows.Forms.Label
    Friend WithEvents CtmnuRAccnt5 As System.Windows.Forms.MenuItem
    Friend WithEvents lbCc As System.Windows.Forms.Label
    Friend WithEvents CtmnuRAccnt6 As System.Windows.Forms.MenuItem
    Friend WithEvents CtmnuAccnt1 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Disposing this container disposes every component added to it, such as timers and image
    ''' lists. Controls in the form's Controls collection are disposed with the form itself.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

#Region "变量声明"
    '声明一个变量保存一个树结点
    Private m_node As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Dim at class level makes this field Private. It stays Nothing until an array is assigned, so
    ''' reading Length or indexing it before then throws NullReferenceException.
    ''' </summary>
    Dim AttachmentData As EAGetMail.Attachment() '声明一个附件数组
    ''' <summary>
    ''' A right-click on a TreeView node does not change SelectedNode, so SelectedNode cannot tell a
    ''' context menu which node was clicked. This field carries that node's Tag from the mouse event
    ''' to the menu command.
    ''' </summary>
    Dim ContextMenuNodeTag As String  '保存右键的结点的Tag 
    ''' <summary>
    ''' As a form-level field it outlives any single event handler. Its HTML stays from one event to
    ''' the next until some method reassigns it.
    ''' </summary>
    Private tmpHtmlBody As String ''临时Html 
    ''' <summary>
    ''' Folder and file names can be joined with Combine unqualified, because System.IO.Path is
    ''' imported. Combine adds a directory separator only when the folder does not already end with
    ''' one, so "c:\a" and "c:\a\" joined with "b" both give "c:\a\b".
    ''' </summary>
    Private g_EMLPath As String 'c:\11111
    ''' <summary>
    ''' g_FileID and g_HtmlPath are Public, unlike the fields around them, so other classes can read
    ''' or replace them. Every method of this form then sees the new value.
    ''' </summary>
    Public g_FileID As String 'test
    Public g_HtmlPath As String 'C\11111\test0    c:\11111\test0
    ''' <summary>
    ''' Kept as text, so comparing two values with &lt; or &gt; goes character by character: "10/1"
    ''' sorts before "9/30" because "1" &lt; "9".
    ''' </summary>
    Dim g_RecvDate As String
    ''' <summary>
    ''' Integer fields start at 0 in a new frmMain, so 0 is the value seen before any status bar
    ''' click has been recorded.
    ''' </summary>
    Dim StatusBarClickPos As Integer  '记录状态栏点击状态
    ''' <summary>
    ''' Until assigned, this path is Nothing. File.Exists(Nothing) returns False, while
    ''' File.Delete(Nothing) throws ArgumentNullException, so the path must be set before any
    ''' delete.
    ''' </summary>
    Dim WipeEmlFilePath As String '需要销毁的EML文件路径
    ''' <summary>
    ''' A dynamic array declared without bounds is Nothing until ReDim or assignment, and UBound on
    ''' it throws until then. ReDim gArr_AttachName(2) makes three slots, indexes 0 to 2, because
    ''' the bound is an inclusive upper limit; ReDim Preserve keeps existing elements, while plain
    ''' ReDim clears them.
    ''' </summary>
    Private gArr_AttachName() As String
    ''' <summary>
    ''' This array is sized on its own, and nothing in the declaration ties its length to
    ''' gArr_AttachName. Code that pairs index i of both arrays relies on whoever resizes them
    ''' keeping the lengths equal.
    ''' </summary>
    Private gArr_AttachPath() As String
#End Region

End Class
