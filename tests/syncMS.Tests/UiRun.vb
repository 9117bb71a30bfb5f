Imports System.Threading

' Runs a program's form on its own STA thread: start shows it (or runs its Main), then each step runs
' in turn until it answers True. A timer on that thread closes every message box and keeps its texts,
' and hands every open file dialog to OnDialog.
Module UiRun
    ''' <summary>
    ''' OnDialog is module-level, so a handler set by one test stays in place for later runs until
    ''' it is replaced.
    ''' </summary>
    Public OnDialog As Action(Of Form)

    Public Function Run(ByVal start As Action, ParamArray steps() As Func(Of Boolean)) As List(Of String)
        ' All three locals are captured by the thread lambda and read only after Join has
        ' returned.
        Dim messages As New List(Of String), err As Exception = Nothing, stepNo As Integer = 0
        Dim t As New Thread(Sub()
                                ' A Windows Forms timer ticks on its own thread through that
                                ' thread's message pumping, so it also fires while a modal box or
                                ' dialog runs its own loop.
                                Dim tm As New System.Windows.Forms.Timer With {.Interval = 200}
                                AddHandler tm.Tick, Sub()
                                                        ' ToList takes a copy, because closing a form during
                                                        ' the loop changes OpenForms.
                                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                            If f.GetType.Name.Contains("MessageBox") Then
                                                                ' The text is taken from every non-empty private
                                                                ' string field, so a box can add more than one
                                                                ' entry, caption included.
                                                                messages.AddRange(f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f))).Where(Function(s) s <> ""))
                                                                f.Close()
                                                            ElseIf f.GetType.Name = "DialogForm" AndAlso OnDialog IsNot Nothing Then
                                                                OnDialog(f)
                                                            End If
                                                        Next
                                                    End Sub
                                tm.Start()
                                Try
                                    start()
                                    Dim until As DateTime = DateTime.Now.AddSeconds(60)
                                    ' The steps get 60 seconds in all; on a timeout stepNo stays
                                    ' below steps.Length and the check after Join fails.
                                    While stepNo < steps.Length AndAlso DateTime.Now < until
                                        Application.DoEvents()
                                        If steps(stepNo)() Then stepNo += 1
                                        Thread.Sleep(20)
                                    End While
                                Catch ex As Exception
                                    ' The exception is kept and thrown again on the caller's
                                    ' thread, with its full text, after Join.
                                    err = ex
                                End Try
                                tm.Stop()
                            End Sub)
        ' Windows Forms and its dialogs need a single-threaded apartment.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ' The 90-second join leaves time beyond the 60-second step limit.
        Assert.True(t.Join(90000), "the program did not end; step " & stepNo)
        If err IsNot Nothing Then Throw New Exception(err.ToString())
        Assert.Equal(steps.Length, stepNo)
        Return messages
    End Function
End Module
