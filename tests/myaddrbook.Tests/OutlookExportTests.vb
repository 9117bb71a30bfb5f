Imports Microsoft.Office.Interop.Outlook

' A8: Synchronize > Export > MS Outlook puts each contact into the Outlook stand-in's Contacts folder,
' read back the way syncMS reads Outlook contacts.
Public Class OutlookExportTests
    <Fact>
    Public Sub ContactsAreExportedToOutlookForSyncMSToReadBack()
        Prepare("21,Ann Lee,Malaysia,000002,Acme", "22,Bob Tan,Singapore,000004")
        ' Extra key=value lines for contact 21: the checks below expect tel1 in the business
        ' phone, mobile in the mobile phone, designation as the job title and the <NextLine>
        ' marker in addr turned into a line break; no home phone is expected because no tel2 is
        ' given.
        File.AppendAllText(Dir & "data\21.b64", "tel1=111" & vbCrLf & "mobile=333" & vbCrLf & "designation=Boss" & vbCrLf & "addr=1 Main St<NextLine>KL" & vbCrLf & "notes=a, b" & vbCrLf)
        Dim store = Dir & "outlook"
        ' Removing the folder first leaves the Contacts folder holding only what this export
        ' writes.
        If Directory.Exists(store) Then Directory.Delete(store, True)
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", store)
        OnGui(Sub()
                  OpenMain()
                  mainFrmMain.mnuExportMSO.PerformClick()
              End Sub)
        Assert.Empty(Messages)
        ' Sorting by FullName makes items(0) Ann Lee whatever order the export used.
        Dim items = New Application().Session.GetDefaultFolder(OlDefaultFolders.olFolderContacts).Items.Cast(Of ContactItem).OrderBy(Function(c) c.FullName).ToArray()
        Assert.Equal({"Ann Lee|21@example.org|Acme", "Bob Tan|22@example.org|"}, items.Select(Function(c) c.FullName & "|" & c.Email1Address & "|" & c.CompanyName))
        Dim ann = items(0)
        Assert.Equal({"111", "", "333", "Boss", "1 Main St" & vbCrLf & "KL", "a, b"}, {ann.BusinessTelephoneNumber, ann.HomeTelephoneNumber, ann.MobileTelephoneNumber, ann.JobTitle, ann.HomeAddress, ann.Body})
    End Sub
End Class
