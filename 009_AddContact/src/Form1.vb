Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' MelsaNor runs "AddContact.exe &lt;email&gt;": the address book's own add-contact form opens on
    ''' a new contact with that address, as the address book's Contact &gt; New opens it (its main
    ''' window made but not shown, with its categories and countries loaded; the first category
    ''' chosen); closing it ends the run.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckINI()
        mainFrmMain = New frmMain
        mainFrmMain.refreshNode()
        frmDuplicate.loadCountryArray()
        frmDuplicate.loadcountry(mainFrmMain.cbCountry)
        clearCache()
        propInfo.dwCountry = mainFrmMain.cbCountry.Text
        If UBound(ArCategory_ID) > 0 Then propInfo.szCategory = ArCategory_ID(1)
        propInfo.szMail = Trim(Command())
        Dim BFrm As New frmaddtask
        BFrm.ShowDialog()
        Me.Close()
    End Sub
End Class
