' Lets the user edit mail signature settings: a flag to add the signature to all outgoing mail, a
' flag for replies and forwards, the signature text, and a font name for it. On load, each setting
' comes from its own small file under UserFolder. The files sit in a subfolder named by
' AccntName_Sig when that name is non-blank, and the file ending in Tp is preferred over the plain
' one. OK copies the control values into the tmp_ globals, writes them to the Tp files in the same
' folder and closes. Cancel closes without writing anything. AccntName_Sig must be assigned before
' the form loads, because Load picks the folder from it.
Option Strict Off
Option Explicit On

Public Class frmSignature
    ''' <summary>
    ''' When this trims to non-blank, both Load and OK use the subfolder UserFolder\AccntName_Sig.
    ''' When it is blank, they use the files directly in UserFolder.
    ''' </summary>
    Public AccntName_Sig As String = ""

    ''' <summary>
    ''' Fills lstFont from a fixed list whose item 0 is a prompt rather than a font. Other code
    ''' depends on that slot: the selection handler ignores it, Load's font search starts at index
    ''' 1, and OK saves an empty font when it is chosen. Load calls this once; calling it again
    ''' would append duplicate entries.
    ''' </summary>
    Protected Sub InitFonts()
        Dim fonts() As String = {"Choose Font Style ...", "Allegro BT", "Arial", _
        "Arial Baltic", "Arial Black", "Arial CE", "Arial CYR", "Arial Greek", _
        "Arial Narrow", "Arial TUR", "AvantGarde Bk BT", "BankGothic Md BT", _
        "Basemic", "Basemic Symbol", "Basemic Times", "Batang", "BatangChe", _
        "Benguiat Bk BT", "BernhardFashion BT", "BernhardMod BT", "Book Antiqua", _
        "Bookman Old Style", "Bremen Bd BT", "Century Gothic", "Charlesworth", _
        "Comic Sans MS", "CommonBullets", "CopprplGoth Bd BT", "Courier", _
        "Courier New", "Courier New Baltic", "Courier New CE", "Courier New CYR", _
        "Courier New Greek", "Courier New TUR", "Dauphin", "Dotum", "DotumChe", _
        "Dungeon", "English111 Vivace BT", "Estrangelo Edessa", "Fixedsys", _
        "Franklin Gothic Medium", "Futura Lt BT", "Futura Md BT", "Futura XBlk BT", _
        "FuturaBlack BT", "Garamond", "Gautami", "Georgia", "GoudyHandtooled BT", _
        "GoudyOlSt BT", "Gulim", "GulimChe", "Gungsuh", "GungsuhChe", _
        "Haettenschweiler", "Humanst521 BT", "Impact", "Kabel Bk BT", _
        "Kabel Ult BT", "Kingsoft Phonetic Plain", "Latha", "Lithograph", _
        "LithographLight", "Lucida Console", "Lucida Sans Unicode", "Mangal", _
        "Marlett", "Microsoft Sans Serif", "MingLiU", "Modern", "Monotype Corsiva", _
        "MS Gothic", "MS Mincho", "MS Outlook", "MS PGothic", "MS PMincho", _
        "MS Sans Serif", "MS Serif", "MS UI Gothic", "MT Extra", "MV Boli", _
        "Myriad Condensed Web", "Myriad Web", "OzHandicraft BT", _
        "Palatino Linotype", "PMingLiU", "PosterBodoni BT", "Raavi", "Roman", _
        "Script", "Serifa BT", "Serifa Th BT", "Shruti", "Small Fonts", _
        "Souvenir Lt BT", "Staccato222 BT", "Swiss911 XCm BT", "Sylfaen", _
        "Symbol", "System", "Tahoma", "Terminal", "Times New Roman", _
        "Times New Roman Baltic", "Times New Roman CE", "Times New Roman CYR", _
        "Times New Roman Greek", "Times New Roman TUR", "Trebuchet MS", "Tunga", _
        "TypoUpright BT", "Verdana", "VisualUI", "Webdings", "Wingdings", _
        "Wingdings 2", "Wingdings 3", "WP Arabic Sihafa", "WP ArabicScript Sihafa", _
        "WP BoxDrawing", "WP CyrillicA", "WP CyrillicB", "WP Greek Century", _
        "WP Greek Courier", "WP Greek Helve", "WP Hebrew David", "WP IconicSymbolsA", _
        "WP IconicSymbolsB", "WP Japanese", "WP MathA", "WP MathB", _
        "WP MathExtendedA", "WP MathExtendedB", "WP MultinationalA Courier", _
        "WP MultinationalA Helve", "WP MultinationalA Roman", _
        "WP MultinationalB Courier", "WP MultinationalB Helve", _
        "WP MultinationalB Roman", "WP Phonetic", "WP TypographicSymbols", _
        "WST_Czec", "WST_Engl", "WST_Fren", "WST_Germ", "WST_Ital", "WST_Span", _
        "WST_Swed", "ZapfEllipt BT", "Zurich Ex BT"}

        Dim i As Integer

        ' Items are added in array order, so each list index equals the array position, with the
        ' prompt at 0.
        For i = 0 To fonts.Length - 1
            lstFont.Items.Add(fonts(i))
        Next
    End Sub
    ''' <summary>
    ''' Captions are set first. The font list is filled before any saved font is read, because
    ''' matching the saved name needs the list populated. Everything after that is inside one Try,
    ''' so a failed file read shows a message box and leaves the remaining controls at their
    ''' designer values.
    ''' </summary>
    Private Sub frmSignature_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()

        InitFonts()
        ' FONT_STRING stays empty when neither font file exists, which later skips the font search
        ' and falls back to the prompt.
        Dim FONT_STRING As String = "" : Dim i As Integer

        Try

            ' Account case: every path below adds AccntName_Sig as a subfolder. The Else branch
            ' repeats the same four reads at the UserFolder root.
            If Trim(AccntName_Sig) <> "" Then
                ' For each setting, the Tp file wins and the plain file is read only when the Tp
                ' file is absent. OK only writes Tp files, so after the first save here the plain
                ' files are no longer consulted.
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "AddSigTp" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "AddSigTp" & g_DataFileExtension)
                    ' Only the first line is read. On an empty file ReadLine returns Nothing,
                    ' which Trim turns into an empty string, so the box ends up unchecked.
                    Dim File_Line As String = File_Reader.ReadLine()
                    File_Reader.Close()

                    ' Only an exact "1" after trimming checks the box. For example " 1 " checks
                    ' it, while "0", "true" or an empty file uncheck it.
                    If Trim(File_Line) = "1" Then
                        Me.chkAddSigAll.Checked = True
                    Else
                        Me.chkAddSigAll.Checked = False
                    End If
                ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "AddSig" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "AddSig" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadLine()
                    File_Reader.Close()

                    If Trim(File_Line) = "1" Then
                        Me.chkAddSigAll.Checked = True
                    Else
                        Me.chkAddSigAll.Checked = False
                    End If
                End If

                ' The replies and forwards flag follows the same Tp-then-plain order and the same
                ' "1" test, but sets chkDunAddReply.
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "NoSigReplyTp" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "NoSigReplyTp" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadLine()
                    File_Reader.Close()

                    If Trim(File_Line) = "1" Then
                        Me.chkDunAddReply.Checked = True
                    Else
                        Me.chkDunAddReply.Checked = False
                    End If
                ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "NoSigReply" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "NoSigReply" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadLine()
                    File_Reader.Close()

                    If Trim(File_Line) = "1" Then
                        Me.chkDunAddReply.Checked = True
                    Else
                        Me.chkDunAddReply.Checked = False
                    End If
                End If

                ' The signature text is loaded with the same Tp-then-plain preference. If neither
                ' file exists, txtSignature keeps its designer text.
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigTp" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigTp" & g_DataFileExtension)
                    ' ReadToEnd keeps a multi-line signature intact, line breaks included, unlike
                    ' the single-line flag files.
                    Dim File_Line As String = File_Reader.ReadToEnd()
                    File_Reader.Close()

                    Me.txtSignature.Text = File_Line
                ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "Sig" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "Sig" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadToEnd()
                    File_Reader.Close()

                    Me.txtSignature.Text = File_Line
                End If

                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigFontTp" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigFontTp" & g_DataFileExtension)
                    ' Only the first line is taken as the font name. OK writes it with WriteLine,
                    ' so the trailing newline is dropped here.
                    FONT_STRING = File_Reader.ReadLine()
                    File_Reader.Close()
                ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigFont" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigFont" & g_DataFileExtension)
                    FONT_STRING = File_Reader.ReadLine()
                    File_Reader.Close()
                End If
            Else
                ' Root-folder variant of the add-signature flag: same Tp preference and same "1"
                ' test, without the account subfolder.
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & "AddSigTp" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & "AddSigTp" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadLine()
                    File_Reader.Close()

                    If Trim(File_Line) = "1" Then
                        Me.chkAddSigAll.Checked = True
                    Else
                        Me.chkAddSigAll.Checked = False
                    End If
                ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & "AddSig" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & "AddSig" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadLine()
                    File_Reader.Close()

                    If Trim(File_Line) = "1" Then
                        Me.chkAddSigAll.Checked = True
                    Else
                        Me.chkAddSigAll.Checked = False
                    End If
                End If

                ' Root-folder variant of the reply flag read.
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & "NoSigReplyTp" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & "NoSigReplyTp" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadLine()
                    File_Reader.Close()

                    If Trim(File_Line) = "1" Then
                        Me.chkDunAddReply.Checked = True
                    Else
                        Me.chkDunAddReply.Checked = False
                    End If
                ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & "NoSigReply" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & "NoSigReply" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadLine()
                    File_Reader.Close()

                    If Trim(File_Line) = "1" Then
                        Me.chkDunAddReply.Checked = True
                    Else
                        Me.chkDunAddReply.Checked = False
                    End If
                End If

                ' Root-folder variant of the signature text read, again whole-file.
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & "SigTp" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & "SigTp" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadToEnd()
                    File_Reader.Close()

                    Me.txtSignature.Text = File_Line
                ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & "Sig" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & "Sig" & g_DataFileExtension)
                    Dim File_Line As String = File_Reader.ReadToEnd()
                    File_Reader.Close()

                    Me.txtSignature.Text = File_Line
                End If

                ' Root-folder variant of the font name read, again first line only.
                If FileExists(Application.StartupPath & "\" & UserFolder & "\" & "SigFontTp" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & "SigFontTp" & g_DataFileExtension)
                    FONT_STRING = File_Reader.ReadLine()
                    File_Reader.Close()
                ElseIf FileExists(Application.StartupPath & "\" & UserFolder & "\" & "SigFont" & g_DataFileExtension) Then
                    Dim File_Reader As System.IO.StreamReader
                    File_Reader = New System.IO.StreamReader(Application.StartupPath & "\" & UserFolder & "\" & "SigFont" & g_DataFileExtension)
                    FONT_STRING = File_Reader.ReadLine()
                    File_Reader.Close()
                End If
            End If

            ' Setting Checked to a value it already has raises no CheckedChanged event. So the
            ' enabled state of the reply box is set explicitly here to match the loaded flag
            ' rather than relying on the handler.
            If Me.chkAddSigAll.Checked = False Then Me.chkDunAddReply.Enabled = False

            ' A blank or whitespace-only saved font skips the search entirely.
            If Trim(FONT_STRING) <> "" Then
                ' Starts at 1 so the prompt at index 0 can never match. Both sides are lower-cased
                ' and the saved name is trimmed, so a saved "  arial " selects "Arial". The first
                ' match wins and ends the loop.
                For i = 1 To lstFont.Items.Count - 1

                    Select Case LCase(Trim(FONT_STRING))
                        ' lstFont.Items(i) is an Object; with Option Strict Off it is converted to
                        ' a string for LCase at run time.
                        Case LCase(lstFont.Items(i))
                            ' Changing SelectedIndex raises SelectedIndexChanged, which applies
                            ' the matched font to txtSignature.
                            lstFont.SelectedIndex = i

                            Exit For
                    End Select
                Next
            End If

            ' If no saved font matched, nothing is selected and the prompt is shown instead. The
            ' selection handler returns early on the prompt, so txtSignature keeps its current
            ' font.
            If lstFont.Text = "" Then lstFont.SelectedIndex = 0
        Catch ex As Exception
            ' Any exception from the reads above lands here. The form stays open with whatever
            ' settings were applied before the failure.
            MsgBox(ex.Message.ToString(), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "frmSignature-Load")
        End Try
    End Sub
    ''' <summary>
    ''' Applies the selected font name at size 8 to the signature box. On Error Resume Next makes
    ''' any failure while building or assigning the font silently leave the old font.
    ''' </summary>
    Private Sub lstFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFont.SelectedIndexChanged
        On Error Resume Next

        ' Selecting the prompt changes nothing. The String-to-Object comparison relies on Option
        ' Strict Off.
        If lstFont.Text = lstFont.Items(0) Then Exit Sub

        If Not (Me.txtSignature Is Nothing) Then
            ' CInt("8") yields a point size of 8. Only the face changes with the selection, never
            ' the size.
            Me.txtSignature.Font = New Font(lstFont.Text, CInt("8"))
        End If
    End Sub
    ''' <summary>
    ''' Keeps the reply box enabled only while the add-to-all box is checked. Disabling it does not
    ''' clear its Checked value, so OK still saves whatever it holds.
    ''' </summary>
    Private Sub chkAddSigAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAddSigAll.CheckedChanged
        On Error Resume Next

        If Me.chkAddSigAll.Checked = False Then
            Me.chkDunAddReply.Enabled = False
        Else
            Me.chkDunAddReply.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Sets the tmp_ globals from the controls first. It then overwrites four Tp files in the same
    ''' folder Load reads from, and closes only after all writes succeed. If a write throws, the
    ''' globals are already updated and any earlier files are already written. The message box then
    ''' leaves the form open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            If chkAddSigAll.Checked Then
                ' Checked maps to 1 and unchecked to 0. The reply flag below uses the same
                ' encoding.
                tmp_AddSignature = 1
            Else
                tmp_AddSignature = 0
            End If

            If chkDunAddReply.Checked Then
                tmp_NoSigReply = 1
            Else
                tmp_NoSigReply = 0
            End If

            ' The signature text goes into the global exactly as typed, and is reused below as the
            ' file contents.
            tmp_Signatures = Me.txtSignature.Text

            ' Same folder choice as Load: the account subfolder when AccntName_Sig is non-blank,
            ' otherwise the UserFolder root.
            If Trim(AccntName_Sig) <> "" Then
                'Add signature to all outgoing mails
                Dim FILE_LINE As String
                If chkAddSigAll.Checked Then
                    FILE_LINE = "1"
                Else
                    FILE_LINE = "0"
                End If

                Dim File_Writer As System.IO.StreamWriter
                ' The False argument overwrites rather than appends. A bare "1" or "0" is written
                ' with no newline, which Load's trimmed first-line read accepts.
                File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "AddSigTp" & g_DataFileExtension, False)
                File_Writer.Write(FILE_LINE)
                File_Writer.Close()

                'Don't add signatures to Replies and Forwards
                If chkDunAddReply.Checked Then
                    FILE_LINE = "1"
                Else
                    FILE_LINE = "0"
                End If

                ' Replies and forwards flag, encoded the same way and saved to its own Tp file.
                File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "NoSigReplyTp" & g_DataFileExtension, False)
                File_Writer.Write(FILE_LINE)
                File_Writer.Close()

                ' Write rather than WriteLine, so the text round-trips exactly through ReadToEnd
                ' on the next load, including any trailing line breaks the user typed.
                File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigTp" & g_DataFileExtension, False)
                File_Writer.Write(tmp_Signatures)
                File_Writer.Close()

                ' The prompt or a blank text saves an empty line. On the next load that trims to
                ' empty, skips the search and reselects the prompt.
                If lstFont.Text = lstFont.Items(0) Or Trim(lstFont.Text) = "" Then
                    File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigFontTp" & g_DataFileExtension, False)
                    File_Writer.WriteLine("")
                    File_Writer.Close()
                Else
                    File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & AccntName_Sig & "\" & "SigFontTp" & g_DataFileExtension, False)
                    ' The visible font name is stored. Load matches it back case-insensitively
                    ' against the list.
                    File_Writer.WriteLine(lstFont.Text)
                    File_Writer.Close()
                End If
            Else
                'Add signature to all outgoing mails
                Dim FILE_LINE As String
                ' Root-folder branch: the same four writes as the account branch, without the
                ' account subfolder.
                If chkAddSigAll.Checked Then
                    FILE_LINE = "1"
                Else
                    FILE_LINE = "0"
                End If

                Dim File_Writer As System.IO.StreamWriter
                ' Overwrites the root add-signature flag with a bare "1" or "0".
                File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & "AddSigTp" & g_DataFileExtension, False)
                File_Writer.Write(FILE_LINE)
                File_Writer.Close()

                'Don't add signatures to Replies and Forwards
                If chkDunAddReply.Checked Then
                    FILE_LINE = "1"
                Else
                    FILE_LINE = "0"
                End If

                ' Overwrites the root reply flag in the same encoding.
                File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & "NoSigReplyTp" & g_DataFileExtension, False)
                File_Writer.Write(FILE_LINE)
                File_Writer.Close()

                ' The root signature text is written exactly as typed, matching the whole-file
                ' read at load.
                File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & "SigTp" & g_DataFileExtension, False)
                File_Writer.Write(tmp_Signatures)
                File_Writer.Close()

                ' Same rule as the account branch: the prompt or a blank saves an empty font line.
                If lstFont.Text = lstFont.Items(0) Or Trim(lstFont.Text) = "" Then
                    File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & "SigFontTp" & g_DataFileExtension, False)
                    File_Writer.WriteLine("")
                    File_Writer.Close()
                Else
                    File_Writer = New System.IO.StreamWriter(Application.StartupPath & "\" & UserFolder & "\" & "SigFontTp" & g_DataFileExtension, False)
                    File_Writer.WriteLine(lstFont.Text)
                    File_Writer.Close()
                End If
            End If

            ' Reached only after every write above has succeeded.
            Me.Close()
        Catch ex As Exception
            ' The form stays open, so the user can retry OK or cancel.
            MsgBox(ex.Message.ToString(), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "frmSignature-OK")
        End Try
    End Sub
    ''' <summary>
    ''' Discards edits: neither the tmp_ globals nor any file is touched.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Replaces control captions with strings from LoadAString, keeping the designer text wherever
    ''' a string trims to blank. On Error Resume Next lets the later steps run even if one lookup or
    ''' assignment fails.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next

        ' String 168 serves as the window title, the group box caption and the label text alike.
        If Trim(LoadAString(168)) <> "" Then Me.Text = LoadAString(168)
        If Trim(LoadAString(168)) <> "" Then GroupBox1.Text = LoadAString(168)
        If Trim(LoadAString(168)) <> "" Then Me.lbSignatures.Text = LoadAString(168)
        If Trim(LoadAString(169)) <> "" Then Me.chkAddSigAll.Text = LoadAString(169)
        If Trim(LoadAString(170)) <> "" Then Me.chkDunAddReply.Text = LoadAString(170)


        ' Button captions come from strings 144 and 143, each applied only when non-blank.
        If Trim(LoadAString(144)) <> "" Then Me.cmdCancel.Text = LoadAString(144)

        If Trim(LoadAString(143)) <> "" Then Me.cmdOK.Text = LoadAString(143)


        ' The two language ids listed get size-9 fonts on the captioned controls, and every other
        ' id gets size 8. txtSignature is not touched here, so its font stays under lstFont's
        ' control.
        Select Case szLangid

            Case "0804", "0404"
                GroupBox1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbSignatures.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.chkAddSigAll.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.chkDunAddReply.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)

            Case Else
                GroupBox1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbSignatures.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.chkAddSigAll.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.chkDunAddReply.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select
    End Sub
End Class
