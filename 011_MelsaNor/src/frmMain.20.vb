' Builds and handles the Help and License menus of the main form. LoadHelpMenuString sets menu
' captions from numbered string lookups, preferring OEM-specific text when g_OEMGotOtherComp is
' set and hiding items whose OEM URL or path is empty. The click handlers read those same g_OEM
' values to pick their target. Link items resolve an OEM URL or a resource string and pass it to
' FileExecute, while document items build a language-specific PDF path with a fallback. The update
' check posts the running file version to a server and reads a status tag from the reply to choose
' between a message box and the frmcheckupdate form.
Imports EAGetMail
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "###########################    VB.NET Code Start    ##########################"
#Region "Main Menu Sub"
    ''' <summary>
    ''' Runs under On Error Resume Next, so a failing lookup only leaves that menu's designer
    ''' caption in place. A caption is replaced only when its looked-up string is non-blank after
    ''' Trim, but the untrimmed string is what gets assigned.
    ''' </summary>
    Private Sub LoadHelpMenuString()
        On Error Resume Next

        Dim str As String


        If Trim(LoadLicString(103)) <> "" Then
            mnuHelp.Text = LoadLicString(103)
        End If
        If Trim(LoadLicString(108)) <> "" Then
            mnuLicense.Text = LoadLicString(108)
        End If


        ' This pattern repeats for each optional item below. When g_OEMGotOtherComp is True, an
        ' empty OEM target hides the item; otherwise the caption comes from GetOEMLangStr, then
        ' from LoadLicString with the same number, or else stays unchanged. Without OEM, only
        ' LoadLicString is consulted.
        If g_OEMGotOtherComp = True Then
            If Not g_OEMWhatIsPath = "" Then

                str = Trim(GetOEMLangStr(104))
                If str <> "" Then
                    ' Every "%s" is replaced case-insensitively (start 1, count -1) with the OEM
                    ' program name, so a text "What is %s?" with name X becomes "What is X?".
                    mnuHelpWhat.Text = Replace(str, "%s", g_OEMProgramName, 1, -1, CompareMethod.Text)
                Else
                    If Trim(LoadLicString(104)) <> "" Then
                        mnuHelpWhat.Text = Replace(LoadLicString(104), "%s", g_OEMProgramName, 1, -1, CompareMethod.Text)
                    End If
                End If
            Else
                mnuHelpWhat.Visible = False
            End If
        Else

            If Trim(LoadLicString(104)) <> "" Then
                ' Non-OEM builds fill %s with resource string 998 instead of g_OEMProgramName.
                mnuHelpWhat.Text = Replace(LoadLicString(104), "%s", LoadResString(998), 1, -1, CompareMethod.Text)
            End If
        End If


        If g_OEMGotOtherComp = True Then
            If Not g_OEMSupportURL = "" Then
                str = Trim(GetOEMLangStr(105))
                If str <> "" Then
                    mnuHelpOnline.Text = str
                Else
                    If Trim(LoadLicString(105)) <> "" Then
                        mnuHelpOnline.Text = LoadLicString(105)
                    End If
                End If
            Else
                mnuHelpOnline.Visible = False
            End If
        Else
            If Trim(LoadLicString(105)) <> "" Then
                mnuHelpOnline.Text = LoadLicString(105)
            End If
        End If


        If g_OEMGotOtherComp = True Then
            If Not g_OEMCheckURL = "" Then

                str = Trim(GetOEMLangStr(106))
                If str <> "" Then
                    mnuHelpCheck.Text = str
                Else
                    If Trim(LoadLicString(106)) <> "" Then
                        mnuHelpCheck.Text = LoadLicString(106)
                    End If
                End If
            Else
                mnuHelpCheck.Visible = False
            End If
        Else
            If Trim(LoadLicString(106)) <> "" Then
                mnuHelpCheck.Text = LoadLicString(106)
            End If
        End If


        If g_OEMGotOtherComp = True Then
            If Not g_OEMFeaturePath = "" Then
                str = Trim(GetOEMLangStr(122))
                If str <> "" Then
                    mnuHelpFeature.Text = str
                Else
                    If Trim(LoadLicString(122)) <> "" Then
                        mnuHelpFeature.Text = LoadLicString(122)
                    End If
                End If
            Else
                mnuHelpFeature.Visible = False
            End If
        Else
            If Trim(LoadLicString(122)) <> "" Then
                mnuHelpFeature.Text = LoadLicString(122)
            End If
        End If


        ' The Language, About and Enter License items have no OEM variant and are never hidden by
        ' this sub.
        If Trim(LoadLicString(583)) <> "" Then
            mnuHelpLanguage.Text = LoadLicString(583)
        End If


        If Trim(LoadLicString(107)) <> "" Then
            mnuHelpAbout.Text = LoadLicString(107)
        End If


        If g_OEMGotOtherComp = True Then
            If Not g_OEMBuyLicenseURL = "" Then
                str = Trim(GetOEMLangStr(109))
                If str <> "" Then
                    mnuLicenseBuy.Text = str
                Else
                    If Trim(LoadLicString(109)) <> "" Then
                        mnuLicenseBuy.Text = LoadLicString(109)
                    End If
                End If
            Else
                mnuLicenseBuy.Visible = False
            End If
        Else

            If Trim(LoadLicString(109)) <> "" Then
                mnuLicenseBuy.Text = LoadLicString(109)
            End If
        End If

        If Trim(LoadLicString(110)) <> "" Then
            mnuLicenseEnter.Text = LoadLicString(110)
        End If


        If g_OEMGotOtherComp = True Then

            If Not g_OEMLostLicenseURL = "" Then
                str = Trim(GetOEMLangStr(111))
                If str <> "" Then
                    mnuLicenseLost.Text = str
                Else
                    If Trim(LoadLicString(111)) <> "" Then
                        mnuLicenseLost.Text = LoadLicString(111)
                    End If
                End If
            Else
                mnuLicenseLost.Visible = False
            End If
        Else
            If Trim(LoadLicString(111)) <> "" Then
                mnuLicenseLost.Text = LoadLicString(111)
            End If
        End If

    End Sub

#End Region

#Region "Main Menu Sub"
#Region "Buy license Menu Sub"

    ''' <summary>
    ''' Opens the purchase target: the OEM URL when set, otherwise resource 1002. On a blank target
    ''' the cursor is restored before the warning, so it does not stay busy while the message box
    ''' waits.
    ''' </summary>
    Private Sub mnuLicenseBuy_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuLicenseBuy.Click

        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim strPurchase As String

        If g_OEMBuyLicenseURL <> "" Then
            strPurchase = g_OEMBuyLicenseURL
        Else
            strPurchase = LoadResString(1002)
        End If
        If Trim(strPurchase) = "" Then
            Me.Cursor = Cursors.Default
            MsgBox(LoadLicString(515), MsgBoxStyle.Exclamation, LoadLicString(301))
            Exit Sub
        End If
        FileExecute(strPurchase, "")

        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Enter license Menu Sub"
    Private Sub mnuLicenseEnter_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles mnuLicenseEnter.Click
        On Error Resume Next
        Dim frmLC As frmlicense
        Dim frmSI As frmSignIn

        ' boolIn is a shared flag set before either form opens.
        boolIn = True
        ' An unactivated license gets the non-modal sign-in form, whose CheckUSBDevice is called
        ' after Show so it runs on a displayed form. An activated license gets frmlicense modally.
        If Not myLicense.Activated Then
            frmSI = New frmSignIn
            frmSI.Show()
            frmSI.CheckUSBDevice()
        Else
            frmLC = New frmlicense
            frmLC.ShowDialog()
        End If

    End Sub
#End Region
#Region "Lost license Menu Sub"
    ''' <summary>
    ''' Same pattern as the purchase item, using g_OEMLostLicenseURL and resource 1003.
    ''' </summary>
    Private Sub mnuLicenseLost_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuLicenseLost.Click
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim strLost As String
        If g_OEMLostLicenseURL <> "" Then
            strLost = g_OEMLostLicenseURL
        Else
            strLost = LoadResString(1003)
        End If
        If Trim(strLost) = "" Then
            Me.Cursor = Cursors.Default
            MsgBox(LoadLicString(515), MsgBoxStyle.Exclamation, LoadLicString(301))
            Exit Sub
        End If
        FileExecute(strLost, "")

        Me.Cursor = Cursors.Default

    End Sub
#End Region

#Region "Help Menu Sub"
#Region "What is MelsaNor Menu Sub"
    ''' <summary>
    ''' An OEM path is used as given, with no fallback. The default path is
    ''' what_&lt;szLangid&gt;.pdf in the startup folder and is retried as what_0409.pdf when
    ''' missing. Message 527 appears only if the final path is also absent.
    ''' </summary>
    Private Sub mnuHelpWhat_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles mnuHelpWhat.Click
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim strPath As String

        If g_OEMWhatIsPath <> "" Then
            strPath = g_OEMWhatIsPath
        Else
            strPath = Application.StartupPath & "\what_" & szLangid & ".pdf"
        End If
        If FileExists(strPath) = False Then
            If g_OEMWhatIsPath = "" Then
                strPath = Application.StartupPath & "\what_0409.pdf"
            End If
            If Not FileExists(strPath) Then
                Me.Cursor = Cursors.Default
                MsgBox(LoadLicString(527), MsgBoxStyle.Exclamation, LoadLicString(301))
                Exit Sub
            End If
        End If
        FileExecute(strPath, "")
        Me.Cursor = Cursors.Default
    End Sub

#End Region
#Region "Get Online Help Menu Sub"
    ''' <summary>
    ''' Same URL pattern, using g_OEMSupportURL or resource 1000.
    ''' </summary>
    Private Sub mnuHelpOnline_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles mnuHelpOnline.Click
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim strOnline As String
        If g_OEMSupportURL <> "" Then
            strOnline = g_OEMSupportURL
        Else
            strOnline = LoadResString(1000)
        End If
        If Trim(strOnline) = "" Then
            Me.Cursor = Cursors.Default
            MsgBox(LoadLicString(515), MsgBoxStyle.Exclamation, LoadLicString(301))
            Exit Sub
        End If
        FileExecute(strOnline, "")
        Me.Cursor = Cursors.Default

    End Sub

#End Region
#Region "OEM Check for update Menu Sub"

#Region "OEMHelpCheckClick Sub"

    Private Sub OEMHelpCheckClick()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim httpcode As String
        Dim strPost As String
        Dim strVersion As String
        Dim strDownload As String
        Dim rett As String
        Dim strResult As String
        Dim startpos, endpos As Integer
        Dim sngVersion As String
        Dim pvcheckupdate As frmcheckupdate
        Dim strTemp As String
        Dim strOnline As String
        Dim strUpdateFile As String


        sngVersion = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        Dim strsngVersion As String = sngVersion
        Const testChar As String = "."
        Dim split As String()

        split = strsngVersion.Split(testChar)
        If split.GetUpperBound(0) < 3 Then
            MsgBox("File version number error!!.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "MelsaNor")
            Exit Sub
        End If

        strPost = g_OEMCheckURLPara & split(0) & "." & split(1) & "." & split(2)
        strDownload = g_OEMCheckURL
        strOnline = g_OEMUpdateURL
        ' DoEvents lets pending window messages, such as the cursor change, be handled before the
        ' post and again after it.
        System.Windows.Forms.Application.DoEvents()

        ' httpcode is later shown in the failure message.
        rett = UrlPost(strDownload, strPost, httpcode, "", modWininet.INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Nothing, Nothing)


        System.Windows.Forms.Application.DoEvents()

        ' These are reset so that a reply without tags falls through to the failure branch.
        strResult = ""
        strVersion = ""
        strUpdateFile = ""

        If Trim(rett) <> "" Then
            startpos = InStr(rett, "<status>")
            endpos = InStr(rett, "</status>")
            If startpos > 0 And endpos > startpos Then
                ' Mid skips the 8-character opening tag. For "<status>0</status>", startpos is 1
                ' and endpos is 10, giving Mid(rett, 9, 1) = "0".
                strVersion = Mid(rett, startpos + 8, (endpos - startpos) - 8)
            End If
            startpos = InStr(rett, "<updatefile>")
            endpos = InStr(rett, "</updatefile>")
            If startpos > 0 And endpos > startpos Then
                ' Same extraction with the 12-character opening tag. For
                ' "<updatefile>a.zip</updatefile>", startpos is 1 and endpos is 18, giving
                ' Mid(rett, 13, 5) = "a.zip".
                strUpdateFile = Mid(rett, startpos + 12, (endpos - startpos) - 12)
            End If
        End If
        ' Status "1" shows message 513 and "0" opens frmcheckupdate. Any other value, including a
        ' missing tag, is reported as a connection failure.
        If Trim(strVersion) = "1" Then
            strTemp = Replace(LoadLicString(513), "%s", g_OEMProgramName, 1, -1, CompareMethod.Text)
            MsgBox(strTemp, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, g_OEMProgramName)
        ElseIf Trim(strVersion) = "0" Then
            ' OEM text for message 514 takes priority, and the stock text is used only when it is
            ' blank.
            strTemp = Trim(GetOEMLangStr(514))
            If Not strTemp = "" Then
                strTemp = Replace(strTemp, "%s", g_OEMProgramName, 1, -1, CompareMethod.Text)
            Else
                strTemp = Replace(LoadLicString(514), "%s", g_OEMProgramName, 1, -1, CompareMethod.Text)
                ' Strips the literal "MelsaNor " from the stock text, so g_OEMProgramName is the
                ' only name left in the message.
                strTemp = Replace(strTemp, "MelsaNor ", "", 1, -1, CompareMethod.Text)
            End If

            pvcheckupdate = New frmcheckupdate
            pvcheckupdate.lbdesc.Text = strTemp
            ' The link is g_OEMUpdateURL followed directly by the file name from the reply, with
            ' no separator added between them.
            pvcheckupdate.lburl.Text = strOnline & strUpdateFile
            pvcheckupdate.Show()
        Else
            MsgBox("Failure connecting to internet or webserver. HTTP response code: " & httpcode, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
        End If

        Me.Cursor = Cursors.Default

    End Sub

#End Region

    ''' <summary>
    ''' Delegates to OEMHelpCheckClick whenever an OEM check URL exists. Otherwise it posts to
    ''' resource 1001 with a fixed appid and uses the same version rule.
    ''' </summary>
    Private Sub mnuHelpCheck_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles mnuHelpCheck.Click
        On Error Resume Next
        If g_OEMCheckURL <> "" Then
            OEMHelpCheckClick()
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim httpcode As String
        Dim strPost As String
        Dim strDownload As String
        Dim rett As String
        Dim strText As String
        Dim gotFound As Boolean
        Dim sngVersion As String
        Dim pvcheckupdate As frmcheckupdate
        Dim strOnline As String


        sngVersion = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        Dim strsngVersion As String = sngVersion
        Const testChar As String = "."
        Dim split As String()

        split = strsngVersion.Split(testChar)
        If split.GetUpperBound(0) < 3 Then
            MsgBox("File version number error!!.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "MelsaNor")
            Exit Sub
        End If
        strPost = "appid=MM&version=" & split(0) & "." & split(1) & "." & split(2)

        strDownload = LoadResString(1001)
        strOnline = LoadResString(1005)
        System.Windows.Forms.Application.DoEvents()

        rett = UrlPost(strDownload, strPost, httpcode, "", modWininet.INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, Nothing, Nothing)

        System.Windows.Forms.Application.DoEvents()
        strText = ""
        ' strText stays empty when the reply has no status tag.
        ParseData(rett, strText)

        gotFound = False
        ' A reply counts as found when it holds a status value or when the HTTP code starts with
        ' 2. The length test keeps Substring from running on an empty code.
        If Trim(strText) <> "" Then
            gotFound = True
        End If
        If httpcode.Length > 0 Then
            If httpcode.Substring(0, 1) = "2" Then
                gotFound = True
            End If
        End If

        ' Only status "1" shows message 513. Any other found, non-blank reply opens frmcheckupdate
        ' with the fixed link from resource 1005, including a 2xx answer without a status tag.
        If Trim(rett) <> "" And gotFound Then
            If strText = "1" Then
                MsgBox(Replace(LoadLicString(513), "%s", LoadResString(998), 1, -1, CompareMethod.Text), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "MelsaNor")
            Else
                pvcheckupdate = New frmcheckupdate
                pvcheckupdate.lbdesc.Text = Replace(LoadLicString(514), "%s", LoadResString(998), 1, -1, CompareMethod.Text)
                pvcheckupdate.lburl.Text = strOnline
                pvcheckupdate.Show()
            End If
        Else
            MsgBox("Failure connecting to internet or webserver. HTTP response code: " & httpcode, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies the text between the first &lt;status&gt; and &lt;/status&gt; into strResult.
    ''' strResult is left untouched when the input is blank, either tag is missing or the tags are
    ''' out of order, so callers clear it first.
    ''' </summary>
    Private Sub ParseData(ByVal StrIn As String, ByRef strResult As String)
        On Error GoTo ErrHandler
        If Trim(StrIn) = "" Then
            Exit Sub
        End If
        Dim endpos As Integer
        Dim startpos As Integer = InStr(StrIn, "<status>")
        endpos = InStr(StrIn, "</status>")
        If startpos > 0 And endpos > startpos Then
            strResult = Mid(StrIn, startpos + 8, (endpos - startpos) - 8)
        End If
' Reached by normal flow as well as by errors, and both cases simply end the sub.
ErrHandler:
    End Sub

#End Region
#Region "Get Help Features Menu Sub"
    ''' <summary>
    ''' Mirrors the What-is handler, using g_OEMFeaturePath, feature_&lt;szLangid&gt;.pdf and
    ''' feature_0409.pdf.
    ''' </summary>
    Private Sub mnuHelpFeature_Click(ByVal sender As System.Object, _
         ByVal e As System.EventArgs) Handles mnuHelpFeature.Click
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim strPath As String
        If g_OEMFeaturePath <> "" Then
            strPath = g_OEMFeaturePath
        Else
            strPath = Application.StartupPath & "\feature_" & szLangid & ".pdf"
        End If

        If FileExists(strPath) = False Then
            If g_OEMFeaturePath = "" Then
                strPath = Application.StartupPath & "\feature_0409.pdf"
            End If
            If Not FileExists(strPath) Then
                Me.Cursor = Cursors.Default
                MsgBox(LoadLicString(527), MsgBoxStyle.Exclamation, LoadLicString(301))
                Exit Sub
            End If
        End If
        FileExecute(strPath, "")
        Me.Cursor = Cursors.Default

    End Sub

#End Region
#Region "Help Language Sub"
    ''' <summary>
    ''' Shown non-modally, so the main form stays usable while the language dialog is open.
    ''' </summary>
    Private Sub mnuHelpLanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpLanguage.Click

        Dim langDialog As New frmLanguage
        langDialog.Show()

    End Sub
#End Region

#Region "About MelsaNor Menu Sub"
    ''' <summary>
    ''' Modal, unlike the language dialog, so the main form waits until About is closed.
    ''' </summary>
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles mnuHelpAbout.Click

        Dim dlgAbout As New frmAbout
        dlgAbout.ShowDialog()

    End Sub
#End Region

#End Region

#End Region

#End Region
End Class
