' The conversion (H6): convert.exe's Main reads the old address book at <drive>:\Program\mymail\myaddrbook\
' (cat.dat, category.dat, data\addr<id>.b64, quoted fields) and writes the new one at
' <drive>:\MelsaNorProgram\mymail\myaddrbook\; here the drive letter of "/tmp/..." makes both "/:/...".
Public Class ConvertTests
    Implements IDisposable

    ''' <summary>
    ''' The conversion reads country.ste from this folder, and a record's country number is a
    ''' 1-based index into it. With {"Albania", "Malaysia", "Singapore"}, country=2 becomes
    ''' "Malaysia" and country=3 becomes "Singapore".
    ''' </summary>
    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly OldBook As String = "/:/Program/mymail/myaddrbook/"
    Private ReadOnly NewBook As String = "/:/MelsaNorProgram/mymail/myaddrbook/"

    ''' <summary>
    ''' xunit builds a new instance for each test. Deleting both books first means a new book left
    ''' by an earlier run cannot look like an earlier conversion.
    ''' </summary>
    Public Sub New()
        For Each d In {OldBook, NewBook}
            If Directory.Exists(d) Then Directory.Delete(d, True)
        Next
        Directory.CreateDirectory(OldBook & "data")
        File.WriteAllLines(Dir & "country.ste", {"Albania", "Malaysia", "Singapore"})
        ' cat.dat rows are "country number","category id","record id". For example,
        ' "2","000002","7" turns into "Malaysia,000002,7" in cat.ste.
        File.WriteAllLines(OldBook & "cat.dat", {"""2"",""000002"",""7""", """3"",""000005"",""8"""})
        File.WriteAllLines(OldBook & "category.dat", {"""000002"",""My Family""", """000005"",""My Supplier(s)"""})
        File.WriteAllLines(OldBook & "data/addr7.b64", {"[Setting]", "infoid=7", "infoname=Ann Lee", "country=2", "category=000002", "tel1=111", "company=Acme", "mail=ann@example.org"})
        File.WriteAllLines(OldBook & "data/addr8.b64", {"[Setting]", "infoid=8", "infoname=Bob Tan", "country=3", "category=000005", "mail=bob@example.org"})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(OldBook, True)
        Directory.Delete(NewBook, True)
    End Sub

    <Fact>
    Public Sub ConvertsTheOldBookAndASecondRunAddsNothing()
        ' This row names record 9, but there is no addr9.b64. The row must be skipped and must not
        ' be converted into an empty entry.
        File.AppendAllLines(OldBook & "cat.dat", {"""2"",""000002"",""9"""})      ' no addr9.b64: skipped
        ' Main runs twice in one step. The second run must add nothing, so every .ste file below
        ' still holds exactly two rows, and each run reports the conversion.
        Dim msgs = UiRun.Run(Sub()
                                 Global.convert.Form1.Main()
                                 Global.convert.Form1.Main()
                             End Sub)

        Assert.Equal(2, msgs.Where(Function(m) m = "Address book has been converted.").Count())
        Assert.Equal({"7,Ann Lee", "8,Bob Tan"}, File.ReadAllLines(NewBook & "name.ste"))
        Assert.Equal({"7,ann@example.org", "8,bob@example.org"}, File.ReadAllLines(NewBook & "email.ste"))
        ' New cat.ste rows are country name, category id and record id; cty.ste keeps only the
        ' country and the record.
        Assert.Equal({"Malaysia,000002,7", "Singapore,000005,8"}, File.ReadAllLines(NewBook & "cat.ste"))
        Assert.Equal({"Malaysia,7", "Singapore,8"}, File.ReadAllLines(NewBook & "cty.ste"))
        Assert.Equal({"My Family,000002", "My Supplier(s),000005"}, File.ReadAllLines(NewBook & "category.ste"))
        Assert.False(File.Exists(NewBook & "data/9.b64"))
        Dim rec = File.ReadAllLines(NewBook & "data/7.b64")
        ' Exactly one header line even after the second run, so a record is not appended to
        ' itself.
        Assert.Equal(1, rec.Count(Function(l) l = "[Setting]"))
        For Each kv In {"infoname=Ann Lee", "country=Malaysia", "category=000002", "tel1=111", "company=Acme", "mail=ann@example.org"}
            Assert.Contains(kv, rec)
        Next
    End Sub
End Class
