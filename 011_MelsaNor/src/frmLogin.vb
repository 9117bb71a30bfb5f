Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Imports System.IO.Directory
Imports System.IO.DirectoryInfo

''' <summary>
''' Login form that guards the program with a passphrase whose digest is kept in the bp data file in
''' the base directory. When that file is missing the form offers only passphrase creation. When it
''' exists, the form checks the typed passphrase and opens the main form, changes the passphrase and
''' re-encrypts the user's files, or replaces the passphrase and erases the user folder.
''' </summary>
Public Class frmLogin
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to 1 when no passphrase file exists and only the create tab is usable, and to 0
    ''' otherwise; in this form it is only assigned, never read.
    ''' </summary>
    Private nOpt As Integer
    ''' <summary>
    ''' Prefix joined to every trimmed passphrase before hashing and before it is passed on as
    ''' mypass or g_Password, so it must hold the value the stored digest and the encrypted files
    ''' were made with.
    ''' </summary>
    Public SECERT_KEY As String = "SECRET_SALT_PLACEHOLDER"

    ''' <summary>
    ''' Captions are loaded before the mode is chosen. A missing bp file shows the create tab with
    ''' the change tab disabled, and an existing one shows the login panel.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadCaption()

        If FileExists(AppDomain.CurrentDomain.BaseDirectory & "\" & "bp" & g_DataFileExtension) = False Then
            MsgBox(LoadAString(571), MsgBoxStyle.Information, LoadAString(320))
            tabControl1.Visible = True
            Panel1.Visible = False
            nOpt = 1
            tabControl1.TabPages(0).Enabled = False
            tabControl1.SelectedTab = tabControl1.TabPages(1)
        Else
            tabControl1.Visible = False
            Panel1.Visible = True
            nOpt = 0
        End If
    End Sub
    ''' <summary>
    ''' Each caption is replaced only when its resource string is not blank, so the designer text
    ''' remains as the fallback; ids 144, 197, 575 and 576 are shared by matching controls on both
    ''' tabs.
    ''' </summary>
    Private Sub LoadCaption()
        'load the caption from resource
        Try
            If Trim(g_OEMProgramName) <> "" Then
                Me.Text = g_OEMProgramName
            End If
            If Trim(LoadAString(321)) <> "" Then
                tabControl1.Controls.Item(0).Text = LoadAString(321)
            End If

            If Trim(LoadAString(573)) <> "" Then
                lbpass.Text = LoadAString(573)
            End If
            If Trim(LoadAString(574)) <> "" Then
                Command1.Text = LoadAString(574)
            End If
            If Trim(LoadAString(575)) <> "" Then
                lbpass0.Text = LoadAString(575)
            End If
            If Trim(LoadAString(576)) <> "" Then
                lbpass1.Text = LoadAString(576)
            End If
            If Trim(LoadAString(143)) <> "" Then
                cmdOK.Text = LoadAString(143)
            End If
            If Trim(LoadAString(197)) <> "" Then
                cmdApply.Text = LoadAString(197)
            End If
            If Trim(LoadAString(144)) <> "" Then
                cmdCancel.Text = LoadAString(144)
            End If
            If Trim(LoadAString(144)) <> "" Then
                cmdCancel1.Text = LoadAString(144)
            End If
            If Trim(LoadAString(197)) <> "" Then
                cmdApply2.Text = LoadAString(197)
            End If
            If Trim(LoadAString(144)) <> "" Then
                cmdCancel2.Text = LoadAString(144)
            End If
            If Trim(LoadAString(577)) <> "" Then
                lbPass2.Text = LoadAString(577)
            End If
            If Trim(LoadAString(575)) <> "" Then
                lbPass3.Text = LoadAString(575)
            End If
            If Trim(LoadAString(576)) <> "" Then
                lbPass4.Text = LoadAString(576)
            End If

            ' ReDim to -1 gives a zero-length array, so UBound is -1 in SetFont and its bold loop
            ' runs zero times: no control is made bold.
            Dim szExclude() As String
            ReDim szExclude(-1)

            'form
            Select Case szLangid
                ' Language ids 0804 and 0404 get the 9-point size; every other id gets the 8-point
                ' size.
                Case "0804", "0404"
                    SetFont(Me, DEFAULT_FONTSIZE_9, szExclude)
                Case Else
                    SetFont(Me, DEFAULT_FONTSIZE_8, szExclude)
            End Select

        Catch ex As Exception
            ' A failure here only shows the message with the form name as caption; the form still
            ' loads with whatever captions were already set.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "frmLogin")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, not just the first, so focus returns to the create box or the
    ''' login box each time the form comes to the front; any exception is ignored.
    ''' </summary>
    Private Sub frmLogin_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            If FileExists(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension) = False Then
                txtpass0.Focus()
            Else
                txtpass.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' With changePass True, account.stp and each subfolder's logonsmtp.stp are decrypted with
    ''' CurrentPass_In and re-encrypted with NewPass_In, then encrypted zip archives one level
    ''' deeper are rebuilt. With False, the whole user folder is deleted. On Error Resume Next means
    ''' no failure ever reaches the caller.
    ''' </summary>
    Private Sub PassChangeMaintain(ByVal changePass As Boolean, ByVal NewPass_In As String, Optional ByVal CurrentPass_In As String = "")
        On Error Resume Next

        If changePass = True Then
            Dim NewPass As String
            Dim CurrentPass As String
            Dim strTempName As String
            Dim MailServerFi As String
            Dim MailServerDeStp As String

            Dim MyEncDecS As New clsEncDecString
            Dim UserEmailAttZip As String

            'encrypt 1 file - account.stp - maintain account settings
            MailServerFi = System.Windows.Forms.Application.StartupPath() & "\" & UserFolder & "\account.stp"
            MailServerDeStp = System.Windows.Forms.Application.StartupPath() & "\" & UserFolder & "\account.ini"
            'Delete decrypted file
            If FileExists(MailServerFi) Then
                If FileExists(MailServerDeStp) Then
                    System.IO.File.Delete(MailServerDeStp)
                End If
                MyEncDecS.DecryptFile128Bit(MailServerFi, MailServerDeStp, CurrentPass_In)
                If FileExists(MailServerDeStp) Then
                    If FileExists(MailServerFi) Then
                        System.IO.File.Delete(MailServerFi)
                    End If
                    MyEncDecS.EncryptFile128Bit(MailServerDeStp, MailServerFi, NewPass_In)
                    ' Only a whole .stp (always longer than its plain text) lets the plain file go.
                    Dim bEncrypted As Boolean = False
                    bEncrypted = FileExists(MailServerFi) AndAlso FileLen(MailServerFi) > FileLen(MailServerDeStp)
                    If bEncrypted Then System.IO.File.Delete(MailServerDeStp)
                End If
            End If

            'display message description
            If Trim(LoadAString(750)) <> "" Then
                lbConvert.Text = LoadAString(750) & " ..."
            Else
                lbConvert.Text = "Please wait. Converting encrypted files ..."
            End If

            'encrypt all files
            Panel4.Top = tabControl1.Top
            Panel4.Left = tabControl1.Left
            Panel4.Height = tabControl1.Height
            Panel4.Width = tabControl1.Width
            Panel4.Visible = True
            Application.DoEvents()

            ' The zip archives use the bare text-box passphrases, while the .stp files use the
            ' prefixed strings passed in as arguments.
            CurrentPass = txtPass2.Text
            NewPass = txtPass3.Text

            'progress bar
            Dim nProg As Integer = 0
            Const itemSteps As Integer = 1
            Dim nLeft As Integer = 1
            PanelProgressBar.Visible = True
            LabelProgressBar.Left = 1

            ' Only direct subfolders of the user folder are read for logonsmtp.stp; archives are
            ' searched one level below each of those.
            Dim di As New System.IO.DirectoryInfo(System.Windows.Forms.Application.StartupPath() & "\" & UserFolder & "\")
            For Each diA1 As System.IO.DirectoryInfo In di.GetDirectories
                Application.DoEvents()

                'encrypt logonsmtp.stp file
                strTempName = System.Windows.Forms.Application.StartupPath() & "\" & UserFolder & "\" & diA1.Name & "\logonsmtp.stp"
                'Delete decrypted file
                If FileExists(strTempName) Then
                    MailServerFi = strTempName
                    MailServerDeStp = System.Windows.Forms.Application.StartupPath() & "\" & UserFolder & "\" & diA1.Name & "\logonsmtp.ini"
                    If FileExists(MailServerDeStp) Then
                        System.IO.File.Delete(MailServerDeStp)
                    End If
                    MyEncDecS.DecryptFile128Bit(MailServerFi, MailServerDeStp, CurrentPass_In)
                    If FileExists(MailServerDeStp) Then
                        If FileExists(MailServerFi) Then
                            System.IO.File.Delete(MailServerFi)
                        End If
                        MyEncDecS.EncryptFile128Bit(MailServerDeStp, MailServerFi, NewPass_In)
                        Dim bEncrypted As Boolean = False
                        bEncrypted = FileExists(MailServerFi) AndAlso FileLen(MailServerFi) > FileLen(MailServerDeStp)
                        If bEncrypted Then System.IO.File.Delete(MailServerDeStp)
                    End If
                End If

                For Each diA2 As String In System.IO.Directory.GetDirectories(System.Windows.Forms.Application.StartupPath() & "\" & UserFolder & "\" & diA1.Name, "*")

                    For Each File3 As String In System.IO.Directory.GetFiles(diA2, "*.zip")
                        UserEmailAttZip = File3
                        ' And evaluates both tests, so FileExists is called even for an empty
                        ' name.
                        If (FileExists(UserEmailAttZip) And UserEmailAttZip <> "") Then
                            Application.DoEvents()
                            'progress bar
                            nLeft += itemSteps + itemSteps
                            If nLeft > PanelProgressBar.Width Then nLeft = 1
                            LabelProgressBar.Left = nLeft
                            ' Only encrypted archives are handled. Extraction must return 1 and
                            ' leave a same-named .eml beside the archive; the old .zip is wiped
                            ' before re-zipping, and the .eml is wiped only when zipfile returns
                            ' True, otherwise it stays unencrypted.
                            If IsZipEncrypt(UserEmailAttZip) = True Then
                                If extractfile(UserEmailAttZip, CurrentPass) = 1 Then
                                    Dim UserEmailAttPath As String = System.IO.Path.GetDirectoryName(UserEmailAttZip)
                                    Dim UserEmailAttFileName As String = System.IO.Path.GetFileNameWithoutExtension(UserEmailAttZip)
                                    If FileExists(UserEmailAttPath & "\" & UserEmailAttFileName & ".eml") Then
                                        STWipe(UserEmailAttPath & "\" & UserEmailAttFileName & ".zip") 'delete zip file
                                        If zipfile(UserEmailAttPath & "\" & UserEmailAttFileName & ".eml", NewPass) = True Then
                                            STWipe(UserEmailAttPath & "\" & UserEmailAttFileName & ".eml") 'delete eml file
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next File3

                Next diA2
            Next diA1

            ' Hides the progress overlay only after every folder has been walked.
            MyEncDecS = Nothing
            Panel4.Visible = False
        Else
            'clear all data in user profile and logon again into this app
            Dim diA1 As System.IO.DirectoryInfo
            diA1 = New System.IO.DirectoryInfo(System.Windows.Forms.Application.StartupPath & "\" & UserFolder)
            diA1.Delete(True)
        End If

    End Sub

    ''' <summary>
    ''' Creates the passphrase when bp is missing. Otherwise it asks for confirmation, replaces the
    ''' digest and then erases the user folder. Both paths require at least 8 trimmed characters and
    ''' a matching confirmation, and finish by returning to the login panel once the file exists.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Try
            If FileExists(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension) = False Then
                If Len(Trim(txtpass0.Text)) < 8 Then
                    MsgBox(LoadAString(565), MsgBoxStyle.Information, LoadAString(315))
                    txtpass0.Focus()
                    Exit Sub
                End If
                If Trim(txtpass0.Text) = "" Then
                    MsgBox(LoadAString(566), MsgBoxStyle.Information, LoadAString(318))
                    txtpass0.Focus()
                    Exit Sub
                End If

                If Trim(txtpass0.Text) <> Trim(txtpass1.Text) Then
                    MsgBox(LoadAString(567), MsgBoxStyle.Information, LoadAString(318))
                    txtpass1.Focus()
                    Exit Sub
                End If

                ' The global mypass keeps the prefixed passphrase; only its digest is written to
                ' disk, on one line.
                mypass = SECERT_KEY & Trim(txtpass0.Text)
                Dim strTmp As String
                strTmp = DigestStrToHexStr(mypass)

                Dim fso As System.IO.StreamWriter
                ' CreateText overwrites any existing file, so one digest is ever stored.
                fso = System.IO.File.CreateText(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension)
                fso.WriteLine(strTmp)
                fso.Close()
            Else
                Dim msgbox_result As Integer
                ' DefaultButton2 makes Cancel the default choice; Replace with start 1 and count
                ' -1 substitutes every %username, ignoring case.
                msgbox_result = MsgBox(Replace(LoadAString(578), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, LoadAString(318))
                ' OK falls through to the validation below; only Cancel leaves without changes.
                Select Case msgbox_result
                    Case MsgBoxResult.Ok
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select

                If Len(Trim(txtpass0.Text)) < 8 Then
                    MsgBox(LoadAString(565), MsgBoxStyle.Information, LoadAString(317))
                    txtpass0.Focus()
                    Exit Sub
                End If
                If Trim(txtpass0.Text) = "" Then
                    MsgBox(LoadAString(566), MsgBoxStyle.Information, LoadAString(318))
                    txtpass0.Focus()
                    Exit Sub
                End If

                If Trim(txtpass0.Text) <> Trim(txtpass1.Text) Then
                    MsgBox(LoadAString(567), MsgBoxStyle.Information, LoadAString(318))
                    txtpass1.Focus()
                    Exit Sub
                End If

                mypass = SECERT_KEY & Trim(txtpass0.Text)
                Dim strTmp As String
                strTmp = DigestStrToHexStr(mypass)
                Dim fso As System.IO.StreamWriter
                fso = System.IO.File.CreateText(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension)
                fso.WriteLine(strTmp)
                fso.Close()

                'clear all data in user profile and logon again into this app
                PassChangeMaintain(False, mypass, "")
            End If

            If FileExists(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension) = False Then
                If Trim(txtpass0.Text) = "" Then
                    MsgBox(LoadAString(569), MsgBoxStyle.Information, LoadAString(318))
                    txtpass0.Focus()
                    Exit Sub
                End If
            Else
                ' Success message with the user name inserted, then back to the login panel with
                ' the login box focused.
                MsgBox(Replace(LoadAString(570), "%username", szUserName, 1, -1, CompareMethod.Text))
                tabControl1.Visible = False
                Panel1.Visible = True
                txtpass.Focus()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the tabs without saving and clears the login box for a new attempt.
    ''' </summary>
    Private Sub cmdCancel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel1.Click
        tabControl1.Visible = False
        Panel1.Visible = True
        txtpass.Text = ""
        txtpass.Focus()
    End Sub

    ''' <summary>
    ''' Opens the tab control: with no bp file only the create tab is usable, otherwise both tabs
    ''' are enabled, the change tab is selected, and all five boxes are emptied.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        On Error Resume Next

        If FileExists(AppDomain.CurrentDomain.BaseDirectory & "\" & "bp" & g_DataFileExtension) = False Then
            MsgBox(LoadAString(571), MsgBoxStyle.Information, LoadAString(320))
            tabControl1.Visible = True
            Panel1.Visible = False
            txtpass0.Text = ""
            txtpass1.Text = ""
            txtpass0.Focus()
            nOpt = 1
            tabControl1.TabPages(0).Enabled = False
            tabControl1.SelectedTab = tabControl1.TabPages(1)
        Else
            tabControl1.Visible = True
            Panel1.Visible = False
            nOpt = 0
            txtpass0.Text = ""
            txtpass1.Text = ""
            txtPass2.Text = ""
            txtPass3.Text = ""
            txtPass4.Text = ""
            txtPass2.Focus()
            tabControl1.TabPages(0).Enabled = True
            tabControl1.SelectedTab = tabControl1.TabPages(0)
        End If

        ' Repeated after both branches, so the tabs are shown even if a step above failed under On
        ' Error Resume Next.
        tabControl1.Visible = True
        Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Checks the login by comparing the digest of the prefix plus the trimmed entry with the
    ''' stored digest. On a match it sets globals, closes this form, and either launches the
    ''' converter and exits or shows the main form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            If FileExists(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension) = False Then
                MsgBox(LoadAString(571), MsgBoxStyle.Information, LoadAString(318))
                tabControl1.Visible = True
                Panel1.Visible = False
            Else
                Dim sFile As System.IO.StreamReader
                Dim strCheck As String
                sFile = System.IO.File.OpenText(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension)
                ' Trim removes the line break that WriteLine added when the digest was saved.
                strCheck = sFile.ReadToEnd().Trim()
                sFile.Close()

                If DigestStrToHexStr(SECERT_KEY & Trim(txtpass.Text)) = strCheck Then
                    mypass = SECERT_KEY & Trim(txtpass.Text)
                    ' Each successful login pauses one second before continuing.
                    System.Threading.Thread.Sleep(1000)

                    'obtain login info
                    g_LoginPass = Trim(txtpass.Text)

                    'close this form
                    Me.Close()

                    ' When the converter is launched the application exits here, so the main form
                    ' is not opened in that run.
                    If ConvertOldMailData(g_LoginPass) = True Then
                        Me.Cursor = Cursors.Default
                        System.Windows.Forms.Application.[Exit]()
                        Exit Sub
                    End If

                    g_Password = mypass
                    frmMain1 = New frmMain
                    frmMain1.Show()
                Else
                    ' A wrong passphrase clears the box and leaves the stored digest untouched.
                    MsgBox(LoadAString(572), MsgBoxStyle.Information, LoadAString(319))
                    txtpass.Text = ""
                    txtpass.Focus()
                End If
            End If

            'set to default cursor
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "frmlogin-OK")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the converter program under Convert has been started. With current
    ''' account data present, it needs the Cont file to decrypt to "continue". Without it, it needs
    ''' an older data folder holding bp.dat and Default\account.tmp and the user's consent. Any
    ''' exception yields False.
    ''' </summary>
    Private Function ConvertOldMailData(ByVal mypass_in As String) As Boolean
        ConvertOldMailData = False

        Try
            ' The older data folder is on the drive of the startup path: a startup path of
            ' D:\Apps\X gives D:\Program\mymail.
            Dim strMailPath As String = Strings.Left(System.Windows.Forms.Application.StartupPath, 1) & ":\Program\mymail"
            Dim RunConvertExe As String = System.Windows.Forms.Application.StartupPath & "\Convert\ConvertMailData.exe"
            If FileExists(RunConvertExe) = True Then            'if file exist
                'config file
                Dim strCurrentUserDataAC As String = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.stp"
                Dim strCurrentUserDataAC2 As String = System.Windows.Forms.Application.StartupPath & "\" & UserFolder & "\account.ini"
                If (FileExists(strCurrentUserDataAC2) = True) Or (FileExists(strCurrentUserDataAC) = True) Then
                    ' A missing Cont file throws here, and the catch below turns that into False.
                    Dim rs As New System.IO.StreamReader(System.Windows.Forms.Application.StartupPath & "\Convert\Cont736134" & g_DataFileExtension)
                    Dim strContinue As String = Trim(rs.ReadLine)
                    rs.Close()
                    ' The Da file is deleted before the continue check, so a skipped conversion
                    ' leaves none from an earlier run.
                    System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\Convert\Da736134" & g_DataFileExtension)

                    Dim clsCrypto As New clsEncDecString
                    ' Only an exact "continue" after decryption allows the conversion; any other
                    ' text ends the function with False.
                    If clsCrypto.DecryptString128Bit(strContinue, "CONVERT_KEY_PLACEHOLDER") = "continue" Then
                        clsCrypto = Nothing
                        'do nothing
                    Else 'if "no" then skip conversion
                        clsCrypto = Nothing
                        Exit Function
                    End If
                Else 'if folder exist
                    If FolderExists(strMailPath) = True Then
                        If FileExists(strMailPath & "\bp.dat") = True Then
                            If FileExists(strMailPath & "\Default\account.tmp") = True Then
                                'get old version data mail
                                Dim strMsgB As String

                                strMsgB = "Old version of my.mail data found! It is strongly recommended that you continue with this process of converting the old version of my.mail data into this new version of my.mail."
                                strMsgB = strMsgB & vbNewLine & "Would you like to continue with this process?"

                                ' Answering Yes to either prompt continues; only two No answers
                                ' skip the conversion.
                                If MessageBox.Show(strMsgB, g_OEMProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                                    strMsgB = "Caution! This process of conversion of old version my.mail data will not able to run anymore after you have created a new email account in this new version of my.mail."
                                    strMsgB = strMsgB & vbNewLine & "Would you like to continue with this process?"
                                    If MessageBox.Show(strMsgB, g_OEMProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                                        'skip conversion
                                        Exit Function
                                    End If
                                End If

                            Else
                                'skip conversion
                                Exit Function
                            End If
                        Else
                            'skip conversion
                            Exit Function
                        End If
                    Else
                        'skip conversion
                        Exit Function
                    End If
                End If

                'encrypt the login passphrase for the converter
                Dim clsCrypto1 As New clsEncDecString
                ' The bare login passphrase is encrypted with the same fixed key as the Cont file
                ' and handed to the converter through the Da file.
                Dim DAnpass As String = clsCrypto1.EncryptString128Bit(mypass_in, "CONVERT_KEY_PLACEHOLDER")

                Dim PathDA As String = System.Windows.Forms.Application.StartupPath & "\Convert\Da736134" & g_DataFileExtension
                ' False overwrites the file; if the encrypted text is blank, the file is left
                ' empty.
                Dim ws As New System.IO.StreamWriter(PathDA, False)
                If Trim(DAnpass) <> "" Then
                    ws.WriteLine(DAnpass)
                End If
                ws.Close()

                ' The converter is started without arguments, and True is returned whatever it
                ' does.
                FileExecute(RunConvertExe, "")
                ConvertOldMailData = True

                Exit Function
            Else 'continue current process

            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Runs the cleanup calls, with KillOEMLang only when g_OEMGotOtherComp is True, then exits; On
    ''' Error Resume Next lets the exit happen even if a cleanup call fails.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        Call KillLicense()
        Call KillLibraryA()
        If g_OEMGotOtherComp = True Then
            Call KillOEMLang()
        End If
        System.Windows.Forms.Application.[Exit]()
    End Sub

    Private Sub frmLogin_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    End Sub

    ''' <summary>
    ''' Gives each top-level control DEFAULT_FONT at Font_Size, makes bold those whose names match
    ''' an entry in Font_Bold ignoring case, and then lets setSubFont descend into containers.
    ''' </summary>
    Sub SetFont(ByVal Form_Name As System.Windows.Forms.Form, ByVal Font_Size As Integer, Optional ByVal Font_Bold() As String = Nothing)
        On Error Resume Next

        Dim vControl As System.Windows.Forms.Control
        Dim i As Integer

        For Each vControl In Form_Name.Controls
            vControl.Font = New System.Drawing.Font(DEFAULT_FONT, Font_Size)
            If Not Font_Bold Is Nothing Then
                For i = 0 To UBound(Font_Bold)
                    If UCase(vControl.Name) = UCase(Font_Bold(i)) Then
                        vControl.Font = New System.Drawing.Font(DEFAULT_FONT, Font_Size, FontStyle.Bold)
                    End If
                Next
            End If

            'set sub control font (tab, groupbox, panel)
            setSubFont(vControl, Font_Size, Font_Bold)

        Next

    End Sub

    ''' <summary>
    ''' Descends only into tab controls, group boxes and panels; TabPage derives from Panel, so
    ''' controls on each tab page are reached too. Controls in any other kind of container keep
    ''' their font.
    ''' </summary>
    Sub setSubFont(ByVal Ctrl As System.Windows.Forms.Control, ByVal Font_Size As Integer, Optional ByVal Font_Bold() As String = Nothing)
        On Error Resume Next
        Dim vControl As System.Windows.Forms.Control
        Dim i As Integer

        ' Or evaluates all three type tests; the result matches OrElse here.
        If TypeOf Ctrl Is TabControl Or _
        TypeOf Ctrl Is Windows.Forms.GroupBox Or _
        TypeOf Ctrl Is Windows.Forms.Panel Then
            For Each vControl In Ctrl.Controls
                vControl.Font = New System.Drawing.Font(DEFAULT_FONT, Font_Size)
                If Not Font_Bold Is Nothing Then
                    For i = 0 To UBound(Font_Bold)
                        If UCase(vControl.Name) = UCase(Font_Bold(i)) Then
                            vControl.Font = New System.Drawing.Font(DEFAULT_FONT, Font_Size, FontStyle.Bold)
                        End If
                    Next
                End If

                'recurse this procedure to loop thru child controls
                setSubFont(vControl, Font_Size, Font_Bold)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Changes the passphrase only when bp exists. Current and new entries need at least 8 trimmed
    ''' characters and a matching confirmation, and the current one must match the stored digest.
    ''' The new digest is written before the files are re-encrypted. With no bp file the click does
    ''' nothing.
    ''' </summary>
    Private Sub cmdApply2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply2.Click
        Try
            If FileExists(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension) = True Then
                If Len(Trim(txtPass2.Text)) < 8 Then
                    MsgBox(LoadAString(565), MsgBoxStyle.Information, LoadAString(315))
                    txtPass2.Focus()
                    Exit Sub
                End If
                If Trim(txtPass2.Text) = "" Then
                    MsgBox(LoadAString(566), MsgBoxStyle.Information, LoadAString(318))
                    txtPass2.Focus()
                    Exit Sub
                End If

                If Len(Trim(txtPass3.Text)) < 8 Then
                    MsgBox(LoadAString(565), MsgBoxStyle.Information, LoadAString(315))
                    txtPass3.Focus()
                    Exit Sub
                End If
                If Trim(txtPass3.Text) = "" Then
                    MsgBox(LoadAString(566), MsgBoxStyle.Information, LoadAString(318))
                    txtPass3.Focus()
                    Exit Sub
                End If

                ' Both sides are trimmed, so entries that differ only by surrounding spaces count
                ' as equal.
                If Trim(txtPass3.Text) <> Trim(txtPass4.Text) Then
                    MsgBox(LoadAString(567), MsgBoxStyle.Information, LoadAString(318))
                    txtPass3.Focus()
                    Exit Sub
                End If

                Dim sFile As System.IO.StreamReader
                Dim strCheck As String
                sFile = System.IO.File.OpenText(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension)
                strCheck = sFile.ReadToEnd().Trim()
                sFile.Close()

                Dim StrCurrentPass As String

                ' A wrong current passphrase leaves the digest and every file unchanged.
                If DigestStrToHexStr(SECERT_KEY & Trim(txtPass2.Text)) = strCheck Then
                    mypass = SECERT_KEY & Trim(txtPass3.Text)
                    StrCurrentPass = DigestStrToHexStr(mypass)
                    Dim fso As System.IO.StreamWriter
                    ' The new digest is saved first; because PassChangeMaintain passes errors
                    ' over, it stays in force even if some files were not converted.
                    fso = System.IO.File.CreateText(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension)
                    fso.WriteLine(StrCurrentPass)
                    fso.Close()

                    'change data password and convert
                    PassChangeMaintain(True, mypass, SECERT_KEY & Trim(txtPass2.Text))
                Else
                    MsgBox(LoadAString(572), MsgBoxStyle.Information, LoadAString(319))
                    txtPass2.Focus()
                    Exit Sub
                End If

                ' After a successful write the file exists, so the success message and return to
                ' the login panel follow.
                If FileExists(AppDomain.CurrentDomain.BaseDirectory & "bp" & g_DataFileExtension) = False Then
                    If Trim(txtpass0.Text) = "" Then
                        MsgBox(LoadAString(569), MsgBoxStyle.Information, LoadAString(318))
                        txtpass0.Focus()
                        Exit Sub
                    End If
                Else
                    MsgBox(Replace(LoadAString(570), "%username", szUserName, 1, -1, CompareMethod.Text))
                    tabControl1.Visible = False
                    Panel1.Visible = True
                    txtpass.Focus()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the change tab without saving and clears the login box for a new attempt.
    ''' </summary>
    Private Sub cmdCancel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel2.Click
        tabControl1.Visible = False
        Panel1.Visible = True
        txtpass.Text = ""
        txtpass.Focus()
    End Sub

End Class
