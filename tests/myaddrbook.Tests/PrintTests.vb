' A6: list > Print and Find > Print build the HTML of the chosen contacts, print it through the IE
' stand-in to the PDF printer stand-in (stubs/print) and delete the page file.
Public Class PrintTests
    ''' <summary>
    ''' Every print in this class goes through here, so each one also checks that STAddtTemp.html is
    ''' gone once printing returns.
    ''' </summary>
    Private Shared Function Printed(act As Action) As String
        Dim text As String = PrintedText(act)
        Assert.False(File.Exists(Dir & "STAddtTemp.html"))
        Return text
    End Function

    <Fact>
    Public Sub ChosenContactsArePrintedAndThePageDeleted()
        Prepare("21,Ann Lee,Malaysia,000002", "22,Bob Tan,Malaysia,000002", "23,Cy Ong,Malaysia,000002")
        OnGui(Sub()
                  OpenMain(1)
                  ' The page must hold Ann Lee and Cy Ong but not Bob Tan, so it follows the
                  ' list's selected rows rather than every listed contact.
                  Row("Cy Ong").Selected = True
                  Dim page As String = Printed(Sub() mainFrmMain.MenuItem1.PerformClick())
                  Assert.Contains("Ann Lee", page)
                  Assert.Contains("Cy Ong", page)
                  Assert.Contains("23@example.org", page)
                  Assert.Contains(" : Malaysia", page)
                  Assert.Contains(" : My Family", page)
                  Assert.DoesNotContain("Bob Tan", page)

                  mainFrmMain.mnuContactFind.PerformClick()
                  Pump()
                  Dim f As frmfindtask = OpenForm(Of frmfindtask)()
                  f.txtName.Text = "bob"
                  ' Searching "bob" must leave Bob Tan as the first row, and printing from the
                  ' find window then covers only that selection.
                  f.btnFind.PerformClick()
                  f.ListView1.Items(0).Selected = True
                  page = Printed(Sub() f.cMnuPrint.PerformClick())
                  Assert.Contains("Bob Tan", page)
                  Assert.DoesNotContain("Ann Lee", page)
                  f.Close()
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub AContactWithoutItsFileIsLeftOutAndWideLettersPrintAsReferences()
        Prepare("21,Ann Lee,Malaysia,000002", "22,Ewa Łoś,Malaysia,000002,Huta Łoś", "23,Cy Ong,Malaysia,000002")
        OnGui(Sub()
                  OpenMain(1)
                  For Each i As ListViewItem In mainFrmMain.ListView1.Items
                      i.Selected = True
                  Next
                  ' With all three rows selected, the print meets a listed contact whose file
                  ' cannot be read; only two e-mails may appear and no message may be shown.
                  File.Delete(Dir & "data\23.b64")                          ' gone since the list was read
                  Dim page As String = Printed(Sub() mainFrmMain.MenuItem1.PerformClick())
                  Assert.Equal(2, Text.RegularExpressions.Regex.Matches(page, "@example\.org").Count)
                  ' Ł and ś are code points 321 and 347, written as decimal HTML references in
                  ' both the name and the company.
                  Assert.Contains("Ewa &#321;o&#347;", page)
                  Assert.Contains(" : Huta &#321;o&#347;</td>", page)     ' no "?" after the last one
              End Sub)
        Assert.Empty(Messages)
    End Sub
End Class
