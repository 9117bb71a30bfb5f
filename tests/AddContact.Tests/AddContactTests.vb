' H9: MelsaNor's "AddContact.exe <email>" adds that address through the address book's add-contact form.
Public Class AddContactTests
    <Fact>
    Public Sub StartedWithAnAddressAddsItAsAContact()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Removes the settings file and the address-book data files so that the program starts
        ' from an empty book. File.Delete does nothing when a file is absent.
        For Each f In {"setting.ini", "category.ste", "cat.ste", "cty.ste", "name.ste", "email.ste"}
            File.Delete(dir & f)
        Next
        Dim p As Process = Process.Start(dir & "AddContact.exe", "zed@example.com")
        Dim w As String = FindWindow("Edit Contact")
        Click(w, 0.4, 0.17)
        XDo("type --delay 50 ""Zed Poe""")
        Click(w, 0.74, 0.96)
        Assert.True(p.WaitForExit(20000), "AddContact did not end")
        ' The contact's id is the first comma field of the one name.ste line that ends with ",Zed
        ' Poe". Single fails if there is no such line or more than one.
        Dim id As String = File.ReadAllLines(dir & "name.ste").Single(Function(s) s.EndsWith(",Zed Poe")).Split(","c)(0)
        Assert.Contains(id & ",zed@example.com", File.ReadAllLines(dir & "email.ste"))
        Assert.Contains("Malaysia,000001," & id, File.ReadAllLines(dir & "cat.ste"))
        Assert.Contains("mail=zed@example.com", File.ReadAllLines(dir & "data/" & id & ".b64"))
    End Sub
End Class
