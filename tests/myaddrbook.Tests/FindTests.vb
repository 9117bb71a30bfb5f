' A5: Contact > Find by a part of the name or e-mail in any case, and its results' Edit and Delete; Close
' refreshes the tree (here with no category chosen).
Public Class FindTests
    ''' <summary>
    ''' The names in column 1 are sorted, so the asserts do not depend on the order in which matches
    ''' are listed.
    ''' </summary>
    Private Shared Function Found(f As frmfindtask) As String()
        Return f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).OrderBy(Function(s) s).ToArray()
    End Function

    Private Shared Sub Pick(f As frmfindtask, name As String)
        f.ListView1.SelectedItems.Clear()
        f.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = name).Selected = True
    End Sub

    <Fact>
    Public Sub FindListsMatchesAndItsMenuEditsAndDeletesThem()
        ' "ANN" must match Ann Lee and the "ann" inside Joanne Ho whatever the case, but not Bob
        ' Tan.
        Prepare("21,Ann Lee,Malaysia,000002", "22,Bob Tan,Malaysia,000002", "23,Joanne Ho,Singapore,000004")
        Dim f As frmfindtask = Nothing
        OnGui(Sub()
                  OpenMain()
                  mainFrmMain.mnuContactFind.PerformClick()
                  Pump()
                  f = OpenForm(Of frmfindtask)()
                  f.rbName.Checked = True
                  ' This refusal is the only message of the step; Assert.Single below counts it,
                  ' and saving the edit adds none.
                  f.btnFind.PerformClick()                               ' no text: refused
                  f.txtName.Text = "ANN"
                  f.btnFind.PerformClick()
                  Assert.Equal({"Ann Lee", "Joanne Ho"}, Found(f))
                  Pick(f, "Joanne Ho")
                  f.cMnuEdit.PerformClick()
              End Sub,
              Answer(Of frmedittask)(Sub(e)
                                         Assert.Equal("Joanne Ho", e.txtName.Text)
                                         e.txtCompany.Text = "Acme"
                                         e.btnSave.PerformClick()
                                     End Sub))
        Assert.Single(Messages)
        Assert.Contains("company=Acme", Lines("data\23.b64"))
        ' The edit keeps Joanne's country and category row as they were.
        Assert.Contains("Singapore,000004,23", Lines("cat.ste"))

        OnGui(Sub()
                  f.rbEmail.Checked = True
                  ' Only part of the address is typed, and in another case, yet it still finds
                  ' exactly Bob.
                  f.txtEmail.Text = "22@EXAMPLE"
                  f.btnFind.PerformClick()
                  Assert.Equal({"Bob Tan"}, Found(f))
                  Pick(f, "Bob Tan")
                  ' Deleting from the results removes the row at once and also removes Bob's
                  ' record and index rows, which are checked after the step.
                  f.cMnuDelete.PerformClick()
                  Assert.Empty(Found(f))
                  mainFrmMain.TreeView1.SelectedNode = Nothing
                  f.btnClose.PerformClick()
                  Assert.False(f.Visible)
                  ' The country box now shows Joanne's country, taken from the last edit made
                  ' through Find.
                  Assert.Equal("Singapore", mainFrmMain.cbCountry.Text)    ' the country of the last edit
                  ' After Close refreshes the tree, node 3 holds a single contact.
                  Assert.Equal("My Hot Contacts (1)", Tree()(3))
              End Sub)
        Assert.False(File.Exists(Dir & "data\22.b64"))
        Assert.DoesNotContain("22,Bob Tan", Lines("name.ste"))
    End Sub
End Class
