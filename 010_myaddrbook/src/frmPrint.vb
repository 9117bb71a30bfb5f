' Builds an HTML page that lists the contacts whose ids are in arSelectedId, writes it next to the
' executable, loads it into the browser control and sends it to the printer. The Load handler
' drives everything. print walks the ids. LoadInfo fills the shared propInfo record from each
' contact's file. ConstructBody2 turns that record into a table. LoadInfo must run before each
' ConstructBody2 call, because propInfo carries the data between them. Bold and line-break markers
' travel as placeholder strings through the HTML escaping and become tags only at the end of
' TxtToHTMLField.
Imports System.IO.StreamWriter
Imports VB = Microsoft.VisualBasic
Imports mshtml
Imports SHDocVw
Public Class frmprint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the whole page while print builds it. print resets it to the header on each run.
    ''' </summary>
    Private strBody As String
    Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    ''' <summary>
    ''' print runs synchronously inside Load, so the form closes as soon as printing finishes or
    ''' fails.
    ''' </summary>
    Private Sub frmprint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        print()
        Close()
    End Sub
    Private Sub print()
        ' Any error jumps to print_Error and returns without a message, so nothing is printed.
        On Error GoTo print_Error

        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ' The loop sets the bar to 1 through UBound, and three later steps take it the rest of the
        ' way. For example, with UBound 3 the maximum is 7: after the loop ii is 4, and the later
        ' steps set 5, 6 and 7, ending exactly at Maximum.
        ProgressBar1.Maximum = UBound(arSelectedId) + 4
        ProgressBar1.Value = 0
        Application.DoEvents()

        Dim strVal As String
        Dim strCountry As String
        Dim strGroup As String
        Dim cr As String
        Dim fso As System.IO.StreamWriter
        Dim ii As Integer
        Dim strbgcolor As String
        Dim strFontColor As String
        Dim strPath As String
        cr = vbCrLf
        strbgcolor = "white"
        strFontColor = "black"
        strPath = Application.StartupPath & "\" & "STAddtTemp.html"
        strVal = "<HTML>" & cr
        strVal = strVal & "<HEAD>" & cr
        strVal = strVal & "<TITLE>" & "" & "</TITLE>" & cr
        strVal = strVal & "</HEAD>" & cr
        strVal = strVal & "<BODY bgcolor=" & strbgcolor & " text=" & strFontColor & ">" & cr

        strBody = strVal

        ' The group comes from the combo box text and the country from the selected tree node's
        ' tag. With no node selected, reading the tag raises an error that ends print.
        strGroup = Trim(mainFrmMain.cbCountry.Text)
        strCountry = Trim(mainFrmMain.TreeView1.SelectedNode.Tag)

        Dim szBold_begin As String
        Dim szBold_end As String
        ' These placeholders contain no &, <, > or quote, so they pass through the escaping in
        ' TxtToHTMLField unchanged. That function then swaps them for the bold font tags.
        szBold_begin = "ftbold23298746io" ': "<font size=5><b>"
        szBold_end = ":end23298746io" ': "</b></font>"

        strBody = strBody & TxtToHTMLField(szBold_begin & ConvertUnicode("GROUPING") & szBold_end & vbCrLf)
        strBody = strBody & "<table border=0><tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(508))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(strGroup)) & "</td></tr>"
        strBody = strBody & "<tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(501))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(strCountry)) & "</td></tr></table>"

        ' Index 0 is skipped. When a contact's file is missing or unreadable, LoadInfo returns
        ' False and nothing is added for it, but the bar still advances.
        For ii = 1 To UBound(arSelectedId)
            If LoadInfo(arSelectedId(ii)) Then strBody = strBody & ConstructBody2() & cr
            ProgressBar1.Value = ii
            Application.DoEvents()
        Next
        strBody = strBody & "</BODY>" & cr
        strBody = strBody & "</HTML>"

        ' Append is False, so each print overwrites the previous temp page.
        fso = New System.IO.StreamWriter(strPath, False)
        fso.WriteLine(strBody)
        fso.Close()

        ProgressBar1.Value = ii + 1
        browser.Navigate("about:blank")
        ' The wait loop pumps messages until the browser is idle and complete. This makes the
        ' print command act on the fully loaded page.
        browser.Navigate(strPath)
        Do While browser.Busy Or browser.ReadyState <> SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE
            Application.DoEvents()
        Loop

        ProgressBar1.Value = ii + 2
        PrintWebMail1()
        ProgressBar1.Value = ii + 3
        Close()
        Return
print_Error:
        Return

    End Sub

    Public Function TxtToHTMLField(ByVal strInputMessage As String) As String
        On Error Resume Next
        On Error Resume Next
        Dim strOutputMessage As String
        Dim cr As String
        Dim lIndex As Long
        Dim strUnicode As String
        Dim tmpArray() As String
        Dim strNewVal As String
        cr = vbCrLf

        Dim BACKGROUND_COLOR As String
        Dim FONT_COLOR As String
        BACKGROUND_COLOR = "white"
        FONT_COLOR = "black"

        ' & is replaced first so the entities produced by the next lines are not escaped again.
        strInputMessage = Replace(strInputMessage, Chr(38), "&amp;")
        strInputMessage = Replace(strInputMessage, Chr(60), "&lt;")
        strInputMessage = Replace(strInputMessage, Chr(62), "&gt;")
        strInputMessage = Replace(strInputMessage, Chr(34), "&quot;")

        ' A literal &nbsp; would have become &amp;nbsp; above, so callers pass this placeholder
        ' instead and it is restored here.
        strInputMessage = Replace(strInputMessage, "1978nbsp;", "&nbsp;")


        tmpArray = Split(strInputMessage, "?")
        strNewVal = ""
        For lIndex = 0 To UBound(tmpArray)
            If InStr(tmpArray(lIndex), "\") > 0 And InStr(tmpArray(lIndex), "u") > 0 Then
                ' The "u" must directly follow the backslash; otherwise the piece is kept with its
                ' "?" restored.
                If VB.Mid(tmpArray(lIndex), InStr(tmpArray(lIndex), "\") + 1, 1) = "u" Then
                    strUnicode = VB.Left(tmpArray(lIndex), InStr(tmpArray(lIndex), "\") - 1) & "&#"
                    strUnicode = strUnicode & VB.Mid(tmpArray(lIndex), InStr(tmpArray(lIndex), "\") + 2)
                    strNewVal = strNewVal + strUnicode & ";"
                Else
                    strNewVal = strNewVal + tmpArray(lIndex) & "?"
                End If
            Else
                strNewVal = strNewVal + tmpArray(lIndex) & "?"
            End If
        Next
        ' The loop appends "?" after every piece, including the last, so that trailing one is
        ' dropped.
        If VB.Right(strNewVal, 1) = "?" Then
            strNewVal = VB.Left(strNewVal, Len(strNewVal) - 1)
        End If
        strInputMessage = strNewVal

        Dim ccc As String
        Dim Dest As String
        Dim szBold_begin As String
        Dim szBold_end As String
        Dim szBreadLine As String
        szBold_begin = "ftbold23298746io" ': "<font size=5><b>"
        szBold_end = ":end23298746io" ': "</b></font>"
        ccc = szBold_begin
        Dest = "<font size=5><b>"
        strInputMessage = Replace(strInputMessage, ccc, Dest)
        ccc = szBold_end
        Dest = "</b></font>"
        strInputMessage = Replace(strInputMessage, ccc, Dest)

        szBreadLine = "283746vbcrlf36473"
        ' ConstructBody2 puts this placeholder where address and notes contain <NextLine>. Here it
        ' becomes a line break followed by a space.
        strInputMessage = Replace(strInputMessage, szBreadLine, "<BR>&nbsp;")

        ccc = Chr(13) + Chr(10)
        Dest = "<BR>"
        strOutputMessage = strOutputMessage & Replace(strInputMessage, ccc, Dest)
        Return strOutputMessage
    End Function

    Private Function ConvertUnicode(ByVal UnicodeIN As String) As String
        On Error Resume Next
        Dim intI As Long
        Dim StrC As String
        Dim strRetValue As String

        strRetValue = ""

        For intI = 1 To VB.Len(UnicodeIN)
            If IsUnicode(Mid$(UnicodeIN, intI, 1)) = True Then
                StrC = AscW(Mid$(UnicodeIN, intI, 1))
                If VB.Left(StrC, 1) = "-" Then
                    StrC = AscW(Mid$(UnicodeIN, intI, 1)) + 65536
                End If
                strRetValue = strRetValue & "\u" & StrC & "?"
            Else
                strRetValue = strRetValue + Mid$(UnicodeIN, intI, 1)
            End If
        Next
        Return strRetValue
    End Function


    ''' <summary>
    ''' GetTempPath fills the 255-space buffer and returns the path length, which Left uses to cut
    ''' off the padding.
    ''' </summary>
    Function GetWindowTemp() As String
        'Returns the windows Temp directory path
        On Error GoTo GetWindowTemp_Error
        Dim strTmp As String
        Dim r As Long
        Dim sTmpPath As String

        strTmp = Space(255)
        r = GetTempPath(255, strTmp)
        sTmpPath = VB.Left(strTmp, r)
GetWindowTemp_Error:
        Return sTmpPath
    End Function

    ''' <summary>
    ''' Renders the contact now in propInfo. The output is a bold name heading after two line
    ''' breaks, then a two-column table of label and value rows. Labels come from LoadAString, and
    ''' each value is prefixed with " : ". Each piece goes through ConvertUnicode and then
    ''' TxtToHTMLField.
    ''' </summary>
    Private Function ConstructBody2() As String
        On Error Resume Next
        Dim strAddress As String
        Dim strNotes As String
        Dim szFullBook As String
        Dim szBold_begin As String
        Dim szBold_end As String
        Dim szBreadLine As String
        szBold_begin = "ftbold23298746io" ': "<font size=5><b>"
        szBold_end = ":end23298746io" ': "</b></font>"
        szBreadLine = "283746vbcrlf36473" ': "<BR>&nbsp;"
        szFullBook = TxtToHTMLField(vbCrLf & vbCrLf & szBold_begin & ConvertUnicode(propInfo.szName) & szBold_end & vbCrLf)

        szFullBook = szFullBook & "<table border=0><tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(532))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szMail)) & "</td></tr>"

        ' The placeholders become five &nbsp; between the phone number and the extension label.
        szFullBook = szFullBook & "<tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(503))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szTelNo1)) & TxtToHTMLField("1978nbsp; 1978nbsp; 1978nbsp; 1978nbsp; 1978nbsp;" & ConvertUnicode(LoadAString(505))) & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szExt1)) & "</td></tr>"
        szFullBook = szFullBook & "<tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(504))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szTelNo2)) & TxtToHTMLField("1978nbsp; 1978nbsp; 1978nbsp; 1978nbsp; 1978nbsp;" & ConvertUnicode(LoadAString(505))) & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szExt2)) & "</td></tr>"
        szFullBook = szFullBook & "<tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(518))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szMobile)) & "</td></tr>"
        szFullBook = szFullBook & "<tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(519))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szFaxNo)) & "</td></tr>"
        szFullBook = szFullBook & "<tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(562))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szCompany)) & "</td></tr>"
        szFullBook = szFullBook & "<tr><td>" & TxtToHTMLField(ConvertUnicode(LoadAString(563))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(propInfo.szDesignation)) & "</td></tr>"

        ' <NextLine> is swapped for the break placeholder before escaping. Left as is, its angle
        ' brackets would be escaped and it would print literally.
        strAddress = Replace(propInfo.szAddr, Chr(60) & "NextLine" & Chr(62), szBreadLine)
        szFullBook = szFullBook & "<tr><td vAlign=top>" & TxtToHTMLField(ConvertUnicode(LoadAString(520))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(strAddress)) & "</td></tr>"
        strNotes = Replace(propInfo.szNotes, Chr(60) & "NextLine" & Chr(62), szBreadLine)
        szFullBook = szFullBook & "<tr><td vAlign=top>" & TxtToHTMLField(ConvertUnicode(LoadAString(564))) & "</td><td>" & TxtToHTMLField(" : " & ConvertUnicode(strNotes)) & "</td></tr>"
        szFullBook = szFullBook & "</table>"
        Return szFullBook
    End Function

    ''' <summary>
    ''' Reads one contact from data\&lt;id&gt;.b64 under the program folder into propInfo, one
    ''' Setting key per field. It returns False when Dir finds no such file, through the function's
    ''' default value, or when a read raises an error. An absent key yields an empty string.
    ''' </summary>
    Private Function LoadInfo(ByVal szId As String) As Boolean

        On Error GoTo ErrHandler
        Dim szFilename As String
        szFilename = Application.StartupPath & "\data\" & szId & ".b64"

        If Dir(szFilename, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.Archive) = "" Then Exit Function
        propInfo.szName = ReadINI("Setting", "infoname", "", szFilename)
        propInfo.szCategory = ReadINI("Setting", "category", "", szFilename)
        propInfo.dwCountry = ReadINI("Setting", "country", "", szFilename)

        propInfo.szTelNo1 = ReadINI("Setting", "tel1", "", szFilename)
        propInfo.szExt1 = ReadINI("Setting", "ext1", "", szFilename)
        propInfo.szTelNo2 = ReadINI("Setting", "tel2", "", szFilename)
        propInfo.szExt2 = ReadINI("Setting", "ext2", "", szFilename)
        propInfo.szMobile = ReadINI("Setting", "mobile", "", szFilename)
        propInfo.szFaxNo = ReadINI("Setting", "fax", "", szFilename)
        propInfo.szCompany = ReadINI("Setting", "company", "", szFilename)
        propInfo.szDesignation = ReadINI("Setting", "designation", "", szFilename)
        propInfo.szAddr = ReadINI("Setting", "addr", "", szFilename)
        propInfo.szNotes = ReadINI("Setting", "notes", "", szFilename)
        propInfo.szMail = ReadINI("Setting", "mail", "", szFilename)

        Return True
        Exit Function
ErrHandler:
        Return False

    End Function
    ''' <summary>
    ''' Runs the browser's print command with the default option and ignores any failure, so print
    ''' still goes on to close the form.
    ''' </summary>
    Private Sub PrintWebMail1()
        On Error GoTo PrintWebMail1_Error
        Application.DoEvents()
        browser.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)
        Exit Sub
PrintWebMail1_Error:
    End Sub

    
End Class
