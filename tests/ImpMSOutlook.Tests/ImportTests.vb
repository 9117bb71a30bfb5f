Imports MimeKit
Imports ImpMSOutlook

' The import job (H1) over an Outlook stand-in store made here (OUTLOOK_STORE): the form lists the
' mail items not yet in <parent>\Default\MsMsg.ste, and OK writes them as .eml files plus ImpData.ste.
Public Class ImportTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in the name keeps each test's mail store apart.
    ''' </summary>
    Private ReadOnly m_Store As String = Path.Combine(Path.GetTempPath(), "olImp" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_ImpData As String = Application.StartupPath & "\ImpData.ste"
    ''' <summary>
    ''' The import list lives in Default under the parent of the exe folder. Items named there count
    ''' as imported and are not listed.
    ''' </summary>
    Private ReadOnly m_MsMsg As String = Path.Combine(Directory.GetParent(Application.StartupPath).FullName, "Default", "MsMsg.ste")

    Public Sub New()
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", m_Store)
        Dim att As New BodyBuilder() With {.TextBody = "plain one", .HtmlBody = "<p>html one</p>"}
        att.Attachments.Add("report.bin", New Byte() {1, 2, 3, 4})
        AddMail("Inbox", "m1.eml", "Hello one", "alice@example.com", "", att)
        ' m2 has a Bcc and a text-only body, so the test can check that both come through the
        ' import.
        AddMail("Sent Items", "m2.eml", "Second", "bob@example.com", "secret@example.com", New BodyBuilder() With {.TextBody = "text two"})
        AddMail("Sent Items", "m3.eml", "Imported before", "bob@example.com", "", New BodyBuilder() With {.TextBody = "three"})
        Directory.CreateDirectory(Path.GetDirectoryName(m_MsMsg))
        ' Marks m3.eml as already imported, so the form lists only m1 and m2.
        File.WriteAllText(m_MsMsg, "m3deml" & vbCrLf)   ' m3.eml as MelsaNor's InsertMSMsg writes it
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_Store, True)
        File.Delete(m_MsMsg)
        File.Delete(m_ImpData)
    End Sub

    Private Sub AddMail(ByVal sFolder As String, ByVal sFile As String, ByVal sSubject As String, ByVal sFrom As String, ByVal sBcc As String, ByVal oBody As BodyBuilder)
        Dim msg As New MimeMessage()
        msg.From.Add(MailboxAddress.Parse(sFrom))
        msg.To.Add(MailboxAddress.Parse("carol@example.com"))
        If sBcc <> "" Then msg.Bcc.Add(MailboxAddress.Parse(sBcc))
        msg.Subject = sSubject
        msg.Date = New DateTimeOffset(2026, 12, 1, 10, 0, 0, TimeSpan.Zero)
        msg.Body = oBody.ToMessageBody()
        Directory.CreateDirectory(Path.Combine(m_Store, "Personal Folders", sFolder))
        msg.WriteTo(Path.Combine(m_Store, "Personal Folders", sFolder, sFile))
    End Sub

    ''' <summary>
    ''' Pumps messages for up to 30 s until fDone holds. The final assert makes a timeout fail the
    ''' test rather than pass silently.
    ''' </summary>
    Private Shared Sub Pump(ByVal fDone As Func(Of Boolean))
        Dim t As DateTime = DateTime.Now.AddSeconds(30)
        While Not fDone() AndAlso DateTime.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(fDone(), "timed out")
    End Sub

    ' Shows the form and waits for its first timer tick (the Outlook scan).
    Private Shared Function ShowListed() As frmImpOutlook
        Dim f As New frmImpOutlook()
        f.Show()
        ' The test takes Timer1 turning off as the sign that its first tick, the scan, has
        ' finished.
        Pump(Function() Not f.Timer1.Enabled)
        Return f
    End Function

    <Fact>
    Public Sub ImportsTheNewItemsAsEmlFilesAndIndexLines()
        Dim f = ShowListed()
        ' SubItems(4) holds the subject. m3 is missing because the import list already holds it.
        Assert.Equal({"Hello one", "Second"}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(4).Text).ToArray())

        f.CheckBox1.Checked = True
        f.cmdOK.PerformClick()
        Pump(Function() f.IsDisposed)

        Dim lines = File.ReadAllLines(m_ImpData)
        ' The first line is the temp folder. Then each item gives its folder and file names, each
        ' after its length (Inbox 5, Sent Items 10, m1.eml 6), and then the number N that names
        ' N.eml in the temp folder.
        Assert.Equal({ModGeneral.MelsaNorTempFolder, "5 Inbox 6 m1.eml 1", "10 Sent Items 6 m2.eml 2"}, lines)
        Dim m2 = MimeMessage.Load(ModGeneral.MelsaNorTempFolder & "\2.eml")
        Assert.Equal("Second", m2.Subject)
        Assert.Equal("secret@example.com", m2.Bcc.Mailboxes.Single().Address)
        Assert.Null(m2.HtmlBody)                          ' a text-only item stays text
        Assert.Contains("text two", m2.TextBody)
        Dim m1 = MimeMessage.Load(ModGeneral.MelsaNorTempFolder & "\1.eml")
        Assert.Equal("alice@example.com", m1.From.Mailboxes.Single().Address)
        Assert.Contains("html one", m1.HtmlBody)
        Assert.Empty(m1.Bcc)
        Dim part = m1.Attachments.OfType(Of MimePart)().Single()
        Assert.Equal("report.bin", part.FileName)
        Using ms As New MemoryStream()
            part.Content.DecodeTo(ms)
            Assert.Equal(New Byte() {1, 2, 3, 4}, ms.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CancelLeavesNoIndexAndNoTempFolder()
        Dim f = ShowListed()
        f.cmdCancel.PerformClick()
        Pump(Function() f.IsDisposed)
        ' Cancel writes no index and removes the temp folder, even though the scan ran.
        Assert.False(File.Exists(m_ImpData))
        Assert.False(Directory.Exists(ModGeneral.MelsaNorTempFolder))
    End Sub

    <Fact>
    Public Sub CheckIniMakesAMissingSettingFile()
        ' setting.ini is removed so that CheckINI has to create it. The new file's language is
        ' 0409.
        File.Delete(Application.StartupPath & "\setting.ini")
        Assert.True(ModIniFile.CheckINI())
        Assert.Equal("0409", ModIniFile.GetLanguage())
    End Sub
End Class
