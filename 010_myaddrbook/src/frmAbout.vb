''' <summary>
''' Shows an About dialog that, when loaded, fills its caption, title, version, disclaimer and
''' button text from string lookups and the running file's version, picks font sizes by language id,
''' and closes when OK is clicked.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub

    Private Sub LoadCaption()
        '************  set caption to  "about *** "
        Me.Text = Replace(LoadLicString(303), "%s", LoadAString(308), 1, -1, CompareMethod.Text)

        ' This reads the file version resource of the executing assembly's file, not its assembly
        ' version.
        lblVersion.Text = "Version " + FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion

        '*****  set form title to "About %s"
        lblTitle.Text = Me.Text

        '************ set disclaimer text
        If Trim$(LoadLicString(500)) <> "" Then
            lblDisclaimer.Text = LoadLicString(500)
        End If

        '********************** load command button caption
        If Trim$(LoadLicString(100)) <> "" Then
            cmdOK.Text = LoadLicString(100)
        End If

        ' Language ids "0804" and "0404" get the size-9 font and all others get size 8; only these
        ' three controls change.
        Select Case szLangid

            Case Is = "0804", "0404" 'Simplified chinese , Traditional chinese
                lblVersion.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                lblDisclaimer.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                lblVersion.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                lblDisclaimer.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)

        End Select
    End Sub

  
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

  
End Class
