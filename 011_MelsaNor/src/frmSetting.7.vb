' Localizes the settings dialog by taking each caption from a numbered string table through
' LoadAString and then choosing fonts by the current language code in szLangid. Every caption is
' guarded: the id is read once to test that its trimmed text is not blank and once more to assign
' it, so a missing or blank entry leaves the designer caption in place. Several ids serve more
' than one control, so the POP, SMTP and proxy sections share wording. Captions are set before
' fonts, and both depend on szLangid, szUserName and the font constants from the wider program.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    '===================================
    'Load Caption for this form
    '===================================
    Private Sub LoadCaption()
        ' With errors resumed, a statement that raises an error is skipped and the next caption
        ' line still runs. One bad string id or control therefore leaves only its own caption
        ' unchanged instead of aborting the whole localization pass.
        On Error Resume Next

        'form Caption
        If Trim(LoadAString(227)) <> "" Then Me.Text = LoadAString(227)

        ' LoadAString is called twice per caption, once inside Trim for the blank test and once
        ' for the assignment. A whitespace-only entry counts as blank, but a non-blank entry is
        ' assigned untrimmed, keeping any leading or trailing spaces it has.
        If Trim(LoadAString(800)) <> "" Then GBoxGuides.Text = LoadAString(800)
        ' Field labels get " : " appended to the table text. For example, an entry "Account" is
        ' shown as "Account : ". Captions of buttons, checkboxes and group boxes are assigned
        ' without the suffix.
        If Trim(LoadAString(270)) <> "" Then lbMailServerSetting.Text = LoadAString(270) & " : "
        If Trim(LoadAString(652)) <> "" Then lbPOPGuide.Text = LoadAString(652)
        If Trim(LoadAString(653)) <> "" Then cmdPopGuide.Text = LoadAString(653)
        If Trim(LoadAString(241)) <> "" Then lbAccntName.Text = LoadAString(241)

        '000 From User Info
        If Trim(LoadAString(150)) <> "" Then GBoxFrom.Text = LoadAString(150)
        ' The sender name and sender address labels use consecutive ids 151 and 152, each with the
        ' colon suffix.
        If Trim(LoadAString(151)) <> "" Then lbFromName.Text = LoadAString(151) & " : "
        If Trim(LoadAString(152)) <> "" Then lbFromAddr.Text = LoadAString(152) & " : "

        '000 Logon Setting
        If Trim(LoadAString(153)) <> "" Then GBoxLogon.Text = LoadAString(153)
        If Trim(LoadAString(154)) <> "" Then lbUsername.Text = LoadAString(154) & " : "

        ' Id 155 is used again later for the proxy password label. Changing this entry changes
        ' both captions.
        If Trim(LoadAString(155)) <> "" Then lbPassword.Text = LoadAString(155) & " : "

        '000 Frame Caption
        If Trim(LoadAString(156)) <> "" Then GBoxPOP.Text = LoadAString(156)

        '000 Label Caption
        If Trim(LoadAString(157)) <> "" Then lbPopServ.Text = LoadAString(157) & " : "

        ' Id 158 labels the POP port and is reused below for the SMTP port and the proxy port.
        If Trim(LoadAString(158)) <> "" Then lbPopPort.Text = LoadAString(158) & " : "

        '000 CommandButton Caption
        If Trim(LoadAString(159)) <> "" Then cmdPopDefault.Text = LoadAString(159)

        '000 Checkbox Caption
        If Trim(LoadAString(269)) <> "" Then CBoxPOPSSL.Text = LoadAString(269)

        '000 Frame Caption
        If Trim(LoadAString(191)) <> "" Then GBoxSMTP.Text = LoadAString(191)

        '000 Label Caption
        If Trim(LoadAString(157)) <> "" Then lbSMTPServ.Text = LoadAString(157) & " : "

        ' The SMTP section repeats the POP ids 157, 158, 159 and 269, so a single table entry
        ' controls the matching POP and SMTP caption.
        If Trim(LoadAString(158)) <> "" Then lbSMTPPort.Text = LoadAString(158) & " : "

        '000 CommandButton Caption
        If Trim(LoadAString(159)) <> "" Then cmdSMTPDefault.Text = LoadAString(159)

        '000 Checkbox Caption
        If Trim(LoadAString(269)) <> "" Then CBoxSMTPSSL.Text = LoadAString(269)

        ' CBoxAuth has its own id, 161, and is not shared with the proxy authentication checkbox,
        ' which uses 805.
        If Trim(LoadAString(161)) <> "" Then CBoxAuth.Text = LoadAString(161)

        ' "..." is appended to the table text, so the button shows the entry followed by an
        ' ellipsis.
        If Trim(LoadAString(656)) <> "" Then cmdLogonSetting.Text = LoadAString(656) & "..."
        If Trim(LoadAString(190)) <> "" Then cmdSignature.Text = LoadAString(190)


        '000 Test
        If Trim(LoadAString(237)) <> "" Then GBoxTestSet.Text = LoadAString(237)
        ' Every occurrence of the placeholder %username is replaced with szUserName. The replace
        ' starts at character 1, uses a count of -1 for all matches and compares as text, which
        ' ignores case. For example, "Test %USERNAME now" with szUserName "abc" becomes "Test abc
        ' now". The blank test is made on the raw entry, before substitution.
        If Trim(LoadAString(611)) <> "" Then lbTestSetting.Text = Replace(LoadAString(611), "%username", szUserName, 1, -1, CompareMethod.Text)

        If Trim(LoadAString(238)) <> "" Then cmdTestAccount.Text = LoadAString(238)

        '000 Right To Left
        If Trim(LoadAString(265)) <> "" Then GBoxRightLeft.Text = LoadAString(265)
        If Trim(LoadAString(263)) <> "" Then RadioButtonLeftToRight.Text = LoadAString(263)
        If Trim(LoadAString(264)) <> "" Then RadioButtonRightToLeft.Text = LoadAString(264)

        '000 Frame Proxy Caption
        If Trim(LoadAString(801)) <> "" Then GBoxProxy.Text = LoadAString(801)

        '000 Checkbox Caption
        If Trim(LoadAString(802)) <> "" Then CBoxEnableProxy.Text = LoadAString(802)

        '000 Label Proxy Address
        If Trim(LoadAString(803)) <> "" Then lbProxyAddress.Text = LoadAString(803) & " : "

        ' The proxy port label reuses id 158 with the colon suffix, matching the POP and SMTP port
        ' labels.
        If Trim(LoadAString(158)) <> "" Then lbProxyPort.Text = LoadAString(158) & " : "

        '000 CommandButton Caption
        If Trim(LoadAString(159)) <> "" Then cmdProxyDefault.Text = LoadAString(159)

        '000 Proxy Type
        If Trim(LoadAString(804)) <> "" Then GBoxProxyType.Text = LoadAString(804)
        If Trim(LoadAString(805)) <> "" Then CBoxNeedProxyAuth.Text = LoadAString(805)

        ' Unlike the logon labels, which use the same ids 154 and 155, the proxy user and password
        ' labels get no " : " suffix.
        If Trim(LoadAString(154)) <> "" Then lbProxyUser.Text = LoadAString(154)
        If Trim(LoadAString(155)) <> "" Then lbProxyPassword.Text = LoadAString(155)

        ' The OK and Cancel captions come from ids 143 and 144 and are set last, before the font
        ' pass.
        If Trim(LoadAString(143)) <> "" Then cmdOK.Text = LoadAString(143)
        If Trim(LoadAString(144)) <> "" Then cmdCancel.Text = LoadAString(144)

        ' The font pass runs after all captions are set and does not look at the caption text.
        ' Only szLangid decides the size: the two listed codes take the _9 size constant, and any
        ' other value, including an empty one, falls to Case Else and the _8 constant.
        Select Case szLangid
            ' Both listed codes share one branch. Adding another code here gives it the same
            ' larger font set.
            Case "0804", "0404"

                ' A new Font object is built for each control. All use DEFAULT_FONT, and the style
                ' follows a pattern: group boxes and the guide labels are bold, and the other
                ' labels, buttons, checkboxes and radio buttons are regular.
                GBoxGuides.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                lbMailServerSetting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                lbPOPGuide.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                cmdPopGuide.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbAccntName.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                GBoxFrom.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                lbFromName.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbFromAddr.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                GBoxLogon.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                lbUsername.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbPassword.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                GBoxPOP.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                lbPopServ.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbPopPort.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdPopDefault.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                CBoxPOPSSL.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                GBoxSMTP.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                lbSMTPServ.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbSMTPPort.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdSMTPDefault.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                CBoxSMTPSSL.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                CBoxAuth.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdLogonSetting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdSignature.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                GBoxTestSet.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                lbTestSetting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdTestAccount.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                GBoxRightLeft.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                RadioButtonLeftToRight.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                RadioButtonRightToLeft.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                GBoxProxy.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
                CBoxEnableProxy.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbProxyAddress.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbProxyPort.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdProxyDefault.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                ' GBoxProxyType is the one group box set to Regular here. Case Else does the same,
                ' so its style matches in both branches.
                GBoxProxyType.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                CBoxNeedProxyAuth.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbProxyUser.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lbProxyPassword.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)

            ' This branch sets the same controls, with the same bold or regular style, as the
            ' listed-code branch. Only the size constant differs, so any control added to one
            ' branch needs a matching line in the other.
            Case Else

                ' Guide controls are set first, with bold for the group box and its labels and
                ' regular for the guide button, mirroring the listed-code branch.
                GBoxGuides.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                lbMailServerSetting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                lbPOPGuide.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                cmdPopGuide.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbAccntName.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                GBoxFrom.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                lbFromName.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbFromAddr.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                GBoxLogon.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                lbUsername.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbPassword.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                GBoxPOP.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                lbPopServ.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbPopPort.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdPopDefault.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                CBoxPOPSSL.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                GBoxSMTP.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                lbSMTPServ.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbSMTPPort.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdSMTPDefault.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                CBoxSMTPSSL.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                CBoxAuth.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdLogonSetting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdSignature.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                GBoxTestSet.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                lbTestSetting.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdTestAccount.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)

                ' The direction group box is bold and its two radio buttons are regular, the same
                ' as in the listed-code branch.
                GBoxRightLeft.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                RadioButtonLeftToRight.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                RadioButtonRightToLeft.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)

                ' The proxy controls follow the same pattern: the enable group box is bold, while
                ' the proxy type group box and all other proxy controls are regular.
                GBoxProxy.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
                CBoxEnableProxy.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbProxyAddress.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbProxyPort.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdProxyDefault.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                GBoxProxyType.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                CBoxNeedProxyAuth.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbProxyUser.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lbProxyPassword.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                ' The OK and Cancel buttons finish the pass in the regular style, which also ends
                ' the select since no code follows it.
                cmdOK.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdCancel.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)

        End Select
    End Sub
End Class
