Option Strict Off
Option Explicit On
Public Class frmreminder

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmreminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'STANDARDS: Start of Common Code 
        Call LoadCaption()

        'CODE: Start of Component Code 

        'STANDARDS: End of Common Code 
    End Sub

    ''' <summary>
    ''' Continue to use "Trial" version of myAddressBook. Prompt initial page of myAddressBook. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdTesting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTesting.Click
        ' With On Error Resume Next any failure below is skipped silently, so the code still tries
        ' to create and show frmMain after an earlier step fails.
        On Error Resume Next

        'STANDARDS: Start of Common Code 
        boolIn = True
        ' boolIn records the path taken: True here, False when a licence key is entered.
        Me.Close()

        'CODE: Start of Component Code 
        mainFrmMain = New frmMain
        mainFrmMain.Show()
        'STANDARDS: End of Common Code 


    End Sub

    ''' <summary>
    ''' If user had purchased the product, he/she will use License Key to activate the product. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKey.Click
        On Error Resume Next

        'STANDARDS: Start of Common Code 
        boolIn = False
        Me.Close()

        'CODE: Start of Component Code 
        Dim objForm3 As New frmSignIn
        objForm3.Show()

        ' The USB check runs only after the sign-in form is shown, so that form is already on
        ' screen while it runs.
        Call objForm3.CheckUSBDevice()
        'STANDARDS: End of Common Code 
    End Sub

    ''' <summary>
    ''' Click button to open Purchase page of myAddressBook. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuy.Click
        On Error Resume Next

        'STANDARDS: Start of Common Code 
        Me.Cursor = Cursors.WaitCursor

        Dim strBuyLink As String
        ' Resource 1002 holds the purchase link; Trim below treats a blank or whitespace-only
        ' value as missing.
        strBuyLink = LoadResString(1002)

        If Trim(strBuyLink) = "" Then
            'INCOMING DATE: 12-JAN-2005 
            'METHOD: MsgBox
            'SCRIPT: 515 
            'MEMO: Cannot load purchase link. 
            Me.Cursor = Cursors.Default
            ' The wait cursor is reset before the message box because Exit Sub skips the reset at
            ' the end of the method.
            MsgBox(LoadLicString(515), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LoadLicString(301))
            Exit Sub
        Else
            ' A failure here is not reported under On Error Resume Next, and the cursor is still
            ' reset below.
            Call FileExecute(strBuyLink, "")
        End If

        'STANDARDS: Start of Common Code 
        Me.Cursor = Cursors.Default
        'STANDARDS: End of Common Code 


    End Sub

    ''' <summary>
    ''' End stops the process at once, so Closing and Closed handlers of open forms do not run.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    ''' <summary>
    ''' Called from Load, so texts and fonts are set before the dialog is first shown.
    ''' </summary>
    Private Sub LoadCaption()

        On Error Resume Next

        'STANDARDS: Start of Common Code 

        'CHANGE: Load Parent name from Dictionary File 
        'DATE (DD/MM/YYYY): 01/01/2009 

        'Form Name 
        If Trim(LoadLicString(308)) <> "" Then
            ' Each text is replaced only when its dictionary entry is not blank; otherwise the
            ' designer text stays as the fallback.
            Me.Text = LoadLicString(308)
        End If

        ' If reading the file version fails, On Error Resume Next skips this assignment and the
        ' label keeps the designer text "Version".
        Me.lblVersion.Text = "Version " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        Me.lblTitle.Text = LoadResString(998)

        If Trim(LoadLicString(510)) <> "" Then
            lbTrial.Text = LoadLicString(510)
        End If

        If Trim(LoadLicString(526)) <> "" Then
            lbTerm.Text = LoadLicString(526)
        End If

        If Trim(LoadLicString(529)) <> "" Then
            lbTerm1.Text = LoadLicString(529)
        End If

        If Trim(LoadLicString(530)) <> "" Then
            lbTerm2.Text = LoadLicString(530)
        End If

        If Trim(LoadLicString(531)) <> "" Then
            lbTerm3.Text = LoadLicString(531)
        End If

        If Trim(LoadLicString(500)) <> "" Then
            lblDisclaimer.Text = LoadLicString(500)
        End If

        If Trim(LoadLicString(116)) <> "" Then
            cmdBuy.Text = LoadLicString(116)
        End If

        If Trim(LoadLicString(117)) <> "" Then
            cmdKey.Text = LoadLicString(117)
        End If

        If Trim(LoadLicString(102)) <> "" Then
            cmdExit.Text = LoadLicString(102)
        End If

        If Trim(LoadLicString(118)) <> "" Then
            cmdTesting.Text = LoadLicString(118)
        End If

        ' Only language IDs "0804" and "0404" get size 9; all others get size 8. A Font built from
        ' a name and size alone is regular, so lbTrial loses its designer bold.
        Select Case szLangid
            Case "0804", "0404"
                Me.lbTrial.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbTrial.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbTerm.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbTerm1.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbTerm2.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbTerm3.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lblDisclaimer.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdBuy.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdKey.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdExit.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdTesting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                Me.lbTrial.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbTerm.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbTerm1.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbTerm2.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbTerm3.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lblDisclaimer.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdBuy.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdKey.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdExit.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdTesting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select

        'STANDARDS: End of Common Code 


    End Sub

    Private Sub frmreminder_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        'CODE: Start of Component Code 

        'CODE: End of Component Code 
    End Sub
End Class
