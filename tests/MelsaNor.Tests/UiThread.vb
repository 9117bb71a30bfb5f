Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' One STA thread runs every test's forms and message loop, and it must be the first to use Windows
''' Forms (see TestProgram): Mono posts the quit of Application.ExitThread to that thread's queue.
''' </summary>
Public Module UiThread
    Private ReadOnly Jobs As New BlockingCollection(Of Action)
    Private Worker As Thread

    ''' <summary>Runs job on the UI thread and waits for it (False after timeoutMs); its exception is thrown here.</summary>
    Public Function Run(ByVal job As Action, ByVal timeoutMs As Integer) As Boolean
        SyncLock Jobs
            If Worker Is Nothing Then
                Worker = New Thread(Sub()
                                        For Each j As Action In Jobs.GetConsumingEnumerable()
                                            j()
                                        Next
                                    End Sub) With {.IsBackground = True}
                Worker.SetApartmentState(ApartmentState.STA)
                Worker.Start()
            End If
        End SyncLock
        Dim done As New ManualResetEvent(False), err As Exception = Nothing
        Jobs.Add(Sub()
                     Try
                         job()
                     Catch ex As Exception
                         err = ex
                     End Try
                     done.Set()
                 End Sub)
        If Not done.WaitOne(timeoutMs) Then Return False
        If err IsNot Nothing Then Throw New Exception("UI thread failed: " & err.ToString(), err)
        Return True
    End Function
End Module
