Imports System.IO
Imports mshtml
Imports System.Threading

''' <summary>
''' Composes, saves and sends one email in a window that hosts an HTML editor. On load,
''' ReplyTextAddNew builds the starting HTML: a signature, or a quoted original message for a reply.
''' That HTML is written to a numbered .htm file under TempAttachment\tmpHtml and loaded into
''' HtmlEditor, and NavigateComplete2 then switches the document to design mode so it can be edited.
''' The toolbar buttons and lists format the text through execCommand on m_htmlDoc. SendMail and
''' SaveToDrafts each build a message from the recipient boxes, the editor body and LVAttach, and
''' save it as an .eml file under the account's Outbox or Drafts folder. DraftsID and OutboxID
''' decide whether frmMain1 updates an existing record or adds a new one. The To, Cc and Bcc boxes
''' autocomplete from EmailAddrArr, and per-box flags swallow the TextChanged event that the
''' completion itself raises.
''' </summary>
Public Class frmMail
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Editor document, taken from HtmlEditor.Document right after Navigate in
    ''' NewMethodReplyMailText; every formatting command, the body read by send and save, and the
    ''' focus calls go through it, so it must be set before any of them run.
    ''' </summary>
    Public m_htmlDoc As mshtml.IHTMLDocument2
    ''' <summary>
    ''' Table of 28 rows by 2 columns: column 0 holds a display name and column 1 the charset name.
    ''' _InitCharset fills rows 0 through 27, exactly one per index.
    ''' </summary>
    Dim m_arCharset(27, 1) As String
    ''' <summary>
    ''' Index into the global act_* account arrays (name, from address, signature and signature
    ''' flags); it picks the account folder that messages are saved under.
    ''' </summary>
    Public SelectAccntPos As Integer
    ''' <summary>
    ''' Id of the Drafts record this window edits, or "" for a message not yet saved as a draft;
    ''' SaveToDrafts reuses it so repeated saves overwrite one draft.
    ''' </summary>
    Public DraftsID As String = ""
    ''' <summary>
    ''' Id of the Outbox record this window edits, or "" when there is none; SendMail reuses it as
    ''' the message id and updates that record instead of adding another.
    ''' </summary>
    Public OutboxID As String = ""
    ''' <summary>
    ''' Starting body HTML set by the caller. NewMethodReplyMailText replaces it with the result of
    ''' ReplyTextAddNew before it is written to the temp file.
    ''' </summary>
    Public ReplyHtml As String
    ''' <summary>
    ''' True when the window was opened on an existing message; together with DraftsOrOutbox it
    ''' decides whether the original is quoted or passed through unchanged.
    ''' </summary>
    Public ReplyMail As Boolean

    ''' <summary>
    ''' Header values of the original message, used to build the quoted header of a reply;
    ''' ReplyTextAddNew escapes the angle brackets in these fields in place, so any later reader
    ''' sees the escaped text.
    ''' </summary>
    Public strFrom_select As String
    Public strTo_select As String
    Public strCc_select As String
    Public strSub_select As String
    ''' <summary>
    ''' True when the existing message came from Drafts or Outbox; such a message is loaded as it
    ''' is, with no quote header and no signature added.
    ''' </summary>
    Public DraftsOrOutbox As Boolean
    Public strRecvDate_Select As String
    ''' <summary>
    ''' Folder holding the original message's extracted attachments; frmMail_Closed passes it to
    ''' CleanReplyAttachment when it is non-blank and exists.
    ''' </summary>
    Public ReplyFolderPath As String
    ''' <summary>
    ''' Attachment names paired by index with gArr_AttachPath. The send and save loops start at
    ''' index 1, so entry 0 is never compared.
    ''' </summary>
    Public gArr_AttachName() As String
    Public gArr_AttachPath() As String

    ''' <summary>
    ''' Autocomplete addresses. Load ReDims it to one slot, and LoadEmailAddr appends from index 1,
    ''' so index 0 stays empty and every search loop starts at 1.
    ''' </summary>
    Private EmailAddrArr() As String
    ''' <summary>
    ''' Set by the KeyDown handlers when the key was Back or Delete, so the TextChanged that follows
    ''' does not autocomplete text the user is removing. All three boxes share this one flag.
    ''' </summary>
    Private DeleteKey As Boolean = False
    ''' <summary>
    ''' Set just before AutoFillTo writes txtTo.Text, so that the TextChanged raised by that write
    ''' is consumed once instead of completing again.
    ''' </summary>
    Private InsertToTextbox As Boolean = False
    Private InsertCcTextbox As Boolean = False
    Private InsertBccTextbox As Boolean = False
    ''' <summary>
    ''' Loop-exit flag read by RunProgressBar.
    ''' </summary>
    Private bCancelProgressBar As Boolean = False


#Region " Font "

    ''' <summary>
    ''' Fills m_arCharset in alphabetical order of display name, advancing i after each row; with
    ''' the 28 rows shown, i ends at 28, one past the last index of the array.
    ''' </summary>
    Private Sub _InitCharset()
        Dim i As Integer = 0
        Dim str As String
        str = System.Text.Encoding.Default.HeaderName

        ' Each row pairs a label with the charset name for that encoding, for example the first
        ' row pairs an Arabic label with windows-1256.
        m_arCharset(i, 0) = "Arabic(Windows)"
        m_arCharset(i, 1) = "windows-1256"
        i += 1

        m_arCharset(i, 0) = "Baltic(ISO)"
        m_arCharset(i, 1) = "iso-8859-4"
        i += 1

        m_arCharset(i, 0) = "Baltic(Windows)"
        m_arCharset(i, 1) = "windows-1257"
        i += 1

        m_arCharset(i, 0) = "Central Euporean(ISO)"
        m_arCharset(i, 1) = "iso-8859-2"
        i += 1

        m_arCharset(i, 0) = "Central Euporean(Windows)"
        m_arCharset(i, 1) = "windows-1250"
        i += 1

        m_arCharset(i, 0) = "Chinese Simplified(GB18030)"
        m_arCharset(i, 1) = "GB18030"
        i += 1

        m_arCharset(i, 0) = "Chinese Simplified(GB2312)"
        m_arCharset(i, 1) = "gb2312"
        i += 1

        m_arCharset(i, 0) = "Chinese Simplified(HZ)"
        m_arCharset(i, 1) = "hz-gb-2312"
        i += 1

        m_arCharset(i, 0) = "Chinese Traditional(Big5)"
        m_arCharset(i, 1) = "big5"
        i += 1

        m_arCharset(i, 0) = "Cyrillic(ISO)"
        m_arCharset(i, 1) = "iso-8859-5"
        i += 1

        m_arCharset(i, 0) = "Cyrillic(KOI8-R)"
        m_arCharset(i, 1) = "koi8-r"
        i += 1

        m_arCharset(i, 0) = "Cyrillic(KOI8-U)"
        m_arCharset(i, 1) = "koi8-u"
        i += 1

        m_arCharset(i, 0) = "Cyrillic(Windows)"
        m_arCharset(i, 1) = "windows-1251"
        i += 1

        m_arCharset(i, 0) = "Greek(ISO)"
        m_arCharset(i, 1) = "iso-8859-7"
        i += 1

        m_arCharset(i, 0) = "Greek(Windows)"
        m_arCharset(i, 1) = "windows-1253"
        i += 1

        m_arCharset(i, 0) = "Hebrew(Windows)"
        m_arCharset(i, 1) = "windows-1255"
        i += 1

        m_arCharset(i, 0) = "Japanese(JIS)"
        m_arCharset(i, 1) = "iso-2022-jp"
        i += 1

        m_arCharset(i, 0) = "Korean"
        m_arCharset(i, 1) = "ks_c_5601-1987"
        i += 1

        m_arCharset(i, 0) = "Korean(EUC)"
        m_arCharset(i, 1) = "euc-kr"
        i += 1

        m_arCharset(i, 0) = "Latin 9(ISO)"
        m_arCharset(i, 1) = "iso-8859-15"
        i += 1

        m_arCharset(i, 0) = "Thai(Windows)"
        m_arCharset(i, 1) = "windows-874"
        i += 1

        m_arCharset(i, 0) = "Turkish(ISO)"
        m_arCharset(i, 1) = "iso-8859-9"
        i += 1

        m_arCharset(i, 0) = "Turkish(Windows)"
        m_arCharset(i, 1) = "windows-1254"
        i += 1

        m_arCharset(i, 0) = "Unicode(UTF-7)"
        m_arCharset(i, 1) = "utf-7"
        i += 1

        m_arCharset(i, 0) = "Unicode(UTF-8)"
        m_arCharset(i, 1) = "utf-8"
        i += 1

        m_arCharset(i, 0) = "Vietnames(Windows)"
        m_arCharset(i, 1) = "windows-1258"
        i += 1

        m_arCharset(i, 0) = "Western European(ISO)"
        m_arCharset(i, 1) = "iso-8859-1"
        i += 1

        m_arCharset(i, 0) = "Western European(Windows)"
        m_arCharset(i, 1) = "Windows-1252"
        i += 1
    End Sub

    ''' <summary>
    ''' Fills the font-name list and the size list; row 0 of each is a prompt, and the selection
    ''' handlers reset to it after every choice.
    ''' </summary>
    Protected Sub InitFonts()
        Dim arr() As String
        Dim i, cnt As Integer

        ' Fixed list of font family names offered to the user; a name is passed unchanged to the
        ' fontname command, so a font missing from the machine is simply not rendered.
        arr = New String(151) {"Choose Font Style ...", _
            "Allegro BT", "Arial", "Arial Baltic", "Arial Black", "Arial CE", "Arial CYR", _
            "Arial Greek", "Arial Narrow", "Arial TUR", "AvantGarde Bk BT", _
            "BankGothic Md BT", "Basemic", "Basemic Symbol", "Basemic Times", _
            "Batang", "BatangChe", "Benguiat Bk BT", "BernhardFashion BT", _
            "BernhardMod BT", "Book Antiqua", "Bookman Old Style", "Bremen Bd BT", _
            "Century Gothic", "Charlesworth", _
            "Comic Sans MS", "CommonBullets", "CopprplGoth Bd BT", "Courier", _
            "Courier New", "Courier New Baltic", "Courier New CE", "Courier New CYR", _
            "Courier New Greek", "Courier New TUR", "Dauphin", "Dotum", "DotumChe", _
            "Dungeon", "English111 Vivace BT", "Estrangelo Edessa", _
            "Fixedsys", "Franklin Gothic Medium", "Futura Lt BT", "Futura Md BT", _
            "Futura XBlk BT", "FuturaBlack BT", "Garamond", "Gautami", _
            "Georgia", "GoudyHandtooled BT", "GoudyOlSt BT", "Gulim", _
            "GulimChe", "Gungsuh", "GungsuhChe", "Haettenschweiler", _
            "Humanst521 BT", "Impact", "Kabel Bk BT", "Kabel Ult BT", _
            "Kingsoft Phonetic Plain", "Latha", "Lithograph", "LithographLight", _
            "Lucida Console", "Lucida Sans Unicode", "Mangal", "Marlett", _
            "Microsoft Sans Serif", "MingLiU", "Modern", "Monotype Corsiva", _
            "MS Gothic", "MS Mincho", "MS Outlook", "MS PGothic", "MS PMincho", _
            "MS Sans Serif", "MS Serif", "MS UI Gothic", "MT Extra", "MV Boli", _
            "Myriad Condensed Web", "Myriad Web", "OzHandicraft BT", _
            "Palatino Linotype", "PMingLiU", "PosterBodoni BT", "Raavi", "Roman", _
            "Script", "Serifa BT", "Serifa Th BT", "Shruti", "Small Fonts", _
            "Souvenir Lt BT", "Staccato222 BT", "Swiss911 XCm BT", "Sylfaen", _
            "Symbol", "System", "Tahoma", "Terminal", "Times New Roman", _
            "Times New Roman Baltic", "Times New Roman CE", "Times New Roman CYR", _
            "Times New Roman Greek", "Times New Roman TUR", "Trebuchet MS", _
            "Tunga", "TypoUpright BT", "Verdana", "VisualUI", "Webdings", _
            "Wingdings", "Wingdings 2", "Wingdings 3", "WP Arabic Sihafa", _
            "WP ArabicScript Sihafa", "WP BoxDrawing", "WP CyrillicA", _
            "WP CyrillicB", "WP Greek Century", "WP Greek Courier", _
            "WP Greek Helve", "WP Hebrew David", "WP IconicSymbolsA", _
            "WP IconicSymbolsB", "WP Japanese", "WP MathA", "WP MathB", _
            "WP MathExtendedA", "WP MathExtendedB", "WP MultinationalA Courier", _
            "WP MultinationalA Helve", "WP MultinationalA Roman", _
            "WP MultinationalB Courier", "WP MultinationalB Helve", _
            "WP MultinationalB Roman", "WP Phonetic", "WP TypographicSymbols", _
            "WST_Czec", "WST_Engl", "WST_Fren", "WST_Germ", "WST_Ital", _
            "WST_Span", "WST_Swed", "ZapfEllipt BT", "Zurich Ex BT"}

        ' Uses the array's own length, so adding or removing names needs no change to the loop.
        cnt = arr.Length
        For i = 0 To cnt - 1
            lstFont.Items.Add(arr(i))
        Next
        lstFont.SelectedIndex = 0

        ' Sizes 1 to 7 are the values the HTML fontsize command accepts; the item text, such as
        ' "3", becomes the command argument.
        lstSize.Items.Add("Font Size ... ")
        For i = 1 To 7
            lstSize.Items.Add(i)
        Next
        lstSize.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Inserts one or more pictures at the caret by passing each chosen file path to the
    ''' InsertImage command. The image stays a local path in the HTML until SendMail imports local
    ''' pictures into the message.
    ''' </summary>
    Private Sub btnP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP.Click
        ' insert picture 
        On Error Resume Next
        Dim img As String
        Dim arr() As String
        Dim cnt, i As Integer

        ' Reset clears filters and settings left over from earlier use of the same dialog before
        ' the existence checks are set.
        attachmentDlg.Reset()
        attachmentDlg.CheckFileExists = True
        attachmentDlg.CheckPathExists = True

        ' Any result other than OK, such as Cancel, leaves the document untouched.
        If attachmentDlg.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        arr = attachmentDlg.FileNames

        cnt = arr.Length
        i = 0
        For i = 0 To cnt - 1
            img = arr(i)
            ' Each path is inserted in turn at the current selection, so several files end up in
            ' the order the dialog returned them.
            m_htmlDoc.execCommand("InsertImage", False, img)
        Next

        ' Returns keyboard focus to the editing surface after a toolbar click; the other
        ' formatting handlers end with the same two calls.
        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    Private Sub lstSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSize.SelectedIndexChanged
        On Error Resume Next
        ' The chosen text is read before the list is reset to its prompt row, because the reset
        ' changes lstSize.Text.
        Dim size As String = lstSize.Text
        lstSize.SelectedIndex = 0
        m_htmlDoc.execCommand("fontsize", False, size)

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    Private Sub lstFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFont.SelectedIndexChanged
        On Error Resume Next

        ' As with the size list, the font name is captured before SelectedIndex is set back to the
        ' prompt row.
        Dim font As String = lstFont.Text
        lstFont.SelectedIndex = 0
        m_htmlDoc.execCommand("fontname", False, font)

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    Private Sub btnB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnB.Click
        Try

            ' Toggles bold on the selection; unlike the handlers that use On Error Resume Next,
            ' this one reports a failure in a message box.
            m_htmlDoc.execCommand("Bold", False, Nothing)

            HtmlEditor.Focus()
            m_htmlDoc.Focus()

        Catch err As Exception

            MsgBox(err.Message.ToString, MsgBoxStyle.Critical, "frmmail-btnB")
        End Try

    End Sub

    Private Sub btnI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnI.Click
        On Error Resume Next
        m_htmlDoc.execCommand("Italic", False, Nothing)

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    Private Sub btnU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnU.Click
        On Error Resume Next
        m_htmlDoc.execCommand("Underline", False, Nothing)

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    Private Sub btnC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnC.Click
        On Error Resume Next
        Dim color As String
        If colorDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Builds a CSS hex colour from the picked RGB channels with two lowercase hex digits
            ' each; for example R=255, G=128, B=0 gives "#ff8000".
            color = String.Format("#{0:x2}{1:x2}{2:x2}", _
                    colorDlg.Color.R, _
                    colorDlg.Color.G, _
                    colorDlg.Color.B)
            m_htmlDoc.execCommand("ForeColor", False, color)
        End If

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Loads the editor content first, then prepares the autocomplete list only when
    ''' g_AutoTypeEmail is on; without it EmailAddrArr keeps only its empty slot 0.
    ''' </summary>
    Private Sub frmMail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NewMethodReplyMailText()

        ' Guarantees the array exists with upper bound 0, so the autocomplete loops that run from
        ' 1 to GetUpperBound simply do nothing when no addresses are loaded.
        ReDim EmailAddrArr(0)
        If g_AutoTypeEmail Then
            LoadEmailAddr()
        End If
    End Sub

    ''' <summary>
    ''' Prepares the editor: it builds the starting HTML, saves it to a temp file, navigates
    ''' HtmlEditor to that file, then fills the font lists, clamps the window size and loads the
    ''' localized captions. On Error Resume Next means a failing step is skipped and the rest still
    ''' run.
    ''' </summary>
    Private Sub NewMethodReplyMailText()
        On Error Resume Next

        ' Creates TempAttachment and then its tmpHtml subfolder, because the StreamWriter below
        ' cannot create missing folders.
        If Not FolderExists(Application.StartupPath & "\TempAttachment") Then
            MkDir(Application.StartupPath & "\TempAttachment")
        End If

        Dim tmpHtmlPath As String = Application.StartupPath & "\TempAttachment\tmpHtml"
        If Not FolderExists(tmpHtmlPath) Then
            MkDir(tmpHtmlPath)
        End If

        Dim x As Object

        ' ReplyTextAddNew returns the quoted reply, the signature block, the input unchanged for a
        ' draft or outbox message, or "".
        ReplyHtml = ReplyTextAddNew(ReplyHtml)

        ' An empty result still gets a div with a default font, so the editor opens with Times New
        ' Roman size 3 instead of a bare body.
        If ReplyHtml = "" Then
            ReplyHtml = "<div><font face=""Times New Roman"" size=3> </div>"
        End If

        ' Picks the first missing name from 1.htm to 100.htm; for example, if 1.htm and 2.htm
        ' exist it writes 3.htm. If all hundred exist it falls back to overwriting 1.htm.
        Dim FileNameCount As Int16 = 1
        Dim outFile As String
        Do While True
            outFile = tmpHtmlPath & "\" & CStr(FileNameCount) & ".htm"
            If Not FileExists(outFile) Then Exit Do
            If FileNameCount = 100 Then
                outFile = tmpHtmlPath & "\1.htm"
                Exit Do
            End If
            FileNameCount = FileNameCount + 1
        Loop

        ' False means overwrite, so reusing 1.htm replaces its old contents.
        Dim writer As New StreamWriter(outFile, False)
        writer.Write(ReplyHtml)
        writer.Close()
        ' Missing.Value stands for each optional Navigate argument (flags, target frame, post
        ' data, headers), which leaves them at their defaults.
        x = System.Reflection.Missing.Value
        HtmlEditor.Navigate(outFile, x, x, x, x)
        ' The document is captured right after Navigate; htmlEditor_NavigateComplete2 later turns
        ' on design mode through this same reference.
        m_htmlDoc = HtmlEditor.Document

        InitFonts()

        FormResize()
        LoadCaption()

        ' A reply shows its subject as the window title and starts Timer1, whose single tick moves
        ' the caret to the end of the subject box.
        If ReplyMail Then
            Me.Text = strSub_select

            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the starting body HTML. A draft or outbox message passes through unchanged. A reply
    ''' gets an optional signature, a grey rule and an "Original Message" header, with the original
    ''' HTML inside a left-bordered blockquote. A new message gets only the signature plus blank
    ''' lines, and the input HTML is not used. A blank result is returned as "".
    ''' </summary>
    Private Function ReplyTextAddNew(ByVal htmlStr_In As String) As String
        On Error Resume Next

        Dim sigStr, DefaultCharset As String
        Dim newSignature As System.Text.StringBuilder = New System.Text.StringBuilder
        sigStr = ""

        'If Message is Draft or Outbox then do not add any text, except recipient
        If ReplyMail And DraftsOrOutbox Then
            ' Draft or outbox content already holds whatever was added when it was first composed,
            ' so nothing is added again.
            Return htmlStr_In
        End If

        ' Font face for the signature and quote header; the first line of the account's SigFont
        ' file overrides it when that file exists.
        DefaultCharset = "Times New Roman"
        ' The path is built from the user folder, the selected account name and
        ' g_DataFileExtension, so each account has its own SigFont file.
        If FileExists(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\SigFont" & g_DataFileExtension) Then
            Dim ReaderSigFont As StreamReader = New StreamReader(Application.StartupPath & "\" & UserFolder & "\" & _
                                        act_AccntName(SelectAccntPos) & "\SigFont" & g_DataFileExtension)
            DefaultCharset = ReaderSigFont.ReadLine
            ReaderSigFont.Close()
            ReaderSigFont = Nothing


        End If

        Dim newSig As String = ""
        ' A signature is added only when the account flag equals 1. For replies act_NoSigReply
        ' must also differ from 1, and in every case the signature text must be non-blank.
        If act_AddSignature(SelectAccntPos) = 1 Then
            If ReplyMail Then
                If Not DraftsOrOutbox Then
                    If act_NoSigReply(SelectAccntPos) <> 1 Then
                        If Not Trim(act_Signatures(SelectAccntPos)) = "" Then

                            ' Angle brackets are replaced so that the signature's plain text shows
                            ' literally instead of being parsed as tags.
                            newSig = Replace(act_Signatures(SelectAccntPos), "<", "&lt")
                            newSig = Replace(newSig, ">", "&gt")
                            ' Each CRLF-separated line becomes its own div and an empty line
                            ' becomes a non-breaking-space div; for example "Regards" CRLF "" CRLF
                            ' "Team" gives three divs, the middle one blank.
                            Dim arrSig() As String = Split(newSig, vbCrLf)
                            newSig = ""

                            Dim i, cnt As Integer
                            cnt = arrSig.GetUpperBound(0)
                            For i = 0 To cnt
                                If arrSig(i) = "" Then
                                    newSig = newSig & "<div>&nbsp;</div>"
                                Else
                                    newSig = newSig & "<div>" & arrSig(i) & "</div>"
                                End If
                            Next


                            ' With a font face, the signature is wrapped in a font tag at size 3
                            ' and preceded by two blank lines; otherwise it is wrapped in plain
                            ' divs with blank lines around it.
                            If Not Trim(DefaultCharset) = "" Then
                                newSig = "<font face=""" & DefaultCharset & """ size=3> " & _
                                         "<div>&nbsp;</div>" & _
                                         "<div>&nbsp;</div>" & _
                                         newSig & _
                                         "</font>"
                            Else
                                newSig = "<div>&nbsp;</div>" & _
                                         "<div>" & newSig & "</div>" & _
                                         "<div>&nbsp;</div>" & _
                                         "<div>&nbsp;</div>"
                            End If
                        End If
                    End If
                End If
            Else
                ' A new message: the same line-by-line conversion, and sigStr then gets three more
                ' blank divs after it so the caret area sits above the signature.
                If Not Trim(act_Signatures(SelectAccntPos)) = "" Then
                    newSig = Replace(act_Signatures(SelectAccntPos), "<", "&lt")
                    newSig = Replace(newSig, ">", "&gt")
                    Dim arrSig() As String = Split(newSig, vbCrLf)
                    newSig = ""

                    Dim i, cnt As Integer
                    cnt = arrSig.GetUpperBound(0)
                    For i = 0 To cnt
                        If arrSig(i) = "" Then
                            newSig = newSig & "<div>&nbsp;</div>"
                        Else
                            newSig = newSig & "<div>" & arrSig(i) & "</div>"
                        End If
                    Next

                    If Not Trim(DefaultCharset) = "" Then
                        newSig = "<font face=""" & DefaultCharset & """ size=3> " & _
                                 "<div>&nbsp;</div>" & _
                                 "<div>&nbsp;</div>" & _
                                 newSig & _
                                "</font>" & _
                                "<div>&nbsp;</div>"
                    Else
                        newSig = "<div>&nbsp;</div>" & _
                                  newSig & _
                                 "<div>&nbsp;</div> "
                    End If

                    sigStr = newSig & "<div>&nbsp;</div>" & _
                             "<div>&nbsp;</div>" & _
                             "<div>&nbsp;</div>"
                End If
            End If
        End If

        Dim origMsg As String
        ' Only a genuine reply builds the quoted original; newSig is placed before it and is empty
        ' when no signature applies.
        If ReplyMail And Not DraftsOrOutbox Then
            strFrom_select = Replace(strFrom_select, "<", "&lt")
            strFrom_select = Replace(strFrom_select, ">", "&gt")
            strTo_select = Replace(strTo_select, "<", "&lt")
            strTo_select = Replace(strTo_select, ">", "&gt")
            strCc_select = Replace(strCc_select, "<", "&lt")
            strCc_select = Replace(strCc_select, ">", "&gt")
            strSub_select = Replace(strSub_select, "<", "&lt")
            strSub_select = Replace(strSub_select, ">", "&gt")
            ' Opening tag of the blockquote whose 2px black left border marks the quoted message;
            ' it is closed only after the original HTML is appended.
            Dim bgCol As String = "<BLOCKQUOTE style=""PADDING-RIGHT: 0px; PADDING-LEFT: 5px; MARGIN-LEFT: 5px; BORDER-LEFT: #000000 2px solid; MARGIN-RIGHT: 0px"">"

            origMsg = "<html><body bgcolor=""#ffffff""> " & _
                             newSig & _
                             "<div>&nbsp;</div>" & _
                             bgCol & _
                             "<div><hr size=16 NOSHADE=true COLOR=#dddddd></div>"

            origMsg = origMsg & "<font face=""" & DefaultCharset & """> "


            ' To and Cc pass through CheckStrForReply, which puts spaces around separators; From
            ' and Subject are used as escaped.
            origMsg = origMsg & "<div>----- Original Message -----</div>" & _
                 "<div><b>From: </b>" & strFrom_select & "</div>" & _
                 "<div><b>To: </b>" & CheckStrForReply(strTo_select) & "</div>"

            If Not Trim(strCc_select) = "" Then
                origMsg = origMsg & "<div><b>Cc: </b>" & CheckStrForReply(strCc_select) & "</div>"
            End If
            origMsg = origMsg & "<div><b>Sent: </b>" & strRecvDate_Select & "</div>" & _
                "<div><b>Subject: </b>" & strSub_select & "</div>" & _
                "<div>&nbsp;</div>"

            origMsg = origMsg & " </font>" & _
                        " </body></html>"

            ' The original body HTML follows the header block, and the blockquote is closed after
            ' it.
            origMsg = origMsg & htmlStr_In & "</BLOCKQUOTE>"
            sigStr = origMsg
        End If

        ' A result that is only whitespace is treated as empty, so NewMethodReplyMailText falls
        ' back to its default div.
        If Trim(sigStr) = "" Then
            Return ""
        Else
            Return sigStr
        End If
    End Function

    Private Function CheckStrForReply(ByVal Str_In As String) As String
        Try
            CheckStrForReply = Str_In
            Dim tmpStr As String = Replace(Str_In, ";", " ; ")
            tmpStr = Replace(tmpStr, ",", " , ")
            CheckStrForReply = tmpStr

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Runs after each navigation finishes and turns on design mode, which makes the loaded page
    ''' editable; m_htmlDoc must already have been assigned.
    ''' </summary>
    Private Sub htmlEditor_NavigateComplete2(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_NavigateComplete2Event) Handles HtmlEditor.NavigateComplete2
        m_htmlDoc.designMode = "on"

    End Sub

    ''' <summary>
    ''' Alternative setup that loads a blank page instead of a temp file and always starts Timer1,
    ''' without building any reply or signature HTML.
    ''' </summary>
    Private Sub OldMethodReplyMailText()
        On Error Resume Next
        Dim x As Object = System.Reflection.Missing.Value
        HtmlEditor.Navigate("about:blank", x, x, x, x)
        m_htmlDoc = HtmlEditor.Document

        InitFonts()

        FormResize()
        LoadCaption()
        Timer1.Enabled = True

    End Sub


    Private Sub htmlKeyPress()
    End Sub

#Region " Send Mail "

    ''' <summary>
    ''' Validates the form, builds the message and saves it as an .eml file in the account's Outbox
    ''' folder. It optionally zips the file, records it through frmMain1, closes the window and
    ''' starts sending for the account. Any exception is shown in a message box, and the saving
    ''' panel is hidden again.
    ''' </summary>
    Private Sub SendMail()
        Dim strMessageID As String
        Dim CurrentDateTime As String
        Dim Filesize As Long
        Dim CompressMail As Boolean
        Dim msgText As String
        Dim oMail As New EASendMail.SmtpMail("YOUR-EASENDMAIL-LICENSE-CODE")

        Try
            ' Nothing is built when the program's drive check fails; the saving panel has not been
            ' shown yet, so there is nothing to hide.
            If Not IsProgramDriveExist() Then
                Exit Sub
            End If
            ' When LoadAString returns a blank string for this id, the hard-coded English text is
            ' used instead; the same pattern is used for every localized message.
            If Trim(txtTo.Text) = "" Then
                If Trim(LoadAString(581)) <> "" Then
                    MsgBox(LoadAString(581), MsgBoxStyle.Critical, LoadAString(323))
                Else
                    MsgBox("Sorry! You must specify a recipient's address.", MsgBoxStyle.Critical, LoadAString(323))
                End If

                txtTo.Focus()
                Exit Sub
            End If
            ' An empty subject only warns: OK continues with the send and Cancel returns to the
            ' subject box.
            If Trim(txtSubject.Text) = "" Then
                If Trim(LoadAString(582)) <> "" Then
                    msgText = LoadAString(582)
                Else
                    msgText = "WAIT! This message has no Subject. Click OK to send anyway."
                End If
                If MsgBox(msgText, MsgBoxStyle.Exclamation + MsgBoxStyle.OKCancel, LoadAString(323)) = MsgBoxResult.Cancel Then
                    txtSubject.Focus()
                    Exit Sub
                End If
            End If

            ' The panel is shown and painted before the long synchronous work begins, because
            ' nothing else repaints the window until this method returns.
            CallRunProgressBar()

            oMail.From = New EASendMail.MailAddress(act_FromAddress(SelectAccntPos))
            ' The To and Cc text is handed to the mail library's address parser as typed,
            ' separators included.
            oMail.To = New EASendMail.AddressCollection(txtTo.Text)
            If Not Trim(txtCc.Text) = "" Then
                oMail.Cc = New EASendMail.AddressCollection(txtCc.Text)
            End If
            Dim tmpBCC As String
            If Not Trim(txtBcc.Text) = "" Then
                tmpBCC = Replace(txtBcc.Text, ";", ",")
                oMail.Headers.ReplaceHeader("Bcc", tmpBCC)
            End If
            oMail.Subject = txtSubject.Text
            oMail.Charset = "utf-8"

            ' A body that is only whitespace is skipped, so the message then has no HTML body.
            If Not Trim(m_htmlDoc.body.innerHTML) = "" Then
                Dim htmlstr As String = m_htmlDoc.body.innerHTML
                ' The placeholders [$from], [$to] and [$subject] in the body are replaced with the
                ' actual values, HTML-escaped so that bracketed addresses display as text.
                htmlstr = htmlstr.Replace("[$from]", _EncodeAddress(oMail.From.ToString()))
                htmlstr = htmlstr.Replace("[$to]", _EncodeAddress(oMail.To.ToString()))
                htmlstr = htmlstr.Replace("[$subject]", _EncodeAddress(oMail.Subject))

                ' innerHTML holds only the body contents, so a full document with the subject as
                ' title and a utf-8 charset meta tag is wrapped around it before import.
                Dim htmlHeader As String = String.Format( _
                    "<html><title>{0}</title>" + _
                    "<meta HTTP-EQUIV=""Content-Type"" Content=""text-html; charset={1}"">" + _
                    "<META content=""MSHTML 6.00.2900.2769"" name=GENERATOR>" + _
                    "<body>", oMail.Subject, oMail.Charset)

                htmlstr = htmlstr.Insert(0, htmlHeader)
                htmlstr = htmlstr & "</body></html>"

                ' ImportHtml is called with the option to import local pictures, so images
                ' inserted from disk through btnP are taken into the message along with the HTML.
                oMail.ImportHtml(htmlstr, Application.ExecutablePath, EASendMail.ImportHtmlBodyOptions.ImportLocalPictures)
            End If

            ' Stored as "1" or "0" in the mailbox record; any row in the list sets it to "1" even
            ' when the file turns out to be missing.
            Dim hasSendAttachment As String = "0"
            If LVAttach.Items.Count > 0 Then
                hasSendAttachment = "1"
                Dim j As Integer
                Dim a As Integer
                For j = 0 To (LVAttach.Items.Count - 1)
                    Dim foundTmp As Boolean = False

                    Try
                        ' A row is skipped when a non-empty gArr entry has the same name and the
                        ' same path and that file exists. If gArr_AttachName is Nothing,
                        ' GetUpperBound throws, the empty Catch swallows it, and foundTmp stays
                        ' False.
                        For a = 1 To gArr_AttachName.GetUpperBound(0)
                            If gArr_AttachName(a) <> "" And gArr_AttachPath(a) <> "" Then
                                If gArr_AttachName(a) = LVAttach.Items(j).SubItems(0).Text Then
                                    If FileExists(gArr_AttachPath(a)) Then
                                        If gArr_AttachPath(a) = LVAttach.Items(j).SubItems(1).Text Then
                                            foundTmp = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try

                    ' Rows that did not match are attached only if their file still exists; a
                    ' missing file is dropped without a message.
                    If foundTmp = False Then
                        If FileExists(LVAttach.Items(j).SubItems(1).Text) Then
                            oMail.AddAttachment(LVAttach.Items(j).SubItems(1).Text)
                        End If
                    End If

                Next j
            End If

            ' An existing outbox message keeps its id, so the .eml below overwrites the earlier
            ' file of the same name.
            If Not OutboxID = "" Then
                strMessageID = OutboxID
            Else
                strMessageID = GetMsgNum()
            End If

            ' Path pattern: startup folder, user folder, account name, Outbox, then the id with an
            ' .eml extension.
            Dim tmpPath As String = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\Outbox\" & strMessageID & ".eml"
            oMail.SaveAs(tmpPath, True)

            ' The saved file is read back and its attachment count checked, so attachments carried
            ' inside the message also set the flag.
            Dim oMail1 As New EAGetMail.Mail("YOUR-EAGETMAIL-LICENSE-CODE")
            oMail1.Load(tmpPath, True)
            If oMail1.Attachments.Length > 0 Then
                hasSendAttachment = "1"
            End If
            oMail1.Clear()
            oMail1 = Nothing

            ' The "r" pattern gives the RFC 1123 form of the message date, for example "Mon, 01
            ' Jan 2024 10:00:00 GMT".
            CurrentDateTime = oMail.Date.GetDateTimeFormats("r"c)(0).ToString
            ' The size is taken from the uncompressed .eml, before any zipping below.
            Filesize = FileLen(tmpPath)

            CompressMail = False
            ' With 1 the file is zipped with g_LoginPass and with 2 with an empty password; either
            ' way the plain .eml is wiped only after zipfile reports success. With 3 or any other
            ' value the file stays as it is and CompressMail stays False.
            Select Case g_CompressMail
                Case 1
                    If zipfile(tmpPath, g_LoginPass) Then
                        STWipe(tmpPath)
                        CompressMail = True
                    End If
                Case 2
                    If zipfile(tmpPath, "") Then
                        STWipe(tmpPath)
                        CompressMail = True
                    End If
                Case 3

            End Select

            ' The panel is hidden before the frmMain1 calls, because a failed call leaves through
            ' Exit Sub and skips the final hide at the end.
            CancelRunProgressBar()

            ' An existing outbox record is updated in place; if the update fails, the window stays
            ' open.
            If Not OutboxID = "" Then
                If Not frmMain1.UpdateOutbox(OutboxID, "Outbox", SelectAccntPos, act_FromAddress(SelectAccntPos), txtSubject.Text, CurrentDateTime, Filesize, txtTo.Text, "1", hasSendAttachment, True, CompressMail) Then Exit Sub

            Else
                ' A message that was a draft is first removed from Drafts, and DraftsID is cleared
                ' only after that succeeds, before the new Outbox record is added.
                If Not DraftsID = "" Then
                    If Not frmMain1.DeleteDraftsOutbox(DraftsID, "Drafts", SelectAccntPos) Then Exit Sub
                    DraftsID = ""
                End If

                If Not frmMain1.UpdateMailContent("Outbox", SelectAccntPos, act_FromAddress(SelectAccntPos), txtSubject.Text, CurrentDateTime, Filesize, strMessageID, txtTo.Text, "1", hasSendAttachment, True, CompressMail, 0) Then Exit Sub
            End If
            ' Stored only after the record exists, so a later send from the same window reuses the
            ' same id and updates that record.
            OutboxID = strMessageID

            ' The window closes before sending starts, so frmMail_Closed cleans the reply
            ' attachment folder first.
            Me.Close()
            InvokeSend(SelectAccntPos, True)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmail-SendMail")
        End Try
        ' Reached after success or after a caught exception; an early Exit Sub never gets here.
        CancelRunProgressBar()

    End Sub

    '---------------------------------------------------------------------------------
    '   SAVE TO DRAFT
    '---------------------------------------------------------------------------------
    Private Sub SaveToDrafts()

        ' Saves the message as an .eml in the account's Drafts folder the same way SendMail writes
        ' the Outbox. It is blocked in trial mode and does not require a recipient or a subject.
        ' Afterwards it updates or adds the Drafts record and shows frmProcessRun1 with a status
        ' message.
        Dim strMessageID As String
        Dim CurrentDateTime As String
        Dim Filesize As Long
        Dim CompressMail As Boolean
        Dim msgText As String
        Dim oMail As New EASendMail.SmtpMail("YOUR-EASENDMAIL-LICENSE-CODE")

        Try
            ' In trial mode %ProgramName in the localized text is replaced with g_OEMProgramName,
            ' ignoring case, and nothing is saved.
            If boolTrial Then
                If Trim(LoadAString(665)) <> "" Then
                    msgText = Replace(LoadAString(665), "%ProgramName", g_OEMProgramName, , , CompareMethod.Text)
                Else
                    msgText = "Sorry! This Trial Version does not allow you to save email message. Please purchase the Retail Version to enjoy the full features of " & g_OEMProgramName
                End If
                MsgBox(msgText, MsgBoxStyle.Critical, LoadAString(643))
                Exit Sub
            End If

            If Not IsProgramDriveExist() Then
                Exit Sub
            End If

            CallRunProgressBar()

            oMail.From = New EASendMail.MailAddress(act_FromAddress(SelectAccntPos))
            oMail.To = New EASendMail.AddressCollection(txtTo.Text)
            If Not Trim(txtCc.Text) = "" Then
                oMail.Cc = New EASendMail.AddressCollection(txtCc.Text)
            End If
            Dim tmpBCC As String
            If Not Trim(txtBcc.Text) = "" Then
                tmpBCC = Replace(txtBcc.Text, ";", ",")
                oMail.Headers.ReplaceHeader("Bcc", tmpBCC)
            End If
            oMail.Subject = txtSubject.Text
            oMail.Charset = "utf-8"

            If Not Trim(m_htmlDoc.body.innerHTML) = "" Then
                Dim htmlstr As String = m_htmlDoc.body.innerHTML
                htmlstr = htmlstr.Replace("[$from]", _EncodeAddress(oMail.From.ToString()))
                htmlstr = htmlstr.Replace("[$to]", _EncodeAddress(oMail.To.ToString()))
                htmlstr = htmlstr.Replace("[$subject]", _EncodeAddress(oMail.Subject))

                Dim htmlHeader As String = String.Format( _
                    "<html><title>{0}</title>" + _
                    "<meta HTTP-EQUIV=""Content-Type"" Content=""text-html; charset={1}"">" + _
                    "<META content=""MSHTML 6.00.2900.2769"" name=GENERATOR>" + _
                    "<body>", oMail.Subject, oMail.Charset)

                htmlstr = htmlstr.Insert(0, htmlHeader)
                htmlstr = htmlstr & "</body></html>"

                oMail.ImportHtml(htmlstr, Application.ExecutablePath, EASendMail.ImportHtmlBodyOptions.ImportLocalPictures)
            End If

            Dim hasSendAttachment As String = "0"
            If LVAttach.Items.Count > 0 Then
                hasSendAttachment = "1"
                Dim j As Integer
                Dim a As Integer
                For j = 0 To (LVAttach.Items.Count - 1)
                    Dim foundTmp As Boolean = False

                    Try
                        For a = 1 To gArr_AttachName.GetUpperBound(0)
                            If gArr_AttachName(a) <> "" And gArr_AttachPath(a) <> "" Then
                                If gArr_AttachName(a) = LVAttach.Items(j).SubItems(0).Text Then
                                    If FileExists(gArr_AttachPath(a)) Then
                                        If gArr_AttachPath(a) = LVAttach.Items(j).SubItems(1).Text Then
                                            foundTmp = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try

                    If foundTmp = False Then
                        If FileExists(LVAttach.Items(j).SubItems(1).Text) Then
                            oMail.AddAttachment(LVAttach.Items(j).SubItems(1).Text)
                            ' Here the flag is set again for each file actually attached, in
                            ' addition to the earlier setting whenever the list has rows.
                            hasSendAttachment = "1"
                        End If
                    End If
                Next j
            End If

            ' An existing draft keeps its id, so saving again overwrites the same Drafts\<id>.eml.
            If Not DraftsID = "" Then
                strMessageID = DraftsID
            Else
                strMessageID = GetMsgNum()
            End If

            Dim tmpPath As String = Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\Drafts\" & strMessageID & ".eml"
            oMail.SaveAs(tmpPath, True)

            Dim oMail1 As New EAGetMail.Mail("YOUR-EAGETMAIL-LICENSE-CODE")
            ' The file is reloaded only to count its attachments, as in SendMail.
            oMail1.Load(tmpPath, False)
            If oMail1.Attachments.Length > 0 Then
                hasSendAttachment = "1"
            End If
            oMail1.Clear()
            oMail1 = Nothing


            CurrentDateTime = oMail.Date.GetDateTimeFormats("r"c)(0).ToString
            Filesize = FileLen(tmpPath)

            CompressMail = False
            Select Case g_CompressMail
                Case 1
                    If zipfile(tmpPath, g_LoginPass) Then
                        STWipe(tmpPath)
                        CompressMail = True
                    End If
                Case 2
                    If zipfile(tmpPath, "") Then
                        STWipe(tmpPath)
                        CompressMail = True
                    End If
                Case 3

            End Select

            CancelRunProgressBar()

            ' An existing draft record is updated; if the update fails, the method exits before
            ' DraftsID is touched and before the status window appears.
            If Not DraftsID = "" Then
                If Not frmMain1.UpdateDrafts(DraftsID, "Drafts", SelectAccntPos, act_FromAddress(SelectAccntPos), txtSubject.Text, CurrentDateTime, Filesize, txtTo.Text, "1", hasSendAttachment, True, CompressMail) Then Exit Sub
            Else
                ' A message that came from Outbox is removed from there first and OutboxID is
                ' cleared, then the new Drafts record is added.
                If Not OutboxID = "" Then
                    If Not frmMain1.DeleteDraftsOutbox(OutboxID, "Outbox", SelectAccntPos) Then Exit Sub
                    OutboxID = ""
                End If
                If Not frmMain1.UpdateMailContent("Drafts", SelectAccntPos, act_FromAddress(SelectAccntPos), txtSubject.Text, CurrentDateTime, Filesize, strMessageID, txtTo.Text, "1", hasSendAttachment, True, CompressMail, 0) Then Exit Sub
            End If
            ' Keeps the id so the next save updates this draft instead of adding another.
            DraftsID = strMessageID

            ' Reuses the shared frmProcessRun1 window, setting its caption and status text from
            ' localized strings, to confirm the save.
            frmProcessRun1.Text = LoadAString(316)
            frmProcessRun1.lbStatus.Text = LoadAString(564)
            frmProcessRun1.Show()
            frmProcessRun1.BringToFront()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical)
        End Try
        CancelRunProgressBar()
    End Sub
#End Region

    Private Function _EncodeAddress(ByVal v As String) As String
        On Error Resume Next
        v = v.Replace(">", "&gt;")
        v = v.Replace("<", "&lt;")

        Return v
    End Function

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        On Error Resume Next

        ' Buttons are told apart by the string in their Tag, so a renamed button still works as
        ' long as its Tag stays the same.
        Select Case e.Button.Tag
            Case "TBButtonSend"
                SendMail()
            Case "TBButtonAttach"
                cmdAdd_Click(Nothing, Nothing)
            Case "TBButtonPrint"
                m_htmlDoc.execCommand("PRINT", False, Nothing)
            Case "TBButtonSave"
                SaveToDrafts()
        End Select

    End Sub

#Region " Attachment "
    ''' <summary>
    ''' Adds the chosen files to LVAttach: column 0 holds the file name and column 1 the full path.
    ''' SendMail and SaveToDrafts read the path from column 1, and their duplicate check compares
    ''' column 0 with gArr_AttachName.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim strText As String
        Dim i, nPos As Integer
        Dim Item As ListViewItem
        Dim tmpMsg As String
        Try

            OpenFileDialog1.Reset()
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.CheckPathExists = True

            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                For i = 0 To OpenFileDialog1.FileNames.GetUpperBound(0)
                    strText = OpenFileDialog1.FileNames(i).ToString
                    ' InStrRev gives the 1-based position of the last separator, which is also the
                    ' 0-based start of the name; for "C:\docs\a.txt" it returns 8, and
                    ' Substring(8, 5) gives "a.txt". A path with no separator is labelled
                    ' "Unknown".
                    nPos = InStrRev(strText, IO.Path.DirectorySeparatorChar)
                    If nPos > 0 Then
                        strText = strText.Substring(nPos, strText.Length - nPos)
                    Else
                        strText = "Unknown"
                    End If
                    ' In trial mode a file is refused once the list already has a row, so choosing
                    ' several files adds the first and then stops with the message.
                    If boolTrial Then
                        If LVAttach.Items.Count > 0 Then
                            If Trim(LoadAString(648)) <> "" Then
                                tmpMsg = Replace(LoadAString(648), "%ProgramName", g_OEMProgramName, , , CompareMethod.Text)
                            Else
                                tmpMsg = "Sorry! This Trial Version does not allow you to attach more than 1 file. Please purchase the Retail Version to enjoy the full features of " & g_OEMProgramName
                            End If
                            MsgBox(tmpMsg, MsgBoxStyle.Critical, LoadAString(643))
                            Exit Sub
                        End If
                    End If
                    Item = New ListViewItem
                    Item.Text = strText
                    Item.SubItems.Add(OpenFileDialog1.FileNames(i))

                    LVAttach.Items.Add(Item)
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmmail-AddAttch")
        End Try

        HtmlEditor.Focus()
        m_htmlDoc.Focus()

    End Sub


    ''' <summary>
    ''' Removes every selected row. The loop runs from the last index down, so removing a row does
    ''' not shift the rows still to be visited.
    ''' </summary>
    Private Sub cmdRemoveAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAttach.Click
        Try
            Dim i As Integer
            For i = LVAttach.Items.Count - 1 To 0 Step -1
                If LVAttach.Items(i).Selected Then
                    LVAttach.Items(i).Remove()
                End If
            Next
        Catch ex As Exception
        End Try
        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    '---------------------------------------------------------------------------------
    '   ReplyTextAdd
    '---------------------------------------------------------------------------------
    Private Sub ReplyTextAdd()
        ' Builds the reply or signature directly in the live document instead of in a temp file.
        ' Image attachments are moved out of the list and shown as inline pictures after the
        ' quote, signature lines are joined with <br>, and for a reply the whole body is replaced
        ' by the quote markup.
        Dim htmlStr As String

        ' For a reply the body is first set to ReplyHtml and then read back, so htmlStr holds the
        ' HTML as the editor normalized it; otherwise htmlStr stays unset.
        If ReplyMail Then
            If Not Trim(ReplyHtml) = "" Then
                m_htmlDoc.body.innerHTML = ReplyHtml
                htmlStr = m_htmlDoc.body.innerHTML
            End If
        End If

        '*** start remove imgScript
        Dim tmpImgScript() As String
        Dim imgScriptIndex() As Integer
        Dim imgI As Integer = 0
        ReDim tmpImgScript(imgI)
        ReDim imgScriptIndex(imgI)
        ' Collects the path and row index of each existing file whose lowercased extension is in
        ' the picture list; slot 0 of both arrays stays unused and imgI counts the matches.
        For j As Integer = 0 To (LVAttach.Items.Count - 1)
            If FileExists(LVAttach.Items(j).SubItems(1).Text) Then
                Dim tmpFilenExt As String = LCase(IO.Path.GetExtension(LVAttach.Items(j).SubItems(1).Text))
                If tmpFilenExt = ".bmp" Or tmpFilenExt = ".gif" Or tmpFilenExt = ".jpeg" Or _
                    tmpFilenExt = ".jpg" Or tmpFilenExt = ".png" Or tmpFilenExt = ".psd" Or _
                    tmpFilenExt = ".psp" Or tmpFilenExt = ".tif" Then
                    imgI += 1
                    ReDim Preserve tmpImgScript(imgI)
                    ReDim Preserve imgScriptIndex(imgI)
                    tmpImgScript(imgI) = LVAttach.Items(j).SubItems(1).Text
                    imgScriptIndex(imgI) = j
                End If
            End If
        Next
        For i As Integer = 1 To imgI
            LVAttach.Items(imgScriptIndex(i)).Remove()
        Next
        '*** end of remove imgScript

        Dim sigStr, DefaultCharset As String

        ' Unlike ReplyTextAddNew there is no default face, so without a SigFont file the signature
        ' gets no font tag.
        DefaultCharset = ""
        If FileExists(Application.StartupPath & "\" & UserFolder & "\" & act_AccntName(SelectAccntPos) & "\SigFont" & g_DataFileExtension) Then
            Dim ReaderSigFont As StreamReader = New StreamReader(Application.StartupPath & "\" & UserFolder & "\" & _
                                        act_AccntName(SelectAccntPos) & "\SigFont" & g_DataFileExtension)
            DefaultCharset = ReaderSigFont.ReadLine
            ReaderSigFont.Close()
            ReaderSigFont = Nothing
        End If

        Dim newSig As String = ""

        If act_AddSignature(SelectAccntPos) = 1 Then
            If ReplyMail Then
                If Not DraftsOrOutbox Then
                    If act_NoSigReply(SelectAccntPos) <> 1 Then
                        If Not Trim(act_Signatures(SelectAccntPos)) = "" Then

                            newSig = Replace(act_Signatures(SelectAccntPos), "<", "&lt")
                            newSig = Replace(newSig, ">", "&gt")
                            ' CRLF becomes <br>, so "Line1" CRLF "Line2" becomes "Line1<br>Line2".
                            newSig = Replace(newSig, vbCrLf, "<br>")
                            If Not Trim(DefaultCharset) = "" Then
                                newSig = "<font face=""" & DefaultCharset & """> " & _
                                         "<br>" & newSig & "</font>"
                            Else
                                newSig = "<br>" & newSig
                            End If
                        End If
                    End If
                End If
            Else
                If Not Trim(act_Signatures(SelectAccntPos)) = "" Then
                    newSig = Replace(act_Signatures(SelectAccntPos), "<", "&lt")
                    newSig = Replace(newSig, ">", "&gt")
                    newSig = Replace(newSig, vbCrLf, "<br>")
                    If Not Trim(DefaultCharset) = "" Then
                        newSig = "<font face=""" & DefaultCharset & """> " & _
                                 "<br>" & newSig & "</font>"

                    Else
                        newSig = "<br>" & newSig
                    End If

                    ' For a new message the signature plus three line breaks is inserted at the
                    ' very start of the body, inside one div.
                    sigStr = newSig & "<br><br><br>"
                    m_htmlDoc.body.insertAdjacentHTML("afterBegin", "<div>" & sigStr & "</div>")
                    m_htmlDoc.designMode = "off"
                    m_htmlDoc.designMode = "on"
                End If
            End If
        End If

        Dim origMsg As String

        ' For a genuine reply the signature, the rule and the "Original Message" header are built
        ' with <br> line breaks instead of divs, and the normalized original follows inside the
        ' blockquote.
        If ReplyMail And Not DraftsOrOutbox Then
            strFrom_select = Replace(strFrom_select, "<", "&lt")
            strFrom_select = Replace(strFrom_select, ">", "&gt")
            strTo_select = Replace(strTo_select, "<", "&lt")
            strTo_select = Replace(strTo_select, ">", "&gt")
            strCc_select = Replace(strCc_select, "<", "&lt")
            strCc_select = Replace(strCc_select, ">", "&gt")
            strSub_select = Replace(strSub_select, "<", "&lt")
            strSub_select = Replace(strSub_select, ">", "&gt")
            Dim bgCol As String = "<BLOCKQUOTE style=""PADDING-RIGHT: 0px; PADDING-LEFT: 5px; MARGIN-LEFT: 5px; BORDER-LEFT: #000000 2px solid; MARGIN-RIGHT: 0px"">"

            origMsg = "<div>" & "<br>" & newSig & "<br></div>" & _
                             bgCol & _
                             "<hr size=16 NOSHADE=true COLOR=#dddddd>"

            origMsg = origMsg & _
                 "----- Original Message -----<br>" & _
                 "<b>From: </b>" & strFrom_select & "<br>" & _
                 "<b>To: </b>" & strTo_select & "<br>"

            If Not Trim(strCc_select) = "" Then
                origMsg = origMsg & "<b>Cc: </b>" & strCc_select & "<br>"
            End If
            origMsg = origMsg & "<b>Sent: </b>" & strRecvDate_Select & "<br>" & _
                "<b>Subject: </b>" & strSub_select & "<br><br>"
            origMsg = origMsg & htmlStr & "</BLOCKQUOTE>"
            '*** ADD PIC
            For i As Integer = 1 To imgI
                ' Each collected picture path is appended after the blockquote as an img tag below
                ' a horizontal rule.
                Dim tmpPicScr As String = tmpImgScript(i)
                tmpPicScr = "<hr>" & "<IMG src=""" & tmpPicScr & """> "
                origMsg = origMsg & tmpPicScr
            Next
            '*** end of add pic
            m_htmlDoc.body.innerHTML = origMsg

            m_htmlDoc.designMode = "off"
            m_htmlDoc.designMode = "on"

            m_htmlDoc.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Runs once: it disables itself first, then puts focus in the subject box with the caret after
    ''' the last character and nothing selected.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        Timer1.Enabled = False

        txtSubject.Focus()
        txtSubject.SelectionLength = 0
        txtSubject.SelectionStart = Len(txtSubject.Text)

    End Sub

    ''' <summary>
    ''' Inserts a style block with text and vertical-line classes and an opening div at the start of
    ''' the body; only the second assignment to sigStr is inserted.
    ''' </summary>
    Private Sub ReplyTextAddTesting()
        On Error Resume Next
        If ReplyMail Then
            If Not Trim(ReplyHtml) = "" Then
                m_htmlDoc.body.innerHTML = ReplyHtml
            End If
        End If

        Dim sigStr As String
        Dim ss As Double = 2

        sigStr = "<style> " & _
                 ".text { " & _
                 "display: inline; } " & _
                 ".vertical-line { " & _
                 "display: inline; " & _
                 "background-color: #000; " & _
                 "width: 1px; " & _
                 "height: 100%;} " & _
                 "<div class=vertical-line></div>" & _
                 "<div class=text>" & _
                 "</style>"
        sigStr = "<style> " & _
                 ".text { " & _
                 "display: inline; " & _
                 "font-size: 12px; " & _
                 "font-family: arial; " & _
                 "color: #777; " & _
                 "margin: 0px; " & _
                 "width: 150px; } " & _
                 ".vertical-line { " & _
                 "display: inline; " & _
                 "background-color: #000; " & _
                 "width: 1px; " & _
                 "height: 10%;} " & _
                 "</style> " & _
                 "<div class=vertical-line></div>" & _
                 " <div class=text>"

        m_htmlDoc.body.insertAdjacentHTML("afterBegin", sigStr)

    End Sub


#End Region

    Private Sub HtmlEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles HtmlEditor.GotFocus
    End Sub

    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        On Error Resume Next
        m_htmlDoc.execCommand("JUSTIFYRIGHT", True, Nothing)

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        On Error Resume Next
        m_htmlDoc.execCommand("JustifyLeft", False, Nothing)

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    Private Sub btnIndent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndent.Click
        On Error Resume Next
        m_htmlDoc.execCommand("Indent", False, Nothing)

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    Private Sub btnOutdent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutdent.Click
        On Error Resume Next
        m_htmlDoc.execCommand("Outdent", False, Nothing)

        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

    ''' <summary>
    ''' Deletes the reply's extracted attachment folder when the window closes; a blank or missing
    ''' ReplyFolderPath is skipped.
    ''' </summary>
    Private Sub frmMail_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        If Not Trim(ReplyFolderPath) = "" Then
            If FolderExists(ReplyFolderPath) Then
                CleanReplyAttachment(ReplyFolderPath)
            End If
        End If
    End Sub

#Region " Attachment "
    ''' <summary>
    ''' Opens an attachment with its associated program, and only when exactly one row is selected;
    ''' the full path comes from column 1.
    ''' </summary>
    Private Sub LVAttach_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVAttach.DoubleClick
        On Error Resume Next
        If LVAttach.Items.Count < 1 Then Exit Sub
        If LVAttach.SelectedItems.Count = 1 Then
            For Each Item As ListViewItem In LVAttach.SelectedItems
                FileExecute(Item.SubItems(1).Text, "")
            Next
        End If
    End Sub

    Private Sub DocKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub cmdTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTab.Click
        On Error Resume Next
        ' Replaces the current selection, or inserts at the caret, with four spaces, because
        ' design mode offers no tab character.
        HtmlEditor.Document.selection.CreateRange.Text = "    "
        HtmlEditor.Focus()
        m_htmlDoc.Focus()
    End Sub

#End Region

    Private Sub LoadEmailAddr()
        On Error Resume Next

        Dim arr() As String
        Dim strAddr As String
        Dim tmp As String
        Dim cnt As Integer = 0

        strAddr = Application.StartupPath & "\myaddrbook\email" & g_DataFileExtension
        If FileExists(strAddr) Then
            Dim rd As New StreamReader(strAddr)
            Do While rd.Peek <> -1
                System.Windows.Forms.Application.DoEvents()
                tmp = Trim(rd.ReadLine)
                If Not Trim(tmp) = "" Then
                    arr = Split(tmp, ",")
                    If arr.GetUpperBound(0) > 0 Then
                        cnt = cnt + 1
                        ReDim Preserve EmailAddrArr(cnt)
                        EmailAddrArr(cnt) = Trim(arr(1))
                    End If
                End If
            Loop
            rd.Close()
            rd = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Completes the address being typed in txtTo. It takes the token left of the caret back to the
    ''' previous separator, finds the first longer address that starts with it case-insensitively,
    ''' inserts the rest at the caret and selects the inserted part, so typing on simply replaces
    ''' it.
    ''' </summary>
    Private Sub AutoFillTo()
        On Error Resume Next
        Dim strChk As String = ""
        Dim arr() As String
        Dim cnt As Integer = 0
        Dim intPos, i As Integer
        Dim strSearch, strAddr As String
        Dim cntDiff As Integer
        Dim strInsert As String
        Dim OrigText As String

        ' After Back or Delete nothing is completed, so the user can delete a suggested tail
        ' without it coming straight back.
        If DeleteKey Then
            Exit Sub
        End If

        ' The previous call set this flag just before writing txtTo.Text; this is that write's
        ' TextChanged, so the flag is cleared and nothing is done.
        If InsertToTextbox Then
            InsertToTextbox = False
            Exit Sub
        End If

        strChk = ""
        intPos = txtTo.SelectionStart 'current cursor
        OrigText = txtTo.Text

        If intPos > 0 Then
            Dim size As Integer = 0
            For i = 1 To intPos
                strSearch = OrigText.Substring(intPos - i, 1)
                If strSearch = ";" Or strSearch = " " Or strSearch = "," Then
                    If strSearch = " " Then
                        size = i
                        Exit For
                    Else
                        Exit For
                    End If

                Else
                    strChk = strSearch & strChk
                End If
            Next

            ' A space that is not at the very start is checked further left. If the next character
            ' before it, skipping spaces, is a separator, the token counts as a new address and is
            ' kept; in the example above the ";" is found first, so "bo" is kept.
            If size > 0 And size < intPos Then 'if found " "
                'check next char before ' '
                Dim AlphaFound As Boolean = False
                Dim next1 As Boolean = False
                For i = size To intPos
                    strSearch = OrigText.Substring(intPos - i, 1)
                    If strSearch = ";" Or strSearch = "," Then
                        If AlphaFound = False Then
                            next1 = True
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                    If Not strSearch = " " Then
                        AlphaFound = True
                    End If
                Next
                ' A non-space character before the space means the token is a later word, as in
                ' "ab cd", so strChk is cleared and "cd" is not completed.
                If Not next1 And AlphaFound Then
                    strChk = ""
                End If
            End If

            ' With text after the caret, completion happens only when the next character is a
            ' space, semicolon or comma; typing inside a word gives no suggestion.
            If OrigText.Length > intPos Then
                If OrigText.Substring(intPos, 1) = " " Or OrigText.Substring(intPos, 1) = ";" Or OrigText.Substring(intPos, 1) = "," Then
                    strAddr = strChk
                Else
                    strAddr = ""
                End If
            Else
                strAddr = strChk
            End If
        End If


        ' With the caret at position 0 strAddr is never assigned, and Trim turns it into "", so
        ' the search below is skipped.
        strAddr = LCase(Trim(strAddr))
        If Not strAddr = "" Then
            cntDiff = strAddr.Length
            Dim i2 As Integer
            For i2 = 1 To EmailAddrArr.GetUpperBound(0)
                ' Only addresses strictly longer than the typed prefix qualify, so an exact match
                ' is not completed again and size is always at least 1.
                If cntDiff < EmailAddrArr(i2).Length Then
                    Dim tmpTxt As String = EmailAddrArr(i2).Substring(0, cntDiff)
                    tmpTxt = LCase(tmpTxt)
                    If strAddr = tmpTxt Then
                        Dim size As Integer
                        size = EmailAddrArr(i2).Length - cntDiff
                        strInsert = Microsoft.VisualBasic.Right(EmailAddrArr(i2), size)
                        Dim strSendback As String = OrigText.Insert(intPos, strInsert)
                        ' Set before the Text assignment, because that assignment raises
                        ' TextChanged again straight away.
                        InsertToTextbox = True
                        txtTo.Text = strSendback

                        txtTo.SelectionStart = intPos
                        If size > 0 Then 'highlight
                            txtTo.SelectionLength = size
                        End If
                        Exit For

                    End If
                End If
            Next
        End If


    End Sub


    ''' <summary>
    ''' Same completion as AutoFillTo, applied to txtCc and guarded by InsertCcTextbox; it shares
    ''' DeleteKey and EmailAddrArr with the other two boxes.
    ''' </summary>
    Private Sub AutoFillCc()
        On Error Resume Next
        Dim strChk As String = ""
        Dim arr() As String
        Dim cnt As Integer = 0
        Dim intPos, i As Integer
        Dim strSearch, strAddr As String
        Dim cntDiff As Integer
        Dim strInsert As String
        Dim OrigText As String

        If DeleteKey Then
            Exit Sub
        End If

        ' Consumes the TextChanged raised by this method's own write to txtCc.Text.
        If InsertCcTextbox Then
            InsertCcTextbox = False
            Exit Sub
        End If

        strChk = ""
        intPos = txtCc.SelectionStart 'current cursor
        OrigText = txtCc.Text

        If intPos > 0 Then
            Dim size As Integer = 0
            For i = 1 To intPos
                strSearch = OrigText.Substring(intPos - i, 1)
                If strSearch = ";" Or strSearch = " " Or strSearch = "," Then
                    If strSearch = " " Then
                        size = i
                        Exit For
                    Else
                        Exit For
                    End If
                Else
                    strChk = strSearch & strChk
                End If
            Next

            If size > 0 And size < intPos Then 'if found " "
                'check next char before ' '
                Dim AlphaFound As Boolean = False
                Dim next1 As Boolean = False
                For i = size To intPos
                    strSearch = OrigText.Substring(intPos - i, 1)
                    If strSearch = ";" Or strSearch = "," Then
                        If AlphaFound = False Then
                            next1 = True
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                    If Not strSearch = " " Then
                        AlphaFound = True
                    End If
                Next
                If Not next1 And AlphaFound Then
                    strChk = ""
                End If
            End If

            If OrigText.Length > intPos Then
                If OrigText.Substring(intPos, 1) = " " Or OrigText.Substring(intPos, 1) = ";" Or OrigText.Substring(intPos, 1) = "," Then
                    strAddr = strChk
                Else
                    strAddr = ""
                End If
            Else
                strAddr = strChk
            End If
        End If

        strAddr = LCase(Trim(strAddr))
        If Not strAddr = "" Then
            cntDiff = strAddr.Length
            Dim i2 As Integer
            For i2 = 1 To EmailAddrArr.GetUpperBound(0)
                If cntDiff < EmailAddrArr(i2).Length Then
                    Dim tmpTxt As String = EmailAddrArr(i2).Substring(0, cntDiff)
                    tmpTxt = LCase(tmpTxt)
                    If strAddr = tmpTxt Then
                        Dim size As Integer
                        size = EmailAddrArr(i2).Length - cntDiff
                        strInsert = Microsoft.VisualBasic.Right(EmailAddrArr(i2), size)
                        Dim strSendback As String = OrigText.Insert(intPos, strInsert)
                        InsertCcTextbox = True
                        txtCc.Text = strSendback
                        txtCc.SelectionStart = intPos
                        If size > 0 Then 'highlight
                            txtCc.SelectionLength = size
                        End If
                        Exit For

                    End If
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Same completion as AutoFillTo, applied to txtBcc and guarded by InsertBccTextbox.
    ''' </summary>
    Private Sub AutoFillBcc()
        On Error Resume Next
        Dim strChk As String = ""
        Dim arr() As String
        Dim cnt As Integer = 0
        Dim intPos, i As Integer
        Dim strSearch, strAddr As String
        Dim cntDiff As Integer
        Dim strInsert As String
        Dim OrigText As String

        If DeleteKey Then
            Exit Sub
        End If

        ' Consumes the TextChanged raised by this method's own write to txtBcc.Text.
        If InsertBccTextbox Then
            InsertBccTextbox = False
            Exit Sub
        End If

        strChk = ""
        intPos = txtBcc.SelectionStart 'current cursor
        OrigText = txtBcc.Text

        If intPos > 0 Then
            Dim size As Integer = 0
            For i = 1 To intPos
                strSearch = OrigText.Substring(intPos - i, 1)
                If strSearch = ";" Or strSearch = " " Or strSearch = "," Then
                    If strSearch = " " Then
                        size = i
                        Exit For
                    Else
                        Exit For
                    End If
                Else
                    strChk = strSearch & strChk
                End If
            Next

            If size > 0 And size < intPos Then 'if found " "
                'check next char before ' '
                Dim AlphaFound As Boolean = False
                Dim next1 As Boolean = False
                For i = size To intPos
                    strSearch = OrigText.Substring(intPos - i, 1)
                    If strSearch = ";" Or strSearch = "," Then
                        If AlphaFound = False Then
                            next1 = True
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                    If Not strSearch = " " Then
                        AlphaFound = True
                    End If
                Next
                If Not next1 And AlphaFound Then
                    strChk = ""
                End If
            End If

            If OrigText.Length > intPos Then
                If OrigText.Substring(intPos, 1) = " " Or OrigText.Substring(intPos, 1) = ";" Or OrigText.Substring(intPos, 1) = "," Then
                    strAddr = strChk
                Else
                    strAddr = ""
                End If
            Else
                strAddr = strChk
            End If
        End If

        strAddr = LCase(Trim(strAddr))
        If Not strAddr = "" Then
            cntDiff = strAddr.Length
            Dim i2 As Integer
            For i2 = 1 To EmailAddrArr.GetUpperBound(0)
                If cntDiff < EmailAddrArr(i2).Length Then
                    Dim tmpTxt As String = EmailAddrArr(i2).Substring(0, cntDiff)
                    tmpTxt = LCase(tmpTxt)
                    If strAddr = tmpTxt Then
                        Dim size As Integer
                        size = EmailAddrArr(i2).Length - cntDiff
                        strInsert = Microsoft.VisualBasic.Right(EmailAddrArr(i2), size)
                        Dim strSendback As String = OrigText.Insert(intPos, strInsert)
                        InsertBccTextbox = True
                        txtBcc.Text = strSendback
                        txtBcc.SelectionStart = intPos
                        If size > 0 Then 'highlight
                            txtBcc.SelectionLength = size
                        End If
                        Exit For

                    End If
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Completion runs on every text change, but only while g_AutoTypeEmail is on.
    ''' </summary>
    Private Sub txtTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTo.TextChanged
        On Error Resume Next
        If g_AutoTypeEmail Then
            AutoFillTo()
        End If

    End Sub

    Private Sub txtTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTo.KeyDown
        On Error Resume Next
        If g_AutoTypeEmail Then
            DeleteKey = False
            ' KeyDown fires before TextChanged, so the flag is already set when AutoFillTo checks
            ' it; any other key clears it again.
            If e.KeyData = Keys.Back Or e.KeyData = Keys.Delete Then
                DeleteKey = True
            End If
        End If
    End Sub

    Private Sub txtCc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCc.TextChanged
        On Error Resume Next
        If g_AutoTypeEmail Then
            AutoFillCc()
        End If
    End Sub

    Private Sub txtCc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCc.KeyDown
        On Error Resume Next
        If g_AutoTypeEmail Then
            DeleteKey = False
            If e.KeyData = Keys.Back Or e.KeyData = Keys.Delete Then
                DeleteKey = True
            End If
        End If
    End Sub

    Private Sub txtBcc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBcc.TextChanged
        On Error Resume Next
        If g_AutoTypeEmail Then
            AutoFillBcc()
        End If
    End Sub

    Private Sub txtBcc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBcc.KeyDown
        On Error Resume Next
        If g_AutoTypeEmail Then
            DeleteKey = False
            If e.KeyData = Keys.Back Or e.KeyData = Keys.Delete Then
                DeleteKey = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The global lists are cleared before the recipient dialog opens, so ToListUp merges only what
    ''' was picked this time.
    ''' </summary>
    Private Sub CallRecipient()
        On Error Resume Next
        szToList = ""
        szCCList = ""
        szBCCList = ""

        ' ShowDialog blocks until frmRecipient closes, which guarantees the lists are filled
        ' before ToListUp reads them.
        Dim frmrp As New frmRecipient
        frmrp.ShowDialog()
        ToListUp()

        txtSubject.Focus()
    End Sub

    Private Sub cmdTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTo.Click
        CallRecipient()
    End Sub

    ''' <summary>
    ''' Merges the recipient dialog's Bcc, Cc and To lists into their boxes: an empty box takes the
    ''' list as it is, otherwise one trailing separator is dropped and the list is appended after
    ''' ";".
    ''' </summary>
    Private Sub ToListUp()
        On Error Resume Next
        Dim tmpStr As String

        If Not szBCCList = "" Then
            If Trim(txtBcc.Text) = "" Then
                txtBcc.Text = szBCCList
            Else
                tmpStr = Trim(txtBcc.Text)
                If Microsoft.VisualBasic.Right(tmpStr, 1) = ";" Or Microsoft.VisualBasic.Right(tmpStr, 1) = "," Then
                    tmpStr = Microsoft.VisualBasic.Left(tmpStr, Len(tmpStr) - 1)
                End If
                txtBcc.Text = tmpStr & ";" & szBCCList
            End If
        End If

        If Not szCCList = "" Then
            If Trim(txtCc.Text) = "" Then
                txtCc.Text = szCCList
            Else
                tmpStr = Trim(txtCc.Text)
                If Microsoft.VisualBasic.Right(tmpStr, 1) = ";" Or Microsoft.VisualBasic.Right(tmpStr, 1) = "," Then
                    tmpStr = Microsoft.VisualBasic.Left(tmpStr, Len(tmpStr) - 1)
                End If
                txtCc.Text = tmpStr & ";" & szCCList
            End If
        End If

        '*****************************************************************
        If Not szToList = "" Then
            If Trim(txtTo.Text) = "" Then
                txtTo.Text = szToList
            Else
                tmpStr = Trim(txtTo.Text)
                If Microsoft.VisualBasic.Right(tmpStr, 1) = ";" Or Microsoft.VisualBasic.Right(tmpStr, 1) = "," Then
                    tmpStr = Microsoft.VisualBasic.Left(tmpStr, Len(tmpStr) - 1)
                End If
                txtTo.Text = tmpStr & ";" & szToList
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Cc and Bcc buttons open the same dialog as the To button; the dialog decides which of
    ''' the three lists each address goes to.
    ''' </summary>
    Private Sub cmdCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCC.Click
        CallRecipient()
    End Sub

    Private Sub cmdBcc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBcc.Click
        CallRecipient()
    End Sub

    Private Sub mnuSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSend.Click
        SendMail()
    End Sub

    Private Sub mnuAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAttach.Click
        cmdAdd_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        SaveToDrafts()
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        m_htmlDoc.execCommand("PRINT", False, Nothing)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces each caption, tooltip and menu text only when its localized string is non-blank, so
    ''' the text set at design time is the fallback.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next
        If Trim(LoadAString(140)) <> "" Then Me.Text = LoadAString(140) ':::: EMailEntryForm
        If Trim(LoadAString(107)) <> "" Then TBButtonSend.Text = LoadAString(107) ':::: Send
        If Trim(LoadAString(134)) <> "" Then TBButtonAttach.Text = LoadAString(134) ':::: Attach
        If Trim(LoadAString(135)) <> "" Then TBButtonSave.Text = LoadAString(135) ':::: Save
        If Trim(LoadAString(128)) <> "" Then TBButtonPrint.Text = LoadAString(128) ':::: Print
        If Trim(LoadAString(120)) <> "" Then TBButtonSend.ToolTipText = LoadAString(120) ':::: Send Mail
        If Trim(LoadAString(125)) <> "" Then TBButtonAttach.ToolTipText = LoadAString(125) ':::: Attach
        If Trim(LoadAString(127)) <> "" Then TBButtonSave.ToolTipText = LoadAString(127) ':::: Save in Drafts
        If Trim(LoadAString(128)) <> "" Then TBButtonPrint.ToolTipText = LoadAString(128) ':::: Print

        If Trim(LoadAString(175)) <> "" Then mnuSend.Text = LoadAString(175) 'Send &Mail
        If Trim(LoadAString(188)) <> "" Then mnuAttach.Text = LoadAString(188) '&Attach
        If Trim(LoadAString(183)) <> "" Then mnuSave.Text = LoadAString(183) 'Sa&ve
        If Trim(LoadAString(184)) <> "" Then mnuPrint.Text = LoadAString(184) '&Print
        If Trim(LoadAString(105)) <> "" Then mnuExit.Text = LoadAString(105) 'E&xit

        If Trim(LoadAString(136)) <> "" Then cmdTo.Text = LoadAString(136) '&To
        If Trim(LoadAString(137)) <> "" Then cmdCC.Text = LoadAString(137) '&Cc
        If Trim(LoadAString(138)) <> "" Then cmdBcc.Text = LoadAString(138) '&Bcc
        If Trim(LoadAString(164)) <> "" Then lblSubject.Text = LoadAString(164) & " :" 'Subject

        If Trim(LoadAString(167)) <> "" Then lblAttachment.Text = LoadAString(167) & " :" 'Attachments
        If Trim(LoadAString(261)) <> "" Then cmdAdd.Text = LoadAString(261) '&Add
        If Trim(LoadAString(235)) <> "" Then cmdRemoveAttach.Text = LoadAString(235) '&Remove

        '********* SAVING ***********************
        If Trim(LoadAString(815)) <> "" Then lblSaving.Text = LoadAString(815) & " ..."
        If Trim(LoadAString(822)) <> "" Then btnP.Text = LoadAString(822)

        ' Language ids "0804" and "0404" get the size-9 font on the recipient buttons and
        ' attachment controls; every other id gets size 8.
        Select Case szLangid
            Case "0804", "0404"
                cmdTo.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdCC.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdBcc.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lblSubject.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lblAttachment.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdAdd.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdRemoveAttach.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)

            Case Else
                cmdTo.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdCC.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdBcc.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lblSubject.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lblAttachment.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdAdd.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdRemoveAttach.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select

    End Sub

    ''' <summary>
    ''' Shrinks the window to fit the primary screen, keeping a 30-pixel margin at the bottom, and
    ''' repositions it only when it was shrunk. The shrunk dimension always ends at 0; the other is
    ''' centred.
    ''' </summary>
    Private Sub FormResize()
        On Error Resume Next
        Dim h As Integer
        Dim w As Integer
        Dim dif As Integer
        Dim ScreenHeight As Long
        Dim ScreenWidth As Long
        Dim NewSize As Boolean = False

        h = Me.Height
        w = Me.Width

        ScreenHeight = Screen.PrimaryScreen.Bounds.Height
        ScreenWidth = Screen.PrimaryScreen.Bounds.Width

        NewSize = False

        ' Example: on a screen 768 high, a window 900 high becomes 738.
        If h > ScreenHeight - 30 Then
            Me.Height = ScreenHeight - 30
            NewSize = True
        End If

        If w > ScreenWidth Then
            Me.Width = ScreenWidth
            NewSize = True
        End If

        If NewSize Then
            ' After shrinking, dif is 768 - 738 - 30 = 0, so Top becomes 0; only an unshrunk
            ' height gives a positive dif and a centred Top.
            dif = ScreenHeight - Me.Height - 30
            If dif > 1 Then
                ' dif / 2 is a Double that is rounded on assignment to Top, so an odd dif such as
                ' 225 gives 112, because .5 rounds to the even number.
                Me.Top = dif / 2
            Else
                Me.Top = 0
            End If

            dif = ScreenWidth - Me.Width
            If dif > 1 Then
                Me.Left = dif / 2
            Else
                Me.Left = 0
            End If

        End If
    End Sub

    Private Sub LVAttach_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVAttach.KeyDown
        On Error Resume Next
        ' Key code 46 on the attachment list removes the selected rows through the Remove button's
        ' handler.
        If e.KeyCode = 46 Then
            cmdRemoveAttach_Click(Nothing, Nothing)
        Else
        End If
    End Sub

#Region " Drog/Drop Attachment "

    ''' <summary>
    ''' Adds each dropped file to LVAttach in the same two-column form as cmdAdd_Click: the file
    ''' name, then the full path.
    ''' </summary>
    Private Sub LVAttach_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVAttach.DragDrop
        Dim nPos As Integer
        On Error Resume Next
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim sFiles() As String = e.Data.GetData(DataFormats.FileDrop)
            Dim sFile As String
            Dim item As ListViewItem
            Dim i As Integer
            item = New ListViewItem
            Application.DoEvents()
            For i = 0 To sFiles.Length - 1
                sFile = sFiles(i)
                ' Anything from the first NUL character onward is cut off the dropped path before
                ' it is used.
                nPos = InStr(1, sFile, Chr(0), 1)
                If nPos > 0 Then sFile = Microsoft.VisualBasic.Left(sFile, nPos - 1)
                Dim newitem As New ListViewItem
                newitem.Text = IO.Path.GetFileName(sFile)
                newitem.SubItems.Add(sFile)

                LVAttach.Items.Add(newitem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect; any other data keeps the default effect, so it cannot
    ''' be dropped.
    ''' </summary>
    Private Sub LVAttach_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVAttach.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

#End Region

    Private Sub frmMail_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

    Private Sub CancelRunProgressBar()
        PanelSaving.Visible = False
    End Sub

    ''' <summary>
    ''' Centres the saving panel horizontally. DoEvents lets the panel paint before the caller's
    ''' synchronous work starts.
    ''' </summary>
    Private Sub CallRunProgressBar()
        On Error Resume Next
        PanelSaving.Left = (Me.Width - PanelSaving.Width) / 2
        PanelSaving.Visible = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Moves LabelProgressBar one pixel every 100 ms, wrapping back to 1 past the panel width; it
    ''' stops when bCancelProgressBar is True or after the loop count runs out. DoEvents keeps the
    ''' window responsive between steps.
    ''' </summary>
    Private Sub RunProgressBar()
        On Error Resume Next
        Dim locX As Integer = 1
        Dim i As Integer
        LabelProgressBar.Left = 1
        For i = 1 To 10000000
            If bCancelProgressBar Then Exit For
            Application.DoEvents()
            Thread.Sleep(100)

            locX = locX + 1
            If locX > PanelProgressBar.Width Then
                locX = 1
            End If
            LabelProgressBar.Left = locX
        Next
    End Sub

End Class
