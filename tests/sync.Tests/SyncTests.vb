' H3: the Outlook Express import lists the address book (AddrBookWab stand-in) and writes the chosen contacts.
Public Class SyncTests
    <Fact>
    Public Sub ImportWritesTheCheckedContactsIntoTheAddressBook()
        Prepare("Friends,100", "Work,200")
        ' Cy Ong's row has no comma and so no e-mail field.
        File.WriteAllText(Dir & "wab.txt", "Name,E-mail Address" & vbCrLf & "Bob Roy,bob@example.com" & vbCrLf & "Cy Ong" & vbCrLf & "Ann Lee,ann@example.com" & vbCrLf)
        Environment.SetEnvironmentVariable("WAB_FILE", Dir & "wab.txt")
        OnGui(Sub()
                  Dim f As New Global.sync.sync
                  f.Show()
                  ' The form's pending events run until a row is listed or 10 s pass.
                  PumpUntil(Function() f.ListView1.Items.Count > 0)
                  ' Sorted by name; a row with a name alone keeps no e-mail of the row before it.
                  Assert.Equal({"Ann Lee|ann@example.com", "Bob Roy|bob@example.com", "Cy Ong|"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text & "|" & i.SubItems(3).Text).ToArray())
                  f.cbCountry.SelectedItem = "Malaysia"
                  ' Work's id is 200 from Prepare, and it shows up in the cat.ste lines checked
                  ' below.
                  f.cbCategory.SelectedItem = "Work"
                  ' After sorting, rows 0 and 1 are Ann Lee and Bob Roy.
                  f.ListView1.Items(0).Checked = True
                  f.ListView1.Items(1).Checked = True
                  f.btnAdd.PerformClick()
                  ' Add takes the checked rows out of the list, leaving only the unchecked one.
                  Assert.Equal({"Cy Ong"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToArray())
                  f.btnOk.PerformClick()
              End Sub)
        ' name.ste lines are id,name with ids chosen by the import, so the loop finds each id by
        ' name instead of fixing it in advance.
        Dim names = Lines("name.ste").Select(Function(s) s.Split(","c)).ToArray()
        Assert.Equal({"Ann Lee", "Bob Roy"}, names.Select(Function(a) a(1)).OrderBy(Function(s) s).ToArray())
        For Each a In names
            Dim mail As String = If(a(1) = "Ann Lee", "ann", "bob") & "@example.com"
            Assert.Contains(a(0) & "," & mail, Lines("email.ste"))
            ' cat.ste keeps country,category id,contact id and cty.ste keeps country,contact id,
            ' both keyed by the id from name.ste.
            Assert.Contains("Malaysia,200," & a(0), Lines("cat.ste"))
            Assert.Contains("Malaysia," & a(0), Lines("cty.ste"))
            Assert.Contains("mail=" & mail, Lines("data\" & a(0) & ".b64"))
        Next
    End Sub

    <Fact>
    Public Sub ImportOfAKnownNameInItsCategoryUpdatesThatContact()
        Prepare("Friends,100", "Work,200")
        ' Contact 7 already exists as Ann Lee in Work (200) in Malaysia, with an old e-mail.
        File.WriteAllText(Dir & "name.ste", "7,Ann Lee" & vbCrLf)
        File.WriteAllText(Dir & "email.ste", "7,old@example.com" & vbCrLf)
        File.WriteAllText(Dir & "cat.ste", "Malaysia,200,7" & vbCrLf)
        File.WriteAllText(Dir & "cty.ste", "Malaysia,7" & vbCrLf)
        Dim kept() As String = {"fax=555", "addr=1 Main St", "ext1=12", "company=Acme", "notes=met at fair", "mobile=0123"}
        ' The data file also holds keys the import row cannot supply, and each must survive the
        ' update.
        File.WriteAllText(Dir & "data\7.b64", "[Setting]" & vbCrLf & "infoid=7" & vbCrLf & "infoname=Ann Lee" & vbCrLf & "mail=old@example.com" & vbCrLf & String.Join(vbCrLf, kept) & vbCrLf)
        File.WriteAllText(Dir & "wab.txt", "Name,E-mail Address" & vbCrLf & "Ann Lee,ann@example.com" & vbCrLf)
        Environment.SetEnvironmentVariable("WAB_FILE", Dir & "wab.txt")
        OnGui(Sub()
                  Dim f As New Global.sync.sync
                  f.Show()
                  PumpUntil(Function() f.ListView1.Items.Count > 0)
                  f.cbCountry.SelectedItem = "Malaysia"
                  f.cbCategory.SelectedItem = "Work"
                  f.ListView1.Items(0).Checked = True
                  f.btnAdd.PerformClick()
                  f.btnOk.PerformClick()
              End Sub)
        ' Each index still holds one line with id 7: the import updated the contact instead of
        ' adding a second Ann Lee, and it replaced only the e-mail.
        Assert.Equal({"7,Ann Lee"}, Lines("name.ste"))
        Assert.Equal({"7,ann@example.com"}, Lines("email.ste"))
        Assert.Equal({"Malaysia,200,7"}, Lines("cat.ste"))
        Assert.Contains("mail=ann@example.com", Lines("data\7.b64"))
        For Each kv In kept                                              ' the row has none of these
            Assert.Contains(kv, Lines("data\7.b64"))
        Next
    End Sub
End Class
