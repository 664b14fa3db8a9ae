Imports System.Threading
Imports System.Transactions
Imports WellaBex.Integration.Outlook
Imports Xunit

''' <summary>
''' Tools > Synchronize with mail system: the program's side of the sync form (OutlookSyncFormCallback) against the
''' Outlook manager's services, served here in this process as the manager process serves them.
''' </summary>
Public Class OutlookSyncFormCallbackTests

    <Fact>
    Public Sub FailedRun_LeavesNoTransactionOnTheSyncThread_AndClosesTheManager()
        Dim manager As New OutlookWorker()
        Dim closed As New ManualResetEvent(False)
        AddHandler manager.TerminateRequested, Sub() closed.Set()
        Dim ambient As Transaction = Transaction.Current
        Dim host = manager.CreateServiceHost(WellaBex.WCF.OutlookManagerMode.StandAloneExe)
        host.Open()
        ' Mono's channel listener leaves its own transaction on the opening thread.
        Transaction.Current = ambient
        Try
            Dim callback As New OutlookSyncFormCallback()
            ' As the form's background run: the worker, its version, then the sync fails and the form says so.
            Dim left As Transaction = Tasks.Task.Run(Function()
                                                         callback.CreateSyncWorker().OutlookSyncVersionInfo()
                                                         Return Transaction.Current
                                                     End Function).Result
            callback.OnSyncFailure()

            Assert.Null(left)
            Assert.True(closed.WaitOne(10000), "the Outlook manager was not asked to close")
        Finally
            host.Close()
        End Try
    End Sub
End Class
