Imports System.Collections.Concurrent
Imports System.Threading

' All GUI steps of the tests run on one STA thread: Mono posts the quit of Application.Exit to the
' thread that first used WinForms (the program's modules make forms when first touched, so the tests
' touch them on this thread only). A step gets a timer that closes message boxes (caption: text kept in
' Messages, answered with MsgAnswer) and hands every other form that opens meanwhile to the first
' waiting answer that takes it (an answer returns True once it has done its part).
Public Module Gui
    Public ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Messages As New List(Of String)
    Public MsgAnswer As DialogResult = DialogResult.Yes
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Worker As Thread = StartWorker()

    Private Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                For Each a As Action In Work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' Runs a on the GUI thread; False when it has not ended within ms. A quit left by an earlier
    ''' Application.Exit is taken off the queue first, or it would end the next modal dialog at once.
    ''' </summary>
    Public Function RunOnThread(a As Action, ms As Integer) As Boolean
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Try
                         Application.DoEvents()
                         a()
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        Return done.Wait(ms)
    End Function

    ''' <summary>Runs body on the GUI thread with the dialog timer; fails after a minute.</summary>
    Public Sub OnGui(body As Action, ParamArray answers() As Func(Of Form, Boolean))
        Dim err As Exception = Nothing
        Dim pending As New List(Of Func(Of Form, Boolean))(answers)
        Dim ended As Boolean = RunOnThread(Sub()
                     Dim busy As Boolean, seen As New HashSet(Of Form)
                     Dim tmBox As New System.Windows.Forms.Timer With {.Interval = 100}
                     AddHandler tmBox.Tick, Sub()
                                                For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name.Contains("MessageBox")).ToList()
                                                    If seen.Add(f) Then Messages.Add(f.Text & ": " & CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                                                    f.DialogResult = MsgAnswer
                                                Next
                                            End Sub
                     Dim tm As New System.Windows.Forms.Timer With {.Interval = 150}
                     AddHandler tm.Tick, Sub()
                                             If busy Then Exit Sub
                                             For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso Not x.GetType.Name.Contains("MessageBox")).ToList()
                                                 For Each a In pending.ToList()
                                                     busy = True
                                                     Dim taken As Boolean
                                                     Try
                                                         taken = a(f)
                                                     Catch ex As Exception
                                                         If err Is Nothing Then err = ex
                                                         taken = True
                                                     End Try
                                                     busy = False
                                                     If taken AndAlso f.Modal AndAlso f.Visible Then f.Close()   ' left open: a failed step
                                                     If taken Then pending.Remove(a) : Exit For
                                                 Next
                                             Next
                                         End Sub
                     tmBox.Start()
                     tm.Start()
                     Try
                         body()
                     Catch ex As Exception
                         If err Is Nothing Then err = ex
                     End Try
                     tm.Dispose()
                     tmBox.Dispose()
                 End Sub, 60000)
        Assert.True(ended, "the GUI steps did not end; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType.Name & If(f.Visible, "", "(hidden)"))))
        If err IsNot Nothing Then Throw New Exception(err.ToString())
        Assert.Empty(pending)
    End Sub

    ''' <summary>An answer for the form of type T.</summary>
    Public Function Answer(Of T As Form)(act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f)
                   If TypeOf f IsNot T Then Return False
                   act(DirectCast(f, T))
                   Return True
               End Function
    End Function

    ''' <summary>Fresh data files: contacts given as "id,name,country,catID[,company]".</summary>
    Public Sub Prepare(ParamArray contacts() As String)
        For Each f In {"setting.ini", "category.ste", "cat.ste", "cty.ste", "name.ste", "email.ste", "country.ste", "FormSize.ste"}
            File.Delete(Dir & f)
        Next
        For Each d In {"data", "temp"}
            If Directory.Exists(Dir & d) Then Directory.Delete(Dir & d, True)
        Next
        Directory.CreateDirectory(Dir & "data")
        Messages.Clear()
        MsgAnswer = DialogResult.Yes
        For Each c In contacts
            Dim a() As String = c.Split(","c)
            File.AppendAllText(Dir & "cat.ste", a(2) & "," & a(3) & "," & a(0) & vbCrLf)
            File.AppendAllText(Dir & "cty.ste", a(2) & "," & a(0) & vbCrLf)
            File.AppendAllText(Dir & "name.ste", a(0) & "," & a(1) & vbCrLf)
            File.AppendAllText(Dir & "email.ste", a(0) & "," & a(0) & "@example.org" & vbCrLf)
            File.WriteAllText(Dir & "data\" & a(0) & ".b64", "[Setting]" & vbCrLf & "infoid=" & a(0) & vbCrLf & "infoname=" & a(1) & vbCrLf &
                "country=" & a(2) & vbCrLf & "category=" & a(3) & vbCrLf & "company=" & If(a.Length > 4, a(4), "") & vbCrLf & "mail=" & a(0) & "@example.org" & vbCrLf)
        Next
    End Sub

    ''' <summary>The main window as Main opens it behind the trial reminder (CheckINI first), with category node n chosen.</summary>
    Public Sub OpenMain(Optional n As Integer = -1)
        CheckINI()
        mainFrmMain = New frmMain
        mainFrmMain.Show()
        If n >= 0 Then SelectCategory(n)
    End Sub

    Public Sub SelectCategory(n As Integer)
        mainFrmMain.TreeView1.SelectedNode = mainFrmMain.TreeView1.Nodes(0).Nodes(n)
    End Sub

    ''' <summary>The list rows as "name|e-mail".</summary>
    Public Function Listed() As String()
        Return mainFrmMain.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text).OrderBy(Function(s) s).ToArray()
    End Function

    Public Function Tree() As String()
        Return mainFrmMain.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Public Function Lines(name As String) As String()
        Return File.ReadAllLines(Dir & name).Where(Function(s) s <> "").ToArray()
    End Function

    Public Function Row(text As String) As ListViewItem
        Return mainFrmMain.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text)
    End Function

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>Lets shown forms run Load/Activated.</summary>
    Public Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
            Thread.Sleep(20)
        Next
    End Sub
End Module
