' A9: Help > About and Help > Online; File > Exit saves the window size, splitter and columns to
' FormSize.ste and the country to setting.ini, and the next start restores them.
Public Class WindowTests
    <Fact>
    Public Sub WindowLayoutAndCountryAreRestoredOnTheNextStart()
        Prepare("21,Ann Lee,Singapore,000002")
        OnGui(Sub()
                  OpenMain()
                  mainFrmMain.mnuAbout.PerformClick()
                  Pump()
                  Dim about As frmAbout = OpenForm(Of frmAbout)()
                  Assert.StartsWith("Version ", about.lblVersion.Text)
                  about.Close()
                  mainFrmMain.mnuHelpOnline.PerformClick()               ' no help address here: a message
                  mainFrmMain.Size = New Drawing.Size(900, 650)
                  mainFrmMain.TreeView1.Width = 240
                  mainFrmMain.ListView1.Columns(0).Width = 180
                  mainFrmMain.cbCountry.SelectedItem = "Singapore"
                  mainFrmMain.mnuFileExit.PerformClick()
                  Assert.False(mainFrmMain.Visible)
              End Sub)
        Assert.Single(Messages)
        Assert.Contains("Country=Singapore", Lines("setting.ini"))
        Assert.Contains("TVWidth=240", Lines("FormSize.ste"))
        OnGui(Sub()
                  OpenMain(1)
                  Assert.Equal(New Drawing.Size(900, 650), mainFrmMain.Size)
                  Assert.Equal(240, mainFrmMain.TreeView1.Width)
                  Assert.Equal(180, mainFrmMain.ListView1.Columns(0).Width)
                  Assert.Equal("Singapore", mainFrmMain.cbCountry.Text)
                  Assert.Equal({"Ann Lee|21@example.org"}, Listed())
                  mainFrmMain.mnuFileExit.PerformClick()
              End Sub)
    End Sub
End Class
