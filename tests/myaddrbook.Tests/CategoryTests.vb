' A3: new, rename and delete a category from the main window, and delete one in Category > Manage.
Public Class CategoryTests
    <Fact>
    Public Sub CategoriesAreAddedRenamedAndDeletedOnlyWhileFree()
        ' Ann is in My Family (000002) and comes from Malaysia. That makes My Family a category in
        ' use, which cannot be deleted.
        Prepare("21,Ann Lee,Malaysia,000002")
        Dim catId As String = Nothing
        OnGui(Sub()
                  OpenMain()
                  ' "My Family" already exists, so its Save gives the warning in Messages(0) and
                  ' leaves the form open.
                  For Each name In {"Golf Club", "My Family"}              ' the second name is taken
                      mainFrmMain.mnuContactCatNew.PerformClick()
                      Pump()
                      Dim f As frmUpdateCat = OpenForm(Of frmUpdateCat)()
                      f.txtCat.Text = name
                      f.btnSave.PerformClick()
                  Next
                  Dim kept As frmUpdateCat = OpenForm(Of frmUpdateCat)()    ' the used name stays open to be changed
                  Assert.Equal("My Family", kept?.txtCat.Text)
                  kept.Close()
                  Assert.Equal("Golf Club", Tree().Last())
                  catId = findCatID("Golf Club")
                  ' The tree held seven nodes before, so Golf Club is the eighth node, at index 7.
                  SelectCategory(7)
                  ' Rename opens frmUpdateCat2, which the Answer below takes. The Answer checks
                  ' that the dialog was given the chosen category's id and then renames it.
                  mainFrmMain.mnuItemRCUpCategory.PerformClick()         ' Rename (frmUpdateCat2)
                  Assert.Equal("Chess Club", Tree().Last())
                  ' Node 1 is My Family, which holds Ann. The refusal lists her country, which
                  ' Messages(1) checks.
                  SelectCategory(1)                                      ' in use: refused
                  mainFrmMain.cMnuDelCategory.PerformClick()
                  SelectCategory(7)
                  ' The confirmation (Messages(2)) gets Yes, the MsgAnswer that Prepare sets. The
                  ' tree then has seven nodes again.
                  mainFrmMain.cMnuDelCategory.PerformClick()
                  Assert.Equal(7, Tree().Length)
              End Sub,
              Answer(Of frmUpdateCat2)(Sub(f)
                                           Assert.Equal(catId, f.catID.Text)
                                           f.txtCat.Text = "Chess Club"
                                           f.btnSave.PerformClick()
                                       End Sub))
        Assert.Equal(3, Messages.Count)
        Assert.StartsWith("Warning: The new category name has been used.", Messages(0))
        Assert.Contains("Malaysia", Messages(1))                        ' the countries of the contacts in it
        Assert.EndsWith("""Chess Club""?", Messages(2))
        ' category.ste rows are "name,id", so no row may still end with the deleted id.
        Assert.DoesNotContain(Lines("category.ste"), Function(s) s.EndsWith("," & catId))
        Assert.False(File.Exists(Dir & "temp\category.temp"))

        ' Category > Manage: My Family is in use, My Favorites is deleted.
        Messages.Clear()
        OnGui(Sub()
                  mainFrmMain.mnuCategoryMan.PerformClick()
                  Pump()
                  Dim f As frmCategory = OpenForm(Of frmCategory)()
                  Assert.Equal(7, f.ListView1.Items.Count)
                  For Each name In {"My Family", "My Favorites"}
                      f.ListView1.SelectedItems.Clear()
                      ' Column 1 holds the category name, and the selection is cleared first so
                      ' that only one row is deleted at a time.
                      f.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = name).Selected = True
                      f.btnDelete.PerformClick()
                  Next
                  Assert.Equal(6, f.ListView1.Items.Count)
                  f.Close()
              End Sub)
        ' One message box comes from each of the two deletes.
        Assert.Equal(2, Messages.Count)
        ' The tree shows a contact count after a category's name; My Family keeps Ann, and My
        ' Favorites is gone.
        Assert.Equal({"My Friend(s)", "My Family (1)", "My Business", "My Hot Contacts", "My Supplier(s)", "My Customer(s)"}, Tree())
        Assert.DoesNotContain("My Favorites,000007", Lines("category.ste"))
    End Sub
End Class
