' A8: Synchronize > Export to Outlook Express (the address-book stand-in's file) and to IncrediMail
' (a CSV file named in the save dialog), in the forms sync and syncIncredi read back.
Public Class ExportTests
    <Fact>
    Public Sub ContactsAreExportedForTheImportsToReadBack()
        Prepare("21,Ann Lee,Malaysia,000002,Acme", "22,Bob Tan,Singapore,000004")
        Environment.SetEnvironmentVariable("WAB_FILE", Dir & "wab-out.txt")
        File.Delete(Dir & "incredi.csv")
        OnGui(Sub()
                  OpenMain()
                  mainFrmMain.mnuExportOE.PerformClick()
                  mainFrmMain.mnuExportIncredi.PerformClick()
              End Sub,
              SaveAs("IncrediMail.csv", Dir & "incredi.csv"))
        Assert.Equal({"Name,E-mail Address", "Ann Lee,21@example.org", "Bob Tan,22@example.org"}, Lines("wab-out.txt"))
        Dim csv = Lines("incredi.csv").Select(Function(s) s.Split(","c)).ToArray()
        Assert.Equal(3, csv.Length)
        Assert.Equal({"Name", "E-mail Address"}, {csv(0)(3), csv(0)(9)})
        Assert.Equal({"Ann Lee", "21@example.org", "Acme"}, {csv(1)(3), csv(1)(9), csv(1)(14)})
        Assert.Equal(25, csv(2).Length)
        Assert.Empty(Messages)
    End Sub

    ''' <summary>Answers the save dialog offering szOffered with the file szFile.</summary>
    Private Shared Function SaveAs(szOffered As String, szFile As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim name = All(f).OfType(Of ComboBox).FirstOrDefault(Function(c) c.Text = szOffered)
                   If name Is Nothing Then Return False
                   name.Text = szFile
                   All(f).OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                   Return True
               End Function
    End Function

    Private Shared Iterator Function All(c As Control) As IEnumerable(Of Control)
        For Each x As Control In c.Controls
            Yield x
            For Each y In All(x)
                Yield y
            Next
        Next
    End Function
End Class
