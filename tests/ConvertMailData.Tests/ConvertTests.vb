' ConvertMailData's start (ModGeneral.Main) as MelsaNor's login leaves it: the passphrase in
' Da736134 (encrypted by 009's clsEncDecString, as frmLogin does) beside the exe (here the test's
' folder), the old store where the code looks for it (Left(StartupPath, 1) & ":\Program\mymail",
' "/:/Program/mymail" here) and MelsaNor's Default folder one level up.
Public Class ConvertTests
    Implements IDisposable

    Private Const Key As String = "CONVERT_KEY_PLACEHOLDER"
    Private Const Pass As String = "secret12"
    Private ReadOnly m_Exe As String = System.Windows.Forms.Application.StartupPath
    Private ReadOnly m_Old As String = Strings.Left(m_Exe, 1) & ":\Program\mymail"
    Private ReadOnly m_New As String = Path.GetDirectoryName(m_Exe) & "\Default"

    Public Sub New()
        ' Dispose runs first and clears whatever an earlier failed run left behind, so every test
        ' starts from the same tree.
        Dispose()
        Directory.CreateDirectory(m_Old & "\Default\Home\Inbox")
        Directory.CreateDirectory(m_Old & "\Default\Home\Work")
        Directory.CreateDirectory(m_New)
        File.WriteAllText(m_Old & "\bp.dat", "0")
        File.WriteAllText(m_Old & "\Default\account.tmp", "[NoOfAccnt]" & vbCrLf & "NoOfAccnt=1" & vbCrLf & "[Accnt1]" & vbCrLf & "Name=Home" & vbCrLf &
            "[HomeReceive]" & vbCrLf & "Server=127.0.0.1" & vbCrLf & "Port=1110" & vbCrLf)
        File.WriteAllText(m_Old & "\Default\Home\Folder.dat", "Work" & vbCrLf)
        File.WriteAllText(m_Old & "\Default\Home\Inbox\7.eml", "Subject: seven")
        File.WriteAllText(m_Old & "\Default\Home\Inbox\9.eml", "Subject: nine")
        ' The zip is made with the passphrase and the .eml is then deleted, so message 9 can only
        ' be kept if the converter unpacks it with the decrypted passphrase.
        ConvertMailData.ModZip.zipfile(m_Old & "\Default\Home\Inbox\9.eml", Pass)
        File.Delete(m_Old & "\Default\Home\Inbox\9.eml")
        ' The index names 7, 12 and 9, but no file exists for 12, so the converted index must drop
        ' that line and keep two.
        File.WriteAllText(m_Old & "\Default\Home\Inbox\Inbox.dat", IndexLine("7", "seven") & IndexLine("12", "gone") & IndexLine("9", "nine"))
        File.WriteAllText(m_Old & "\Default\Home\Work\3.eml", "Subject: three")
        File.WriteAllText(m_Old & "\Default\Home\Work\Work.dat", IndexLine("3", "three"))
        ' A message counter of 41 makes the new numbers start at 42: Inbox 7 becomes 42, 9 becomes
        ' 43, then Work 3 becomes 44, and the counter ends at 44.
        File.WriteAllText(m_New & "\MsgNum.ste", "41")
        File.WriteAllText(m_Exe & "\Da736134.ste", New clsEncDecString().EncryptString128Bit(Pass, Key) & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each delete checks for existence first, so Dispose also works when nothing has been
        ' created yet, as in the constructor's first call.
        If Directory.Exists(m_Old) Then Directory.Delete(m_Old, True)
        If Directory.Exists(m_New) Then Directory.Delete(m_New, True)
        File.Delete(m_Exe & "\Da736134.ste")
        File.Delete(m_Exe & "\Cont736134.ste")
    End Sub

    Private Shared Function IndexLine(ByVal sId As String, ByVal sSubject As String) As String
        Return sId & "<~|!>a@example.com<~|!>b@example.com<~|!>Mon, 01 Jan 2007 10:00:00 GMT<~|!>" & sSubject & "<~|!>10<~|!>0<~|!>1" & vbCrLf
    End Function

    <Fact>
    Public Sub BringsOldAccountsAndMailIntoDefaultAndMarksItDone()
        ConvertMailData.ModGeneral.Main()

        Dim oIni As New ConvertMailData.IniFile(m_New & "\account.ini")
        ' The sections of account.tmp reappear unchanged in account.ini under the new folder.
        Assert.Equal("1", oIni.GetString("NoOfAccnt", "NoOfAccnt", ""))
        Assert.Equal("Home", oIni.GetString("Accnt1", "Name", ""))
        Assert.Equal("1110", oIni.GetString("HomeReceive", "Port", ""))
        ' Numbered on from MelsaNor's MsgNum; the line whose file is gone is left out; no
        ' CompressMethod means 3, so the zip made with the passphrase is unpacked.
        Dim aInbox() As String = File.ReadAllLines(m_New & "\Home\Inbox\Inbox.ste")
        Assert.Equal(2, aInbox.Length)
        Assert.StartsWith("42<~|!>a@example.com<~|!>", aInbox(0))
        Assert.StartsWith("43<~|!>", aInbox(1))
        Assert.EndsWith("<~|!>nine<~|!>10<~|!>0<~|!>1", aInbox(1))
        Assert.Equal("Subject: seven", File.ReadAllText(m_New & "\Home\Inbox\42.eml"))
        Assert.Equal("Subject: nine", File.ReadAllText(m_New & "\Home\Inbox\43.eml"))
        ' After the zip made with the passphrase is unpacked into 43.eml, the zip itself is not
        ' kept.
        Assert.False(File.Exists(m_New & "\Home\Inbox\43.zip"))
        Assert.Equal("Work", File.ReadAllText(m_New & "\Home\Folder.ste").Trim())
        Assert.StartsWith("44<~|!>", File.ReadAllText(m_New & "\Home\Work\Work.ste"))
        Assert.Equal("44", File.ReadAllText(m_New & "\MsgNum.ste"))
        ' What frmLogin reads next time: converted, so "no" (not "continue"); the passphrase is gone.
        Assert.False(File.Exists(m_Exe & "\Da736134.ste"))
        Assert.Equal("no", New clsEncDecString().DecryptString128Bit(File.ReadAllLines(m_Exe & "\Cont736134.ste")(0).Trim(), Key))
    End Sub

    <Fact>
    Public Sub ZipsWithThePassphraseWhenThatIsTheChosenCompression()
        ' Choosing "1,0" as the compression makes every message end as a zip locked with the
        ' passphrase, including 7, which was a plain .eml before.
        File.WriteAllText(m_New & "\CompressMethod.ste", "1,0" & vbCrLf)

        ConvertMailData.ModGeneral.Main()

        Assert.False(File.Exists(m_New & "\Home\Inbox\42.eml"))
        Assert.True(ConvertMailData.ModZip.IsZipEncrypt(m_New & "\Home\Inbox\42.zip"))
        Assert.True(ConvertMailData.ModZip.IsZipEncrypt(m_New & "\Home\Inbox\43.zip"))
        ' extractfile returns 1 when the passphrase opens the zip, and leaves the .eml beside it.
        Assert.Equal(1S, ConvertMailData.ModZip.extractfile(m_New & "\Home\Inbox\42.zip", Pass))
        Assert.Equal("Subject: seven", File.ReadAllText(m_New & "\Home\Inbox\42.eml"))
    End Sub

    <Fact>
    Public Sub ConvertsNothingWithoutThePassphrase()
        ' With an empty passphrase file, Main converts nothing: no account.ini, no index and no
        ' Cont736134 result.
        File.WriteAllText(m_Exe & "\Da736134.ste", "")

        ConvertMailData.ModGeneral.Main()

        Assert.False(File.Exists(m_New & "\account.ini"))
        Assert.False(File.Exists(m_New & "\Home\Inbox\Inbox.ste"))
        Assert.False(File.Exists(m_Exe & "\Cont736134.ste"))
    End Sub

End Class
