' The IncrediMail import (H7): the form asks for a .csv file (answered here through the file dialog),
' skips its first line, lists one contact a line from fixed columns, and Add / OK write the checked
' ones under the chosen category into the address book's files beside the exe.
Public Class ImportTests
    Implements IDisposable

    Private ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' A new GUID per test instance gives each run its own CSV file in the temp folder, which
    ''' Dispose deletes.
    ''' </summary>
    Private ReadOnly Csv As String = Path.Combine(Path.GetTempPath(), "incredi" & Guid.NewGuid().ToString("N") & ".csv")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so these fresh files are written before every
    ''' test and Dispose runs after it.
    ''' </summary>
    Public Sub New()
        File.WriteAllText(Dir & "category.ste", "My Friend(s),000001" & vbCrLf & "My Family,000002" & vbCrLf)
        For Each f In {"cat.ste", "cty.ste", "name.ste", "email.ste"}
            File.WriteAllText(Dir & f, "")
        Next
        ' No country is chosen on the form, yet the records carry country=Malaysia and cat.ste
        ' lines start with Malaysia, the value set here.
        File.WriteAllText(Dir & "setting.ini", "[Setting]" & vbCrLf & "Country=Malaysia" & vbCrLf)
        If Directory.Exists(Dir & "data") Then Directory.Delete(Dir & "data", True)
        Directory.CreateDirectory(Dir & "data")
        ' The file dialog gets the CSV file's name and Open.
        UiRun.OnDialog = Sub(d)
                             ' The dialog is read from the private owner field of the object
                             ' handed in, then its private fileNameComboBox and openSaveButton; if
                             ' the Windows Forms build in use lacks these names, GetField returns
                             ' Nothing and the call throws.
                             Dim dlg = CType(d.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d), FileDialog)
                             Dim field = Function(n As String) GetType(FileDialog).GetField(n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg)
                             CType(field("fileNameComboBox"), ComboBox).Text = Csv
                             CType(field("openSaveButton"), Button).PerformClick()
                         End Sub
    End Sub

    ''' <summary>
    ''' Clearing OnDialog keeps this answer from reaching a dialog in another test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UiRun.OnDialog = Nothing
        File.Delete(Csv)
    End Sub

    ''' <summary>A CSV line of 25 columns with the given ones set.</summary>
    Private Shared Function Line(ParamArray cols() As Object) As String
        ' a has 25 slots, 0 to 24; slots left unset stay Nothing and String.Join writes them as
        ' empty, so Line(3, "Name", 9, "E-mail Address") gives three commas, Name, six commas, the
        ' heading and fifteen more commas.
        Dim a(24) As String
        For i = 0 To cols.Length - 1 Step 2
            a(CInt(cols(i))) = CStr(cols(i + 1))
        Next
        Return String.Join(",", a)
    End Function

    <Fact>
    Public Sub ImportsEachLineAfterTheFirstFromItsColumnsUnderTheChosenCategory()
        ' The header line is skipped. Ann's row maps column 8 to tel1, 17 to tel2, 15 to mobile, 4
        ' to fax, 6 to designation, 14 to company and 10 to notes, and it lists the address as
        ' column 12, a comma, column 11 and a period; the hand-written Cy Ong line has only 10
        ' columns, and Bob's line has no name.
        File.WriteAllLines(Csv, {Line(3, "Name", 9, "E-mail Address"),
                                 Line(3, "Ann Lee", 4, "444", 6, "Boss", 8, "111", 9, "ann@example.org", 10, "Says ""hi""", 11, "1 Main St", 12, "Springfield", 14, "Acme", 15, "333", 17, "222"),
                                 ",,,Cy Ong,,,,,,cy@example.org",
                                 Line(9, "bob@example.org")})
        Dim f As Global.syncIncredi.syncIncredi = Nothing, rows As String() = Nothing
        Dim msgs = UiRun.Run(Sub()
                                 f = New Global.syncIncredi.syncIncredi()
                                 f.Show()
                             End Sub,
                             Function()
                                 ' The step returns False, not done, while Timer1 still runs or no
                                 ' row is listed yet.
                                 If f.Timer1.Enabled OrElse f.ListView1.Items.Count = 0 Then Return False
                                 ' Skip(2) leaves out the first two columns, so each row starts
                                 ' with the name.
                                 rows = f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(2).Select(Function(s) s.Text))).ToArray()
                                 ' The category is picked by text, not position, so the order of
                                 ' the combo box does not matter.
                                 f.cbCategory.SelectedIndex = f.cbCategory.Items.IndexOf("My Family")
                                 ' chkCheck checks every row, so all three contacts are added.
                                 f.chkCheck.Checked = True
                                 f.btnAdd.PerformClick()
                                 f.btnOk.PerformClick()
                                 Return True
                             End Function,
                             Function() f.IsDisposed)

        ' name, e-mail, tel1, notes, company, designation, tel2, mobile, fax, address
        Assert.Equal({"Ann Lee|ann@example.org|111|Says """"hi"""".|Acme|Boss|222|333|444|Springfield,1 Main St.",
                      "bob@example.org|bob@example.org||||||||",
                      "Cy Ong|cy@example.org||||||||"}, rows)
        Assert.Contains("Address Book has been updated to MelsaNor.", msgs)
        ' ToDictionary throws on a repeated name, so a contact written twice fails here.
        Dim names = File.ReadAllLines(Dir & "name.ste").Select(Function(l) l.Split(","c)).ToDictionary(Function(a) a(1), Function(a) a(0))
        ' With no name in its line, Bob is stored under his e-mail address.
        Assert.Equal({"Ann Lee", "bob@example.org", "Cy Ong"}, names.Keys.OrderBy(Function(s) s).ToArray())
        Dim ann As String = names("Ann Lee")
        ' 000002 is My Family's id from the category.ste the constructor writes.
        Assert.Contains("Malaysia,000002," & ann, File.ReadAllLines(Dir & "cat.ste"))
        Assert.Contains("Malaysia,000002," & names("bob@example.org"), File.ReadAllLines(Dir & "cat.ste"))
        Assert.Contains(ann & ",ann@example.org", File.ReadAllLines(Dir & "email.ste"))
        Dim rec = File.ReadAllLines(Dir & "data\" & ann & ".b64")
        For Each kv In {"country=Malaysia", "category=000002", "fax=444", "company=Acme", "designation=Boss", "tel2=222", "mail=ann@example.org"}
            Assert.Contains(kv, rec)
        Next
    End Sub

    ''' <summary>A7: myaddrbook's Synchronize > Import > Incredible runs syncIncredi.exe, waits, then shows the new contacts.</summary>
    <Fact>
    Public Sub ImportFromTheAddressBookRunsSyncIncrediAndShowsTheNewContacts()
        ' After the skipped header, two contacts remain.
        File.WriteAllLines(Csv, {Line(3, "Name"), Line(3, "Ann Lee", 9, "ann@example.org"), Line(3, "Bob Tan", 9, "bob@example.org")})
        Dim tree() As String = Nothing
        ' The menu item returns only once syncIncredi.exe ends, so Run goes in a task while this
        ' thread drives that program's windows with xdotool.
        Dim gui = Threading.Tasks.Task.Run(Sub() UiRun.Run(Sub()
                                                               CheckINI()
                                                               mainFrmMain = New frmMain
                                                               mainFrmMain.Show()
                                                               mainFrmMain.mnuImportIncredi.PerformClick()
                                                               tree = mainFrmMain.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                                               mainFrmMain.Close()
                                                           End Sub))
        ' The user names the file, picks the first category (sorted), selects all rows, adds them, presses Ok
        ' and closes the message.
        FindWindow("Open")
        XDo("mousemove 640 512")
        XDo("type --delay 20 " & Csv)
        Keys("Return")
        Dim cat As String = FindWindow("Category")
        ' Click scales by the found window's own size, so 2.0 puts the point at twice its width
        ' from its left edge.
        Click(cat, 2.0, 0.5)
        Click(cat, 2.0, 1.33)
        Click(FindWindow("Select All Items"), 0.1, 0.5)
        Click(FindWindow("Add Item"), 0.5, 0.5)
        Click(FindWindow("Ok"), 0.5, 0.5)
        XDo("mousemove 640 512")
        Keys("Return")
        Assert.True(gui.Wait(30000), "the import did not end")
        ' My Family sorts before My Friend(s), so it is the first category and counts the two
        ' added contacts.
        Assert.Equal({"My Friend(s)", "My Family (2)"}, tree)
        Assert.Equal(2, File.ReadAllLines(Dir & "name.ste").Length)
    End Sub
End Class
