Imports System.Threading

' The address book started by its own Sub Main beside the test exe (Application.StartupPath), with
' index and data files the test writes; the steps run on the program's thread by a timer. Message
' boxes are closed and their text kept in Messages.
Public Class StartTests
    ''' <summary>
    ''' Runs ModGeneral.Main on the tests' GUI thread (Gui.vb), the one that touches the program's forms:
    ''' Mono posts the quit of Application.Exit to the thread that first used WinForms; and the steps in turn on it (a step returns True when
    ''' done); returns once Main has returned, or fails after a minute.
    ''' </summary>
    Private Sub Run(ParamArray steps() As Func(Of Boolean))
        Dim err As Exception = Nothing, stepNo As Integer = 0
        Dim ended As Boolean = RunOnThread(Sub()
                                Dim tm As New System.Windows.Forms.Timer With {.Interval = 250}
                                AddHandler tm.Tick, Sub()
                                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                            If f.GetType.Name.Contains("MessageBox") Then
                                                                Messages.AddRange(f.Controls.Cast(Of Control).Select(Function(c) c.Text).Where(Function(s) s <> ""))
                                                                f.Close()
                                                            End If
                                                        Next
                                                        Try
                                                            If stepNo < steps.Length AndAlso steps(stepNo)() Then stepNo += 1
                                                        Catch ex As Exception
                                                            err = ex : stepNo = steps.Length
                                                            Application.Exit()
                                                        End Try
                                                    End Sub
                                Dim starter As EventHandler = Sub()
                                                                  RemoveHandler Application.Idle, starter
                                                                  tm.Start()
                                                              End Sub
                                AddHandler Application.Idle, starter        ' once the message loop runs
                                mainFrmMain = Nothing               ' left by another test
                                ModGeneral.Main()
                                tm.Stop()
                            End Sub, 60000)
        Assert.True(ended, "the program did not end; step " & stepNo)
        If err IsNot Nothing Then Throw New Exception(err.ToString())
        Assert.Equal(steps.Length, stepNo)
    End Sub

    <Fact>
    Public Sub StartsBehindTrialReminderShowsCategoriesCountryAndContactsAndEndsOnClose()
        Prepare("21,Ann Lee,Malaysia,000002", "22,Bob Tan,Malaysia,000002", "23,Cy Ong,Singapore,000002", "24,Di Woo,Malaysia,000004")
        Dim tree As New List(Of String), listed As New List(Of String)
        Run(Function()
                Dim remind As frmreminder = OpenForm(Of frmreminder)()
                If remind Is Nothing Then Return False
                Assert.Null(mainFrmMain)
                Assert.True(boolTrial)
                remind.cmdTesting.PerformClick()            ' Continue Trial
                Return True
            End Function,
            Function()
                If mainFrmMain Is Nothing OrElse Not mainFrmMain.Visible Then Return False
                Dim root As TreeNode = mainFrmMain.TreeView1.Nodes(0)
                tree.Add(root.Text)
                tree.AddRange(root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                mainFrmMain.TreeView1.SelectedNode = root.Nodes(1)
                Return True
            End Function,
            Function()
                listed.AddRange(mainFrmMain.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text & "|" & i.SubItems(4).Text))
                Assert.Equal("Malaysia", mainFrmMain.cbCountry.Text)
                mainFrmMain.Close()
                Return True
            End Function)

        Assert.Empty(Messages)
        Assert.Equal({"Category", "My Friend(s)", "My Family (2)", "My Business", "My Hot Contacts (1)", "My Supplier(s)", "My Customer(s)", "My Favorites"}, tree.ToArray())
        Assert.Equal({"Ann Lee|21@example.org|21", "Bob Tan|22@example.org|22"}, listed.OrderBy(Function(s) s).ToArray())
        Assert.Contains("Malaysia", File.ReadAllLines(Dir & "country.ste"))
        Assert.Contains("Country=Malaysia", File.ReadAllLines(Dir & "setting.ini"))
        Assert.True(File.Exists(Dir & "FormSize.ste"))
    End Sub
End Class
