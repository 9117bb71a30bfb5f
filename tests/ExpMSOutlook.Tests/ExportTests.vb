Imports MimeKit
Imports ExpMSOutlook

' The export job (H2): messages named in ExpData.ste (an .eml, and a .zip locked with the
' passphrase in Da736134.ste, encrypted as MelsaNor writes it) go into the Outlook stand-in's
' store (OUTLOOK_STORE, made here), each in the folder named like the one it came from.
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in the folder name gives each test instance its own root, so runs never share a store
    ''' or mail tree.
    ''' </summary>
    Private ReadOnly m_Temp As String = Path.Combine(Path.GetTempPath(), "olExp" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Store As String = Path.Combine(m_Temp, "store", "Personal Folders")
    Private ReadOnly m_Mail As String = Path.Combine(m_Temp, "Default", "acc")

    Public Sub New()
        ' The exporter reads its target from OUTLOOK_STORE. Its "Personal Folders" subfolder holds
        ' one directory per mail folder, and Items reads them back.
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", Path.Combine(m_Temp, "store"))
        Directory.CreateDirectory(Path.Combine(m_Store, "Inbox"))
        Directory.CreateDirectory(Path.Combine(m_Store, "Sent Items"))
        Directory.CreateDirectory(Path.Combine(m_Mail, "Inbox"))
        Directory.CreateDirectory(Path.Combine(m_Mail, "Sent Items"))
        File.WriteAllText(Path.Combine(m_Mail, "Inbox", "100.eml"), String.Join(vbCrLf,
            "From: alice@example.com", "To: bob@example.com", "Cc: carol@example.com", "Bcc: secret@example.com",
            "X-Mailer: Test", "Message-ID: <one@example.com>",
            "Subject: Export one", "Date: Tue, 01 Dec 2026 10:00:00 +0000", "MIME-Version: 1.0",
            "Content-Type: multipart/mixed; boundary=""b1""", "", "--b1", "Content-Type: text/html; charset=utf-8", "",
            "<p>html one</p>", "--b1", "Content-Type: application/octet-stream; name=""data.bin""",
            "Content-Disposition: attachment; filename=""data.bin""", "Content-Transfer-Encoding: base64", "",
            "AQIDBA==", "--b1--", ""))
        Dim sZipped As String = Path.Combine(m_Mail, "Sent Items", "101.eml")
        File.WriteAllText(sZipped, "From: bob@example.com" & vbCrLf & "To: alice@example.com" & vbCrLf &
            "Subject: Export two" & vbCrLf & "Date: Wed, 02 Dec 2026 10:00:00 +0000" & vbCrLf & vbCrLf & "text two" & vbCrLf)
        Assert.True(ModZip.zipfile(sZipped, "pass-1234"))
        File.Delete(sZipped)
        ' ExpData.ste names each message by path without an extension. The tests expect the
        ' exporter to find 100.eml and the zipped 101 from these.
        File.WriteAllLines(Application.StartupPath & "\ExpData.ste", {Path.Combine(m_Mail, "Inbox", "100"), Path.Combine(m_Mail, "Sent Items", "101")})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_Temp, True)
        File.Delete(Application.StartupPath & "\ExpData.ste")
        File.Delete(Application.StartupPath & "\Da736134.ste")
    End Sub

    ' MelsaNor's frmExpOutlook writes the login passphrase so.
    Private Shared Sub WritePassphrase(ByVal sPass As String)
        ' The passphrase is encrypted with the export key and followed by CRLF. The exporter must
        ' decrypt it with the same key.
        File.WriteAllText(Application.StartupPath & "\Da736134.ste", New clsEncDecString().EncryptString128Bit(sPass, "3jForExport4&@Lo..") & vbCrLf)
    End Sub

    ' Runs the form as main does, closing the count message, until the form closes.
    Private Shared Sub RunExport()
        Dim f As New frmExpMSOutlook()
        ' Every 200 ms this closes every open form except the export form, such as the count
        ' message box, which would otherwise wait for a user.
        Dim closer As New Timer() With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot f).ToList()
                                        o.Close()
                                    Next
                                End Sub
        closer.Start()
        f.Show()
        ' No Application.Run loop runs here, so messages are pumped by hand until the form
        ' disposes itself or 60 s pass.
        Dim t As DateTime = DateTime.Now.AddSeconds(60)
        While Not f.IsDisposed AndAlso DateTime.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        closer.Dispose()
        Assert.True(f.IsDisposed, "timed out")
    End Sub

    ''' <summary>
    ''' Each .eml in the named store folder is parsed by MimeKit. A missing folder gives an empty
    ''' array, so the Drafts checks need no folder.
    ''' </summary>
    Private Function Items(ByVal sFolder As String) As MimeMessage()
        Dim sDir = Path.Combine(m_Store, sFolder)
        If Not Directory.Exists(sDir) Then Return {}
        Return Directory.GetFiles(sDir, "*.eml").Select(Function(s) MimeMessage.Load(s)).ToArray()
    End Function

    <Fact>
    Public Sub ExportsEmlAndZipIntoTheFoldersOfTheSameName()
        WritePassphrase("pass-1234")
        RunExport()

        ' Single checks both the subject and that exactly one item was filed in Inbox.
        Dim one = Items("Inbox").Single()
        Assert.Equal("Export one", one.Subject)
        Assert.Equal("bob@example.com", one.To.Mailboxes.Single().Address)
        Assert.Equal("carol@example.com", one.Cc.Mailboxes.Single().Address)
        Assert.Equal("secret@example.com", one.Bcc.Mailboxes.Single().Address)
        Assert.Contains("html one", one.HtmlBody)
        Dim part = one.Attachments.OfType(Of MimePart)().Single()
        Assert.Equal("data.bin", part.FileName)
        Using ms As New MemoryStream()
            part.Content.DecodeTo(ms)
            Assert.Equal(New Byte() {1, 2, 3, 4}, ms.ToArray())
        End Using
        Dim two = Items("Sent Items").Single()
        Assert.Equal("Export two", two.Subject)
        Assert.Contains("text two", two.HtmlBody)          ' a text-only message: the reader gives its text as HTML
        ' Nothing is filed in a folder that ExpData.ste does not name.
        Assert.Empty(Items("Drafts"))
        Assert.False(File.Exists(Application.StartupPath & "\101.eml"))    ' the extracted copy is wiped
        ' The passphrase file is deleted once the export has read it.
        Assert.False(File.Exists(Application.StartupPath & "\Da736134.ste"))
    End Sub

    <Fact>
    Public Sub ZipWithAnotherPassphraseIsSkipped()
        WritePassphrase("not-the-zip-pass")
        RunExport()

        Assert.Equal("Export one", Items("Inbox").Single().Subject)
        ' With the wrong passphrase the zipped 101 cannot be extracted and is skipped, while the
        ' plain 100.eml is still exported.
        Assert.Empty(Items("Sent Items"))
        Assert.Empty(Items("Drafts"))
    End Sub

    <Fact>
    Public Sub BlankKeyLineLeavesNoTempFolder()
        ' The key line is blank: only a line break. The test checks that no temp folder under My
        ' Documents is left behind.
        File.WriteAllText(Application.StartupPath & "\Da736134.ste", vbCrLf)
        RunExport()

        Assert.False(Directory.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "MelsaNorMailTemp2")))
    End Sub
End Class
