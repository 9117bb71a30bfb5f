' A4: duplicate a category with its contacts of the shown country, and contacts into another
' category and country (a copy, then a name clash answered Replace).
Public Class DuplicateTests
    <Fact>
    Public Sub CategoryAndContactsAreDuplicatedIntoTheChosenCategoryAndCountry()
        ' Two contacts of My Family are in Malaysia and one is in Singapore. Only the two from the
        ' shown country, Malaysia, should be copied.
        Prepare("21,Ann Lee,Malaysia,000002", "22,Bob Tan,Malaysia,000002", "23,Cy Ong,Singapore,000002")
        ' Both the name index and Ann's record get "Lee, Ann", so the comma has to get through
        ' every split. Listed sorts the rows, so she comes after Bob.
        For Each f In {"name.ste", "data\21.b64"}                   ' a name may hold a comma
            File.WriteAllText(Dir & f, File.ReadAllText(Dir & f).Replace("Ann Lee", "Lee, Ann"))
        Next
        Dim copyId As String = Nothing
        OnGui(Sub()
                  OpenMain(0)
                  ' Node 0 has no contacts, so only a message comes and no dialog opens. The
                  ' single frmDuplicateCat answer is left for the second click.
                  mainFrmMain.mnuItemDupCategory.PerformClick()          ' My Friend(s) has no contact
                  SelectCategory(1)
                  mainFrmMain.mnuItemDupCategory.PerformClick()
                  ' Duplicating leaves the shown list as it was.
                  Assert.Equal({"Bob Tan|22@example.org", "Lee, Ann|21@example.org"}, Listed())
                  copyId = findCatID("Family Copy")
              End Sub,
              Answer(Of frmDuplicateCat)(Sub(f)
                                             f.txtCategory.Text = "Family Copy"
                                             ' The copies are filed under Singapore even though
                                             ' they came from Malaysia.
                                             f.cbCountry.SelectedItem = "Singapore"
                                             f.btnDuplicate.PerformClick()
                                         End Sub))
        Assert.Contains(": There is no contact in category named: My Friend(s)", Messages.Single())
        ' The third field of a cat.ste row is the contact id. Two rows match, for Ann's copy and
        ' Bob's copy; Cy was not shown, so he is left out.
        Dim copies = Lines("cat.ste").Where(Function(s) s.StartsWith("Singapore," & copyId & ",")).Select(Function(s) s.Split(","c)(2)).ToArray()
        Assert.Equal(2, copies.Length)
        Assert.Contains("country=Singapore", Lines("data\" & copies(0) & ".b64"))
        Assert.Contains("category=" & copyId, Lines("data\" & copies(0) & ".b64"))

        ' Ann into My Business (Malaysia): a copy; then into Family Copy (Singapore), where an Ann is: Replace.
        OnGui(Sub()
                  ' The first pass is taken by the My Business answer. The second pass hits the
                  ' Ann already copied into Family Copy, which brings up frmMsg, answered Replace.
                  For i = 1 To 2
                      SelectCategory(1)
                      mainFrmMain.ListView1.SelectedItems.Clear()
                      Row("Lee, Ann").Selected = True
                      mainFrmMain.mnuItemDupContact.PerformClick()
                  Next
              End Sub,
              Answer(Of frmDuplicate)(Sub(f)
                                          f.cbCategory.SelectedItem = "My Business"
                                          f.btnDuplicate.PerformClick()
                                      End Sub),
              Answer(Of frmDuplicate)(Sub(f)
                                          f.cbCategory.SelectedItem = "Family Copy"
                                          f.cbCountry.SelectedItem = "Singapore"
                                          f.btnDuplicate.PerformClick()
                                      End Sub),
              Answer(Of frmMsg)(Sub(f) f.btnReplace.PerformClick()))
        Dim cat = Lines("cat.ste")
        ' Exactly one row in 000003 (My Business) under Malaysia: the first copy of Ann.
        Assert.Single(cat, Function(s) s.StartsWith("Malaysia,000003,"))
        Dim family = cat.Where(Function(s) s.StartsWith("Singapore," & copyId & ",")).Select(Function(s) s.Split(","c)(2)).ToArray()
        Assert.Equal(2, family.Length)                                  ' Ann replaced, not added
        ' One id is still from the first duplication (Bob's copy), and the other is new. The
        ' replaced Ann therefore got a new id instead of keeping the old one.
        Assert.Equal(1, family.Intersect(copies).Count())
        ' Exactly one of the two records holds Ann's name.
        Assert.Equal(2, family.Select(Function(id) File.ReadAllText(Dir & "data\" & id & ".b64").Contains("infoname=Lee, Ann")).Distinct().Count())
        ' 3 originals + 2 Family Copy rows + 1 My Business copy = 6.
        Assert.Equal(6, cat.Length)
    End Sub
End Class
