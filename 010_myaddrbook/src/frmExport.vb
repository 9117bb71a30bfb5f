Imports System.IO

''' <summary>
''' Exports every contact of name.ste (its data file data\&lt;id&gt;.b64) in the form the matching
''' import of this suite reads back, with frmExportMsg shown meanwhile: MS Outlook as contacts of
''' Outlook's default contact folder (read by syncMS), Outlook Express into the address-book file
''' of the AddrBookWab stand-in (read by sync), IncrediMail and Yahoo as the CSV file that
''' syncIncredi reads. A file name left empty is asked for.
''' </summary>
Public Class frmExport
    Inherits System.Windows.Forms.Form

    ''' <summary>The CSV columns syncIncredi reads (after a header line).</summary>
    Private Const COL_NAME As Integer = 3, COL_FAX As Integer = 4, COL_JOBTITLE As Integer = 6, COL_TELOFFICE As Integer = 8
    Private Const COL_EMAIL As Integer = 9, COL_NOTES As Integer = 10, COL_ADDRESS As Integer = 11, COL_COMPANY As Integer = 14
    Private Const COL_MOBILE As Integer = 15, COL_TELOFFICE2 As Integer = 17, COL_COUNT As Integer = 25

    Public Sub ExportIncredible(Optional ByVal szFile As String = "")
        ExportCsv(szFile, "IncrediMail.csv")
    End Sub

    Public Sub ExportYahoo(Optional ByVal szFile As String = "")
        ExportCsv(szFile, "Yahoo.csv")
    End Sub

    ''' <summary>
    ''' One line a contact, "name,e-mail", after a header line, into the file that the
    ''' AddrBookWab stand-in reads (environment variable WAB_FILE, else wab.txt beside the program).
    ''' </summary>
    Public Sub ExportOE()
        Dim szFile As String = Environment.GetEnvironmentVariable("WAB_FILE")
        If Trim(szFile) = "" Then szFile = Application.StartupPath & "\wab.txt"
        Dim fMsg As frmExportMsg = ShowMsg()
        Try
            Dim sw As New StreamWriter(szFile, False)
            sw.WriteLine("Name,E-mail Address")
            For Each szId As String In ContactIds()
                sw.WriteLine(CsvValue(Info(szId, "infoname")) & "," & CsvValue(Info(szId, "mail")))
            Next
            sw.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        fMsg.Close()
    End Sub

    ''' <summary>Saves each contact as a new Outlook contact item.</summary>
    Public Sub ExportMSO()
        Dim fMsg As frmExportMsg = ShowMsg()
        Try
            Dim oApp As Object = New Microsoft.Office.Interop.Outlook.Application
            For Each szId As String In ContactIds()
                Dim oContact As Object = oApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olContactItem)
                oContact.FullName = Info(szId, "infoname")
                oContact.Email1Address = Info(szId, "mail")
                oContact.BusinessTelephoneNumber = Info(szId, "tel1")
                oContact.HomeTelephoneNumber = Info(szId, "tel2")
                oContact.MobileTelephoneNumber = Info(szId, "mobile")
                oContact.BusinessFaxNumber = Info(szId, "fax")
                oContact.CompanyName = Info(szId, "company")
                oContact.JobTitle = Info(szId, "designation")
                oContact.HomeAddress = Replace(Info(szId, "addr"), "<NextLine>", vbCrLf)
                oContact.Body = Replace(Info(szId, "notes"), "<NextLine>", vbCrLf)
                oContact.Save()
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        fMsg.Close()
    End Sub

    Private Sub ExportCsv(ByVal szFile As String, ByVal szDefault As String)
        If Trim(szFile) = "" Then
            Dim dlg As New SaveFileDialog
            dlg.Filter = "CSV (*.csv)|*.csv"
            dlg.FileName = szDefault
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            szFile = dlg.FileName
        End If
        Dim fMsg As frmExportMsg = ShowMsg()
        Try
            Dim sw As New StreamWriter(szFile, False)
            Dim arCol(COL_COUNT - 1) As String
            arCol(COL_NAME) = "Name" : arCol(COL_EMAIL) = "E-mail Address"
            sw.WriteLine(Join(arCol, ","))
            For Each szId As String In ContactIds()
                ReDim arCol(COL_COUNT - 1)
                arCol(COL_NAME) = CsvValue(Info(szId, "infoname"))
                arCol(COL_FAX) = CsvValue(Info(szId, "fax"))
                arCol(COL_JOBTITLE) = CsvValue(Info(szId, "designation"))
                arCol(COL_TELOFFICE) = CsvValue(Info(szId, "tel1"))
                arCol(COL_EMAIL) = CsvValue(Info(szId, "mail"))
                arCol(COL_NOTES) = CsvValue(Info(szId, "notes"))
                arCol(COL_ADDRESS) = CsvValue(Info(szId, "addr"))
                arCol(COL_COMPANY) = CsvValue(Info(szId, "company"))
                arCol(COL_MOBILE) = CsvValue(Info(szId, "mobile"))
                arCol(COL_TELOFFICE2) = CsvValue(Info(szId, "tel2"))
                sw.WriteLine(Join(arCol, ","))
            Next
            sw.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        fMsg.Close()
    End Sub

    Private Function ShowMsg() As frmExportMsg
        Dim fMsg As New frmExportMsg
        fMsg.Show()
        Application.DoEvents()
        Return fMsg
    End Function

    ''' <summary>The ids of name.ste whose data file exists.</summary>
    Private Function ContactIds() As String()
        Dim arId As New List(Of String)
        Dim sFile As String = Application.StartupPath & "\name" & extensionName
        If FileExists(sFile) Then
            For Each sLine As String In File.ReadAllLines(sFile)
                Dim ar() As String = Split(sLine, ",")
                If ar.GetUpperBound(0) > 0 AndAlso FileExists(Application.StartupPath & "\data\" & TrimQuotes(ar(0)) & ".b64") Then arId.Add(TrimQuotes(ar(0)))
            Next
        End If
        Return arId.ToArray()
    End Function

    Private Function Info(ByVal szId As String, ByVal szKey As String) As String
        Return ReadINI("Setting", szKey, "", Application.StartupPath & "\data\" & szId & ".b64")
    End Function

    ''' <summary>A field of a comma-separated line can hold no comma.</summary>
    Private Function CsvValue(ByVal szValue As String) As String
        Return Replace(szValue, ",", " ")
    End Function
End Class
