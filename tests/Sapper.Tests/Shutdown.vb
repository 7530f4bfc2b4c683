' After the run, the xunit runner queues a work item that starts a one-second Task.Delay (its
' check for foreground threads left running). When Main returns while that work item is starting,
' Mono aborts it inside the timer's creation and the process dies with SIGABRT although every test
' passed. A short foreground thread keeps the runtime up until the work item is waiting, and ends
' well before the second is over.
<Assembly: AssemblyFixture(GetType(Shutdown))>

Public Class Shutdown
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim keeper As New Threading.Thread(Sub() Threading.Thread.Sleep(500))
        keeper.Start()
    End Sub
End Class
