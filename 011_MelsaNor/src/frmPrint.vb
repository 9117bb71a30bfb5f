''' <summary>
''' Prints an HTML message body, with a From/To/Cc/Sent/Subject header, through a hidden web browser
''' control. Callers set tmphtml and the header fields before the form loads. Load points the
''' browser at a blank page, waits for it and turns on design mode, then starts Timer1. The timer
''' tick fills the body, puts the encoded header in front of it, prints once and closes the form.
''' </summary>
Public Class frmPrint
    Public m_htmlDoc As mshtml.IHTMLDocument2
    Public tmphtml As String
    Public strFrom_select As String
    Public strTo_select As String
    Public strCc_select As String
    Public strRecvDate_Select As String
    Public strSub_select As String

    Private Sub frmPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Me.Hide()
        Me.Visible = False
        Me.Height = 0
        Me.Width = 0
        WebBrowserPrint.Navigate("about:blank")
        ' Pumps messages until the blank page has finished loading, because Document is not usable
        ' before then.
        Do While WebBrowserPrint.Busy Or WebBrowserPrint.ReadyState <> SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE
            Application.DoEvents()
        Loop
        m_htmlDoc = WebBrowserPrint.Document
        m_htmlDoc.designMode = "on"
        Timer1.Enabled = True

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim strHeader As String
        Me.Hide()
        Me.Visible = False
        ' Disabled first, so printing happens only on the first tick.
        Timer1.Enabled = False
        Try
            ' If tmphtml is empty or only spaces, nothing is printed, but the form still closes.
            If Trim(tmphtml) <> "" Then
                m_htmlDoc.body.innerHTML = tmphtml
                ' Encoding keeps characters such as < and & in the header fields from being read
                ' as markup.
                strFrom_select = System.Net.WebUtility.HtmlEncode(strFrom_select)
                strTo_select = System.Net.WebUtility.HtmlEncode(strTo_select)

                strCc_select = System.Net.WebUtility.HtmlEncode(strCc_select)
                strSub_select = System.Net.WebUtility.HtmlEncode(strSub_select)
                strHeader = "<br><b>From: </b>" & strFrom_select & "<br><b>To: </b>" & strTo_select & "<br>"
                ' The Cc line appears only when Cc is not blank.
                If Trim(strCc_select) <> "" Then
                    strHeader = strHeader & "<b>Cc: </b>" & strCc_select & "<br>"
                End If
                strHeader = strHeader & "<b>Sent: </b>" & System.Net.WebUtility.HtmlEncode(strRecvDate_Select) & "<br>"
                strHeader = strHeader & "<b>Subject: </b>" & strSub_select & "<br><br><br>"
                ' "afterBegin" puts the header before the existing body content.
                m_htmlDoc.body.insertAdjacentHTML("afterBegin", strHeader)
                m_htmlDoc.execCommand("PRINT", False)
            End If
        Catch err As Exception
            ' The style value 16 shows the message with the critical-error icon.
            MsgBox(err.Message.ToString, 16, "frmPrint")
        End Try

        Me.Close()
    End Sub


End Class
