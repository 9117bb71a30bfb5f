Imports System.Threading
Imports Xunit.Runners

' Self-running xunit: `mono X.Tests.exe [TypeNamePrefix]` -> last line "N passed, N failed, N skipped".
Module Program
    Function Main(args As String()) As Integer
        Dim passed, failed, skipped As Integer
#If UI_THREAD Then
        ' ModGeneral makes forms when first touched, which starts Windows Forms on that thread: make it the UI thread.
        UiThread.Run(Sub() MelsaNor.ModGeneral.frmMain1 = Nothing, 30000)
#End If
        Dim gate As New Object()
        Dim done As New ManualResetEvent(False)
        Using runner = AssemblyRunner.WithoutAppDomain(GetType(Program).Assembly.Location)
            If args.Length > 0 Then runner.TestCaseFilter = Function(tc) tc.TestMethod.TestClass.Class.Name.StartsWith(args(0))
            runner.OnTestPassed = Sub(i) Interlocked.Increment(passed)
            runner.OnTestSkipped = Sub(i)
                                       Interlocked.Increment(skipped)
                                       SyncLock gate : Console.WriteLine("SKIP " & i.TestDisplayName & ": " & i.SkipReason) : End SyncLock
                                   End Sub
            runner.OnTestFailed = Sub(i)
                                      Interlocked.Increment(failed)
                                      SyncLock gate
                                          Console.WriteLine("FAIL " & i.TestDisplayName & ": " & i.ExceptionMessage)
                                          Console.WriteLine(i.ExceptionStackTrace)
                                      End SyncLock
                                  End Sub
            runner.OnErrorMessage = Sub(i)
                                        Interlocked.Increment(failed)
                                        SyncLock gate : Console.WriteLine("ERROR " & i.ExceptionMessage) : End SyncLock
                                    End Sub
            runner.OnExecutionComplete = Sub(i) done.Set()
            runner.Start(parallel:=False)       ' WinForms under Mono: one test at a time
            done.WaitOne()
            While runner.Status <> AssemblyRunnerStatus.Idle   ' Dispose throws while still busy
                Thread.Sleep(50)
            End While
        End Using
        Console.WriteLine($"{passed} passed, {failed} failed, {skipped} skipped")
        ' A thread that a failed test left running (a UI thread stuck in a dialog) must not keep the process alive.
        Environment.Exit(If(failed = 0 AndAlso passed > 0, 0, 1))
        Return 1
    End Function
End Module
