' Declares the state and the controls of a Windows Forms dialog built from labels, text boxes, two
' date pickers, a check box, buttons, a list view with many column headers, a context menu, a
' status bar and a progress bar. The constructor builds the base form and then calls
' InitializeComponent, and until that call every WithEvents control field below is Nothing.
' Dispose frees the designer's component container only on an explicit dispose and then always
' defers to the base form. Two Public fields are the only state open to callers outside the
' assembly.
#Region " Imports "
Imports System.Xml.XPath
Imports Microsoft.VisualBasic
Imports EAGetMail
Imports Microsoft.VisualBasic.FileIO.FileSystem
#End Region

Partial Public Class frmFindMsg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public fields default to 0 and Nothing respectively until a caller assigns them.
    ''' </summary>
    Public SelectedAccntPos As Integer
    Public SelecteFolder As String
    ''' <summary>
    ''' Starts False for each new form instance.
    ''' </summary>
    Dim m_bcancel As Boolean = False
    ''' <summary>
    ''' Created once per form instance together with the form, so it exists before any control is
    ''' built.
    ''' </summary>
    Private lvwColumnSorter2 As New ListViewColumnSorter()

    ''' <summary>
    ''' Counter starts at zero for each form instance.
    ''' </summary>
    Dim NumCurrUnread As Integer = 0
    ''' <summary>
    ''' These strings start as empty strings rather than Nothing, so members such as Length can be
    ''' called before any assignment; each trailing comment holds the text it sits beside.
    ''' </summary>
    Dim strSearching As String = "" 'Search"
    Dim strMessageCaption As String = "" 'MelsaNor 5.0"
    Dim strUnread As String = "" 'Unread

    ''' <summary>
    ''' These fields start as Nothing; the arrays are not allocated, so UBound or Length on them
    ''' throws until they are assigned.
    ''' </summary>
    Private tmpHtmlBody2 As String
    Private tpAttachmentData() As EAGetMail.Attachment
    Private g_HtmlPath As String
    Private gArr_AttachName() As String
    Private gArr_AttachPath() As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' The base Form must be constructed before InitializeComponent adds controls to it.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call; from the finalizer, managed
        ' components must not be touched.
        If disposing Then
            ' The container can be Nothing when the designer created no components that need it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether or not disposing is True, so the base form always releases its own handle
        ' and controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to these controls once
    ''' InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents lbLookin As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbFrom As System.Windows.Forms.Label
    Friend WithEvents lbTo As System.Windows.Forms.Label
    Friend WithEvents lbSubject As System.Windows.Forms.Label
    Friend WithEvents lbMessage As System.Windows.Forms.Label
    Friend WithEvents txtLookIn As System.Windows.Forms.TextBox
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePickerBefore As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePickerAfter As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBoxAttachment As System.Windows.Forms.CheckBox
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents cmdNewSearch As System.Windows.Forms.Button

    Friend WithEvents lvMessages As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVFrom As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVSubject As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVUidl As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvFrom1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvTo1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvRead As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvAttach1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvScdDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvsortSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageListLV As System.Windows.Forms.ImageList
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel

    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lvFolder As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' ContextMenu, MenuItem and StatusBar are the older Windows Forms menu and status classes, not
    ''' ContextMenuStrip or StatusStrip.
    ''' </summary>
    Friend WithEvents ContextMenuLV As System.Windows.Forms.ContextMenu
    Friend WithEvents CMenuItemOpen As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemPrint As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemLine1 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemReply As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemReplyAll As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemForward As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem

    Friend WithEvents CMenuItemNotCompress As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemCompress As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents lbRecvAfter As System.Windows.Forms.Label
    Friend WithEvents lbRecvBefore As System.Windows.Forms.Label
    Friend WithEvents CMenuItemMsgFilter As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ProgressBarShowMail As System.Windows.Forms.ProgressBar
    Friend WithEvents CMenuItemDeleteMail As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemMoveTo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemMarkAsUnread As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuItemMarkAsRead As System.Windows.Forms.MenuItem
#End Region

End Class
