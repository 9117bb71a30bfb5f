' The MS Outlook import (H5) over an Outlook stand-in store made here (OUTLOOK_STORE): each contact
' folder becomes a category, every contact is listed, and Add / OK write the checked ones into the
' address book's files beside the exe (Application.StartupPath).
Public Class ImportTests
    Implements IDisposable

    ''' <summary>
    ''' Dir is the folder holding the address book's files; file names are joined to it with &amp;
    ''' and no separator, so the code relies on it already ending in one.
    ''' </summary>
    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' Each test gets a new class instance and therefore its own empty temporary store, so contacts
    ''' added in one test never appear in another.
    ''' </summary>
    Private ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "olSync" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' OUTLOOK_STORE is set before any form is created, so the import run by the test reads
        ' contacts from this test's store.
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", Store)
        ' Each index file is emptied so a test starts with no categories, names, links or emails,
        ' unless the test then writes its own lines.
        For Each f In {"category.ste", "cat.ste", "cty.ste", "name.ste", "email.ste"}
            File.WriteAllText(Dir & f, "")
        Next
        ' The country here is the one the tests expect to see in cat.ste, cty.ste and in each
        ' record's country key.
        File.WriteAllText(Dir & "setting.ini", "[Setting]" & vbCrLf & "Country=Malaysia" & vbCrLf)
        ' Records left by an earlier test are deleted recursively so only this test's imports end
        ' up under data.
        If Directory.Exists(Dir & "data") Then Directory.Delete(Dir & "data", True)
        ' Every test starts with this one contact; the two TEL lines, ORG and TITLE are what the
        ' first test expects back as tel1, tel2, company and designation.
        AddContact("Contacts", "a.vcf", "FN:Ann Lee", "EMAIL:ann@example.org", "TEL;TYPE=WORK:111", "TEL;TYPE=HOME:222", "ORG:Acme", "TITLE:Boss")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the temporary store is removed here; the files beside the exe are reset by the next
        ' constructor instead.
        Directory.Delete(Store, True)
    End Sub

    Private Sub AddContact(ByVal folder As String, ByVal name As String, ParamArray lines() As String)
        ' folder may hold a backslash, as in Contacts\Friends, which makes a nested folder; the
        ' first test expects only the last part, Friends, as the category.
        Dim d As String = Path.Combine(Store, "Personal Folders", folder)
        Directory.CreateDirectory(d)
        File.WriteAllLines(Path.Combine(d, name), {"BEGIN:VCARD"}.Concat(lines).Concat({"END:VCARD"}))
    End Sub

    ''' <summary>Shows the form, then checks every listed row, Add, OK; gives the rows "name|category".</summary>
    Private Function Import(ByRef listed As String()) As List(Of String)
        Dim f As Global.syncMS.syncMS = Nothing, rows As String() = Nothing
        ' The first step returns False while Timer1 is still enabled, so Run retries it until the
        ' form has filled the list. The second step waits for the form to be disposed, so messages
        ' also includes anything shown after OK.
        Dim msgs = UiRun.Run(Sub()
                                 f = New Global.syncMS.syncMS()
                                 f.Show()
                             End Sub,
                             Function()
                                 If f.Timer1.Enabled Then Return False
                                 ' Each row is read as sub-item 2, which holds the name, and
                                 ' sub-item 8, which holds the category.
                                 rows = f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text & "|" & i.SubItems(8).Text).ToArray()
                                 f.chkCheck.Checked = True
                                 f.btnAdd.PerformClick()
                                 f.btnOK.PerformClick()
                                 Return True
                             End Function,
                             Function() f.IsDisposed)
        ' A lambda cannot use the ByRef parameter, so the rows go through a local and are copied
        ' out after Run returns.
        listed = rows
        Return msgs
    End Function

    Private Function IdOf(ByVal index As String, ByVal name As String) As String
        ' Returns the second comma field of the line that starts with name plus a comma; Single
        ' throws if there is no such line or more than one, so this also checks that the entry is
        ' unique.
        Return File.ReadAllLines(Dir & index).Single(Function(l) l.StartsWith(name & ",")).Split(","c)(1)
    End Function

    <Fact>
    Public Sub ImportsEveryContactFolderAsCategoryAndItsContactsIntoTheDataFiles()
        AddContact("Contacts", "b.vcf", "FN:Bob Tan", "EMAIL:bob@example.org")
        ' This contact has no FN line, so the list is expected to show its email as the name.
        AddContact("Contacts\Friends", "c.vcf", "EMAIL:cy@example.org")
        Dim listed As String() = Nothing
        Dim msgs = Import(listed)

        Assert.Equal({"Ann Lee|Contacts", "Bob Tan|Contacts", "cy@example.org|Friends"}, listed)
        Assert.Contains("Address Book has been updated to MelsaNor.", msgs)
        Assert.Equal({"Contacts", "Friends"}, File.ReadAllLines(Dir & "category.ste").Select(Function(l) l.Split(","c)(0)).ToArray())
        ' Lines in name.ste have the form id,name; the dictionary maps name to id, and
        ' ToDictionary would throw if a name appeared twice.
        Dim names = File.ReadAllLines(Dir & "name.ste").Select(Function(l) l.Split(","c)).ToDictionary(Function(a) a(1), Function(a) a(0))
        Assert.Equal({"Ann Lee", "Bob Tan", "cy@example.org"}, names.Keys.OrderBy(Function(s) s).ToArray())
        Dim ann As String = names("Ann Lee"), contacts As String = IdOf("category.ste", "Contacts")
        ' Lines in cat.ste have the form country,category id,name id.
        Assert.Contains("Malaysia," & contacts & "," & ann, File.ReadAllLines(Dir & "cat.ste"))
        Assert.Contains("Malaysia," & IdOf("category.ste", "Friends") & "," & names("cy@example.org"), File.ReadAllLines(Dir & "cat.ste"))
        Assert.Contains("Malaysia," & ann, File.ReadAllLines(Dir & "cty.ste"))
        Assert.Contains(ann & ",ann@example.org", File.ReadAllLines(Dir & "email.ste"))
        ' Each contact's record is data\<id>.b64, holding key=value lines.
        Dim rec = File.ReadAllLines(Dir & "data\" & ann & ".b64")
        For Each kv In {"infoname=Ann Lee", "country=Malaysia", "category=" & contacts, "tel1=111", "tel2=222", "company=Acme", "designation=Boss", "mail=ann@example.org"}
            Assert.Contains(kv, rec)
        Next
        ' That contact had no ORG line, yet its record still has an empty company key.
        Assert.Contains("company=", File.ReadAllLines(Dir & "data\" & names("Bob Tan") & ".b64"))
    End Sub

    <Fact>
    Public Sub AContactAlreadyInTheSameCategoryAndCountryKeepsItsIdAndIsRewritten()
        ' The contact already exists with id 555 in category 000009 and the same country. After
        ' the import every file must still hold one line, with only the email and the record
        ' changed.
        File.WriteAllText(Dir & "category.ste", "Contacts,000009" & vbCrLf)
        File.WriteAllText(Dir & "name.ste", "555,Ann Lee" & vbCrLf)
        File.WriteAllText(Dir & "cat.ste", "Malaysia,000009,555" & vbCrLf)
        File.WriteAllText(Dir & "cty.ste", "Malaysia,555" & vbCrLf)
        File.WriteAllText(Dir & "email.ste", "555,old@example.org" & vbCrLf)
        Directory.CreateDirectory(Dir & "data")
        File.WriteAllText(Dir & "data\555.b64", "[Setting]" & vbCrLf & "infoid=555" & vbCrLf & "mail=old@example.org" & vbCrLf)
        Dim listed As String() = Nothing
        Import(listed)

        Assert.Equal({"Contacts,000009"}, File.ReadAllLines(Dir & "category.ste"))
        Assert.Equal({"555,Ann Lee"}, File.ReadAllLines(Dir & "name.ste"))
        Assert.Equal({"Malaysia,000009,555"}, File.ReadAllLines(Dir & "cat.ste"))
        Assert.Equal({"555,ann@example.org"}, File.ReadAllLines(Dir & "email.ste"))
        Dim rec = File.ReadAllLines(Dir & "data\555.b64")
        Assert.Contains("mail=ann@example.org", rec)
        Assert.Contains("company=Acme", rec)
        ' GetFiles throws if temp is missing, so this checks that the folder exists and that the
        ' import left it empty.
        Assert.Empty(Directory.GetFiles(Dir & "temp"))
    End Sub

    ''' <summary>A7: myaddrbook's Synchronize > Import > MS Outlook runs syncMS.exe, waits, then shows the new category.</summary>
    <Fact>
    Public Sub ImportFromTheAddressBookRunsSyncMSAndShowsTheNewContacts()
        ' A second contact makes the expected tree node read Contacts (2).
        AddContact("Contacts", "b.vcf", "FN:Bob Tan", "EMAIL:bob@example.org")
        Dim tree() As String = Nothing
        ' The form runs on a task because PerformClick returns only when the import is over. Run
        ' gets no steps, so it returns once start has finished.
        Dim gui = Threading.Tasks.Task.Run(Sub() UiRun.Run(Sub()
                                                               CheckINI()
                                                               mainFrmMain = New frmMain
                                                               mainFrmMain.Show()
                                                               mainFrmMain.mnuImportMSO.PerformClick()
                                                               tree = mainFrmMain.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                                               mainFrmMain.Close()
                                                           End Sub))
        ' The user selects all rows, adds them, presses Ok and closes the message.
        Dim w As String = FindWindow("Import Microsoft Outlook Address")
        Click(w, 0.027, 0.462)
        Click(w, 0.873, 0.462)
        Click(w, 0.782, 0.957)
        XDo("mousemove 640 512")
        Keys("Return")
        ' gui.Wait is limited to 30 seconds, so an import that never ends fails the test.
        Assert.True(gui.Wait(30000), "the import did not end")
        Assert.Equal({"Contacts (2)"}, tree)
        ' Two name lines show that both contacts were written.
        Assert.Equal(2, File.ReadAllLines(Dir & "name.ste").Length)
    End Sub
End Class
