' A2: new contact, edit, select all / invert and delete from the main window's menus.
Public Class ContactTests
    <Fact>
    Public Sub NewEditAndDeleteContactsKeepDataAndIndexFilesInStep()
        Prepare("21,Ann Lee,Malaysia,000002", "22,Bob Tan,Malaysia,000002")
        File.Delete(Dir & "email.ste")                                   ' as before a first start
        Dim newId As String = Nothing
        ' Contact > New on "My Family": Save with no name is refused, then the contact is saved.
        OnGui(Sub()
                  OpenMain(1)
                  mainFrmMain.mnuContactNew.PerformClick()
                  Assert.Equal({"Ann Lee|21@example.org", "Bob Tan|22@example.org", "Eve Ng|eve@example.org"}, Listed())
                  Assert.Equal("My Family (3)", Tree()(1))
              End Sub,
              Answer(Of frmaddtask)(Sub(f)
                                        Assert.Equal("My Family", f.cbCategory.Text)
                                        f.btnSave.PerformClick()
                                        Assert.Single(Messages)
                                        Assert.True(f.Visible)
                                        newId = propInfo.szId
                                        f.txtName.Text = "Eve Ng"
                                        f.txtEmail.Text = "eve@example.org"
                                        f.btnSave.PerformClick()
                                    End Sub))
        Assert.Contains(newId & ",Eve Ng", Lines("name.ste"))
        Assert.Contains(newId & ",eve@example.org", Lines("email.ste"))
        Assert.Contains("Malaysia,000002," & newId, Lines("cat.ste"))
        Assert.Contains("Malaysia," & newId, Lines("cty.ste"))
        Assert.Contains("category=000002", Lines("data\" & newId & ".b64"))
        Assert.Empty(Directory.GetFiles(Dir & "temp"))

        ' List > Edit of Bob: his e-mail and category change; refocusing the form keeps the edit, and so
        ' does an editor opened on Ann meanwhile.
        OnGui(Sub()
                  mainFrmMain.ListView1.SelectedItems.Clear()
                  Row("Bob Tan").Selected = True
                  mainFrmMain.mnuItemLRcEditContact.PerformClick()
                  Pump()
                  Dim f As frmedittask = OpenForm(Of frmedittask)()
                  mainFrmMain.ListView1.SelectedItems.Clear()
                  Row("Ann Lee").Selected = True
                  mainFrmMain.mnuItemLRcEditContact.PerformClick()
                  Pump()
                  Dim ann As frmedittask = Application.OpenForms.OfType(Of frmedittask)().First(Function(x) x IsNot f)
                  f.txtEmail.Text = "bob@example.org"
                  f.cbCategory.SelectedItem = "My Business"
                  mainFrmMain.Activate() : Pump() : f.Activate() : Pump()
                  Assert.Equal("bob@example.org", f.txtEmail.Text)
                  f.btnSave.PerformClick()
                  Assert.False(f.Visible)
                  Assert.Equal({"Bob Tan|bob@example.org"}, Listed())          ' the category it was saved into
                  Assert.Equal({"My Family (2)", "My Business (1)"}, Tree().Skip(1).Take(2).ToArray())
                  ann.btnClose.PerformClick()
              End Sub)
        Assert.Equal({newId & ",eve@example.org", "22,bob@example.org"}, Lines("email.ste"))
        Assert.Contains("Malaysia,000003,22", Lines("cat.ste"))
        Assert.Contains("mail=bob@example.org", Lines("data\22.b64"))

        ' Select all checks every row, invert clears them; Delete removes the checked row after the confirmation.
        OnGui(Sub()
                  SelectCategory(1)
                  mainFrmMain.mnuSelectAll.PerformClick()
                  Assert.Equal(2, mainFrmMain.ListView1.CheckedItems.Count)
                  mainFrmMain.mnuSelectInvert.PerformClick()
                  Assert.Equal(0, mainFrmMain.ListView1.CheckedItems.Count)
                  Row("Ann Lee").Checked = True
                  mainFrmMain.mnuContactDelete.PerformClick()
                  SelectCategory(1)
                  Assert.Equal({"Eve Ng|eve@example.org"}, Listed())
              End Sub)
        Assert.Contains("Are you sure want to delete the contact(s) ?", Messages.Last())
        For Each f In {"cat.ste", "cty.ste", "name.ste", "email.ste"}
            Assert.DoesNotContain(Lines(f), Function(s) s.EndsWith(",21") Or s.StartsWith("21,"))
        Next
        Assert.False(File.Exists(Dir & "data\21.b64"))
    End Sub
End Class
