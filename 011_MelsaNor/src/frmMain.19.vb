' Applies branding and localized wording to the main mail window. LoadCaption sets the icon and
' title from shared OEM and trial globals, then relabels menus, toolbar buttons, tooltips, list
' columns, header labels and context-menu items with strings from LoadAString. A control keeps its
' current text whenever its looked-up string is empty or only blanks. Label fonts then follow the
' shared language id, and help-menu strings load last. Because it starts with On Error Resume
' Next, a failing statement is skipped and the rest of the relabeling still runs.
#Region " Import Namespace "

Imports System
Imports System.Io
Imports System.Drawing.Text
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Math

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports WinREG = Microsoft.Win32.Registry

Imports EAGetMail

Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.COMException

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Controls "

#End Region

#Region "  Load Caption "

    ''' <summary>
    ''' Each caption is fetched by a numeric string id. Several ids feed more than one control, so
    ''' editing one string entry can change a menu item, a toolbar button and a context-menu item
    ''' together.
    ''' </summary>
    Private Sub LoadCaption()
        ' Any run-time error, including one raised inside a called routine that does not handle
        ' it, resumes at the next statement. A bad column index or a failed lookup leaves that one
        ' control unchanged, and the method does not stop.
        On Error Resume Next

        ' The form keeps its own icon unless a branded icon has been assigned globally.
        If Not g_OEMIcon Is Nothing Then
            Me.Icon = g_OEMIcon
        End If

        ' In trial mode, string 339 is appended directly after the program name with no separator
        ' added, so any spacing must come from the string itself.
        If boolTrial = True Then
            Me.Text = g_OEMProgramName + LoadAString(339)
        Else
            Me.Text = g_OEMProgramName
        End If

        ' ShowRemainSpace runs before any text is replaced. Under Resume Next, an error inside it
        ' does not stop the relabeling that follows.
        ShowRemainSpace()

        ' Each item follows the same pattern: the string is looked up once to test it after Trim,
        ' then looked up again and assigned untrimmed. For example, if id 101 returns "   ", the
        ' File menu keeps its designer text. If it returns " &File", that value is assigned with
        ' its leading space, and the ampersand still marks the access key.
        If Trim(LoadAString(101)) <> "" Then
            mnuFile.Text = LoadAString(101) '"&File"
        End If

        If Trim(LoadAString(102)) <> "" Then
            mnuNewMail.Text = LoadAString(102) '"New &Mail"
        End If

        If Trim(LoadAString(104)) <> "" Then
            mnuNewFolder.Text = LoadAString(104) '"New &Folder"
        End If

        If Trim(LoadAString(218)) <> "" Then
            mnuImportMsg.Text = LoadAString(218) '"From Outlook Express ..."
        End If

        If Trim(LoadAString(219)) <> "" Then
            mnuImportMSOutlook.Text = LoadAString(219) '"From Microsoft Outlook ..."
        End If

        If Trim(LoadAString(260)) <> "" Then
            mnuImportOExpress.Text = LoadAString(260) '"From Outlook Express 6 ..."
        End If

        If Trim(LoadAString(220)) <> "" Then
            mnuImportEML.Text = LoadAString(220) '"From .eml files ..."
        End If

        If Trim(LoadAString(221)) <> "" Then
            mnuExportMsg.Text = LoadAString(221) '"To Outlook Express ..."
        End If

        If Trim(LoadAString(222)) <> "" Then
            mnuExportMSOutlook.Text = LoadAString(222) '"To Microsoft Outlook ..."
        End If

        If Trim(LoadAString(223)) <> "" Then
            mnuExportEML.Text = LoadAString(223) '"To .eml files ..."
        End If

        If Trim(LoadAString(184)) <> "" Then
            mnuPrint.Text = LoadAString(184) '"&Print"
        End If

        If Trim(LoadAString(699)) <> "" Then
            mnuFindMsg.Text = LoadAString(699) '"Find Message"
        End If

        If Trim(LoadAString(105)) <> "" Then
            mnuExit.Text = LoadAString(105) '"&Exit"
        End If

        If Trim(LoadAString(106)) <> "" Then
            mnuTool.Text = LoadAString(106) '"&Tool"
        End If

        If Trim(LoadAString(175)) <> "" Then
            mnuSend.Text = LoadAString(175) '"Send/&Receive"
        End If

        If Trim(LoadAString(226)) <> "" Then
            mnuSendAll.Text = LoadAString(226) '"&Send All"
        End If

        If Trim(LoadAString(108)) <> "" Then
            mnuReceive.Text = LoadAString(108) '"&Receive"
        End If

        If Trim(LoadAString(224)) <> "" Then
            mnuReceiveAll.Text = LoadAString(224) '"Receive &All"
        End If

        If Trim(LoadAString(702)) <> "" Then
            mnuArchive.Text = LoadAString(702) '"&Archive"
        End If

        If Trim(LoadAString(109)) <> "" Then
            mnuAddrBook.Text = LoadAString(109) '"&AddressBook"
        End If

        If Trim(LoadAString(111)) <> "" Then
            mnuAccountSetting.Text = LoadAString(111) '"Account &Setting ..."
        End If

        If Trim(LoadAString(112)) <> "" Then
            mnuMessage.Text = LoadAString(112) '"&Message"
        End If

        ' String 102 is reused here for the Message menu's New Mail item and again for the toolbar
        ' New button, so all three show the same wording.
        If Trim(LoadAString(102)) <> "" Then
            mnuNewMail2.Text = LoadAString(102) '"New &Mail"
        End If

        If Trim(LoadAString(113)) <> "" Then
            mnuReply.Text = LoadAString(113) '"&Reply"
        End If

        If Trim(LoadAString(114)) <> "" Then
            mnuReplyAll.Text = LoadAString(114) '"Reply to &All"
        End If

        If Trim(LoadAString(115)) <> "" Then
            mnuForward.Text = LoadAString(115) '"For&ward"
        End If

        If Trim(LoadAString(116)) <> "" Then
            mnuDeleteMail.Text = LoadAString(116) '"&Delete"
        End If

        If Trim(LoadAString(700)) <> "" Then
            MenuItemMsgFilter.Text = LoadAString(700) '"Message Filtering"
        End If

        ' Toolbar captions reuse the menu ids 102, 113, 114, 115, 116 and 108. Only Send (107),
        ' Archive (256), Address Book (172) and Print (128) have toolbar-specific ids.
        If Trim(LoadAString(102)) <> "" Then
            TBButtonNew.Text = LoadAString(102) '&New"))
        End If

        If Trim(LoadAString(113)) <> "" Then
            TBButtonReply.Text = LoadAString(113) '&Reply"))
        End If

        If Trim(LoadAString(114)) <> "" Then
            TBButtonReplyAll.Text = LoadAString(114) '&Reply All"))
        End If

        If Trim(LoadAString(115)) <> "" Then
            TBButtonForward.Text = LoadAString(115) '&Forward"))
        End If

        If Trim(LoadAString(116)) <> "" Then
            TBButtonDelete.Text = LoadAString(116) '&Delete"))
        End If

        If Trim(LoadAString(107)) <> "" Then
            TBButtonSend.Text = LoadAString(107) '&Send"))
        End If

        If Trim(LoadAString(108)) <> "" Then
            TBButtonReceive.Text = LoadAString(108) '&Receive"))
        End If

        If Trim(LoadAString(256)) <> "" Then
            TBButtonArchive.Text = LoadAString(256) '&Archive"))) 
        End If

        If Trim(LoadAString(172)) <> "" Then
            TBButtonAddressBook.Text = LoadAString(172) '&Address Book"))
        End If

        If Trim(LoadAString(128)) <> "" Then
            TBButtonPrint.Text = LoadAString(128) '&Print"))
        End If

        ' Tooltips use separate ids, except Delete (116) and Print (128). For those two buttons,
        ' the caption string is reused as the tooltip.
        If Trim(LoadAString(173)) <> "" Then
            TBButtonNew.ToolTipText = LoadAString(173) '"Make a new mail"))
        End If

        If Trim(LoadAString(117)) <> "" Then
            TBButtonReply.ToolTipText = LoadAString(117) '"Reply to only sender"))
        End If

        If Trim(LoadAString(118)) <> "" Then
            TBButtonReplyAll.ToolTipText = LoadAString(118) '"Reply to sender and all recipients"))
        End If

        If Trim(LoadAString(119)) <> "" Then
            TBButtonForward.ToolTipText = LoadAString(119) '"Forward"))
        End If

        If Trim(LoadAString(116)) <> "" Then
            TBButtonDelete.ToolTipText = LoadAString(116) '"Delete"))
        End If

        If Trim(LoadAString(120)) <> "" Then
            TBButtonSend.ToolTipText = LoadAString(120) '"Send mails to mail server"))
        End If

        If Trim(LoadAString(121)) <> "" Then
            TBButtonReceive.ToolTipText = LoadAString(121) '"Receive mails from mail server"))
        End If

        If Trim(LoadAString(257)) <> "" Then
            TBButtonArchive.ToolTipText = LoadAString(257) '"Archive mails in database"))) 
        End If

        If Trim(LoadAString(177)) <> "" Then
            TBButtonAddressBook.ToolTipText = LoadAString(177) '"Address Book"))
        End If

        If Trim(LoadAString(128)) <> "" Then
            TBButtonPrint.ToolTipText = LoadAString(128) '"Print Current Mail"))
        End If

        ' The colon is appended only when the string is non-blank. Otherwise the label keeps its
        ' existing text, including any punctuation already on it.
        If Trim(LoadAString(258)) <> "" Then
            lblSize.Text = LoadAString(258) + ":" '"Attach Size"))
        End If

        ' Only columns 1 to 4 are relabeled, so column 0 keeps whatever text it already has. If
        ' the list has fewer columns, the out-of-range index error is swallowed by Resume Next.
        If Trim(LoadAString(162)) <> "" Then
            lvMessages.Columns(1).Text = LoadAString(162) '"From"
        End If

        If Trim(LoadAString(164)) <> "" Then
            lvMessages.Columns(2).Text = LoadAString(164) '"Subject"
        End If

        If Trim(LoadAString(165)) <> "" Then
            lvMessages.Columns(3).Text = LoadAString(165) '"Date"
        End If

        ' The unit suffix is added in code rather than taken from the string. A value of "Size"
        ' from id 166 becomes "Size (KB)".
        If Trim(LoadAString(166)) <> "" Then
            lvMessages.Columns(4).Text = LoadAString(166) & " (KB)" ' "Size (KB)"
        End If

        ' The header labels get " :" with a leading space, unlike lblSize above, which gets ":"
        ' with no space. Id 162 and id 164 are shared with the From and Subject list columns.
        If Trim(LoadAString(162)) <> "" Then
            lbFrom.Text = LoadAString(162) + " :" '"From"
        End If

        If Trim(LoadAString(163)) <> "" Then
            lbTo.Text = LoadAString(163) + " :" '"To"
        End If

        If Trim(LoadAString(192)) <> "" Then
            lbCc.Text = LoadAString(192) + " :" ' "Cc"
        End If

        If Trim(LoadAString(164)) <> "" Then
            lbSubject.Text = LoadAString(164) + " :" '"Subject"
        End If

        If Trim(LoadAString(167)) <> "" Then
            lbAttach.Text = LoadAString(167) + " :" '"Attachments"
        End If

        ' The context-menu send and receive items reuse the same ids as the Tool menu's Send All
        ' (226) and Receive All (224), so they stay worded alike.
        If Trim(LoadAString(226)) <> "" Then
            CtmnuSendAll.Text = LoadAString(226) '"send all"
        End If

        If Trim(LoadAString(224)) <> "" Then
            CtmnuRecvAll.Text = LoadAString(224) '"receive all"
        End If

        If Trim(LoadAString(123)) <> "" Then
            CMenuItemEmptyTrash.Text = LoadAString(123) '"Empty Trash"))
        End If

        If Trim(LoadAString(104)) <> "" Then
            CMenuItemNewFolder.Text = LoadAString(104) '"New Folder ..."))
        End If

        If Trim(LoadAString(124)) <> "" Then
            CMenuItemDelFolder.Text = LoadAString(124) '"&Delete Folder"))
        End If

        If Trim(LoadAString(225)) <> "" Then
            CMenuItemRenameFolder.Text = LoadAString(225) '"&Rename Folder ..."))
        End If

        ' Id 194 serves both the attachment Open item and the message Open item, and id 104 is
        ' shared with the File menu's New Folder.
        If Trim(LoadAString(194)) <> "" Then
            CMenuItemAttachOpen.Text = LoadAString(194) '"&Open"))
        End If

        If Trim(LoadAString(195)) <> "" Then
            CMenuItemAttachSaveAs.Text = LoadAString(195) '"Save &As ..."))
        End If

        If Trim(LoadAString(194)) <> "" Then
            CMenuItemOpen.Text = LoadAString(194) '"&Open"))
        End If

        If Trim(LoadAString(128)) <> "" Then
            CMenuItemPrint.Text = LoadAString(128) '"&Print ..."))
        End If

        If Trim(LoadAString(179)) <> "" Then
            CMenuItemReply.Text = LoadAString(179) '"&Reply to sender"))
        End If

        If Trim(LoadAString(180)) <> "" Then
            CMenuItemReplyAll.Text = LoadAString(180) '"Reply to &All"))
        End If

        If Trim(LoadAString(181)) <> "" Then
            CMenuItemForward.Text = LoadAString(181) '"&Forward"))
        End If

        If Trim(LoadAString(689)) <> "" Then
            CMenuItemMarkAsRead.Text = LoadAString(689) '"&Mark As Read"))
        End If

        If Trim(LoadAString(690)) <> "" Then
            CMenuItemMarkAsUnread.Text = LoadAString(690) '"&Mark As UnRead"))
        End If

        If Trim(LoadAString(202)) <> "" Then
            CMenuItemMoveTo.Text = LoadAString(202) '"Move To ..."))
        End If

        If Trim(LoadAString(182)) <> "" Then
            CMenuItemDeleteMail.Text = LoadAString(182) '"&Delete"))
        End If

        If Trim(LoadAString(701)) <> "" Then
            CMenuItemMsgFilter.Text = LoadAString(701) '"Filter Message"))
        End If

        ' The Archive All context item uses the same id 702 as the Tool menu's Archive entry, not
        ' the toolbar's id 256.
        If Trim(LoadAString(702)) <> "" Then
            CtmnuArchiveAll.Text = LoadAString(702) '"Archive Mail"))
        End If

        If Trim(LoadAString(186)) <> "" Then
            CMenuCopy.Text = LoadAString(186) '"&Copy Address"))
        End If

        If Trim(LoadAString(703)) <> "" Then
            CMenuAddAddr.Text = LoadAString(703) '"Add Address To Book"))
        End If

        ' The two mbox compression items come in a pair. Each keeps its current text independently
        ' if its own string is blank.
        If Trim(LoadAString(820)) <> "" Then
            CMenuItemCompress.Text = LoadAString(820) '"&Compress this folder to mbox file"))
        End If
        If Trim(LoadAString(821)) <> "" Then
            CMenuItemNotCompress.Text = LoadAString(821) '"Not compress this folder to mbox file"))
        End If

        ' Only language ids "0804" and "0404" select DEFAULT_FONTSIZE_9. Any other value,
        ' including an empty id, falls to DEFAULT_FONTSIZE_8. In both branches the same six labels
        ' get a new bold font of DEFAULT_FONT, so only the size differs. Fonts are set after the
        ' texts above, and help-menu strings load after this block.
        Select Case szLangid
            Case "0804", "0404" 'china
                lblSize.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Bold)
                lbFrom.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Bold)
                lbTo.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Bold)
                lbCc.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Bold)
                lbSubject.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Bold)
                lbAttach.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, System.Drawing.FontStyle.Bold)
            Case Else
                lblSize.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Bold)
                lbFrom.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Bold)
                lbTo.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Bold)
                lbCc.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Bold)
                lbSubject.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Bold)
                lbAttach.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, System.Drawing.FontStyle.Bold)
        End Select

        'Load Help Caption
        LoadHelpMenuString()

    End Sub

#End Region

End Class
