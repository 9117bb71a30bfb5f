' A6: list > Print and Find > Print build the HTML of the chosen contacts, print it through the IE
' stand-in (no printer here: nothing comes out, and no message) and delete the file. A hard link to the
' file keeps what was written.
Public Class PrintTests
    Private Shared Function Printed(act As Action) As String
        Dim page As String = Dir & "STAddtTemp.html", kept As String = Dir & "printed.html"
        File.Delete(kept)
        File.WriteAllText(page, "")
        Process.Start("ln", """" & page & """ """ & kept & """").WaitForExit()
        act()
        Assert.False(File.Exists(page))
        Return File.ReadAllText(kept)
    End Function

    <Fact>
    Public Sub ChosenContactsArePrintedAndThePageDeleted()
        Prepare("21,Ann Lee,Malaysia,000002", "22,Bob Tan,Malaysia,000002", "23,Cy Ong,Malaysia,000002")
        OnGui(Sub()
                  OpenMain(1)
                  Row("Cy Ong").Selected = True
                  Dim html As String = Printed(Sub() mainFrmMain.MenuItem1.PerformClick())
                  Assert.Contains("<font size=5><bold>Ann Lee<bold></font>", html)
                  Assert.Contains("23@example.org", html)
                  Assert.Contains(" : Malaysia", html)
                  Assert.Contains(" : My Family", html)
                  Assert.DoesNotContain("Bob Tan", html)

                  mainFrmMain.mnuContactFind.PerformClick()
                  Pump()
                  Dim f As frmfindtask = OpenForm(Of frmfindtask)()
                  f.txtName.Text = "bob"
                  f.btnFind.PerformClick()
                  f.ListView1.Items(0).Selected = True
                  html = Printed(Sub() f.cMnuPrint.PerformClick())
                  Assert.Contains("Bob Tan", html)
                  Assert.DoesNotContain("Ann Lee", html)
                  f.Close()
              End Sub)
        Assert.Empty(Messages)
    End Sub
End Class
