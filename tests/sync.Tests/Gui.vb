Imports System.Collections.Concurrent
Imports System.Threading

' The GUI steps of the tests run on one STA thread. During a step a timer closes each message box
' (its text kept in Messages) and hands any other form that opens to the given answer.
Public Module Gui
    ''' <summary>
    ''' Callers append file names straight to Dir, which relies on BaseDirectory ending in a path
    ''' separator.
    ''' </summary>
    Public ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Each OnGui call adds one action, and the single worker thread takes them in order, so the
    ''' steps of different calls never overlap.
    ''' </summary>
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Worker As Thread = StartWorker()

    ''' <summary>
    ''' The thread blocks on Work for good; as a background thread it does not keep the test process
    ''' alive, and STA is the apartment Windows Forms expects.
    ''' </summary>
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
    ''' The timer still fires while body waits in a modal dialog, because that dialog's message loop
    ''' runs on this same thread; that is how boxes get closed and the first visible modal form gets
    ''' answered.
    ''' </summary>
    Public Sub OnGui(body As Action, Optional answer As Action(Of Form) = Nothing)
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Dim busy As Boolean
                     Dim tm As New System.Windows.Forms.Timer With {.Interval = 150}
                     AddHandler tm.Tick, Sub()
                                             ' OpenForms is copied first because closing forms
                                             ' changes it during the loop.
                                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                 If f.GetType.Name.Contains("MessageBox") Then
                                                     Messages.Add(String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text).Where(Function(s) s <> "")))
                                                     f.DialogResult = DialogResult.OK
                                                 ElseIf answer IsNot Nothing AndAlso Not busy AndAlso f.Visible AndAlso f.Modal Then
                                                     ' busy stops a later tick from calling answer again
                                                     ' while answer itself runs a nested loop; answer is
                                                     ' then cleared, so only one form is ever answered.
                                                     busy = True
                                                     Try
                                                         answer(f)
                                                     Catch ex As Exception
                                                         err = ex
                                                     End Try
                                                     answer = Nothing
                                                 End If
                                             Next
                                         End Sub
                     tm.Start()
                     Try
                         body()
                     Catch ex As Exception
                         ' An error from answer is kept in preference to one from body.
                         If err Is Nothing Then err = ex
                     End Try
                     ' The timer is stopped and disposed before done is set, so no tick of this
                     ' step reaches the forms of the next one.
                     tm.Stop()
                     tm.Dispose()
                     done.Set()
                 End Sub)
        ' On timeout the worker stays stuck and every later OnGui queues behind it.
        Assert.True(done.Wait(60000), "the GUI steps did not end")
        If err IsNot Nothing Then Throw New Exception(err.ToString())
    End Sub

    ''' <summary>Lets the shown forms run their events until done answers True (at most 10 s).</summary>
    Public Sub PumpUntil(done As Func(Of Boolean))
        Dim t As Date = Now.AddSeconds(10)
        ' done is checked before any pumping, so the loop returns at once if it is already true;
        ' on timeout it returns without failing.
        Do Until done() OrElse Now > t
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Fresh address-book files beside the test: categories given as "name,id".</summary>
    Public Sub Prepare(ParamArray categories() As String)
        For Each f In {"setting.ini", "category.ste", "cat.ste", "cty.ste", "name.ste", "email.ste", "country.ste"}
            File.Delete(Dir & f)
        Next
        For Each d In {"data", "temp"}
            If Directory.Exists(Dir & d) Then Directory.Delete(Dir & d, True)
        Next
        Directory.CreateDirectory(Dir & "data")
        For Each f In {"cat.ste", "cty.ste", "name.ste", "email.ste"}
            File.WriteAllText(Dir & f, "")
        Next
        File.WriteAllLines(Dir & "category.ste", categories)
        Messages.Clear()
    End Sub

    Public Function Lines(name As String) As String()
        ' Blank lines are dropped, so Length counts records only.
        Return File.ReadAllLines(Dir & name).Where(Function(s) s <> "").ToArray()
    End Function
End Module
