Imports WellaBex.BusinessLayer
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.ServiceContracts

''' <summary>
''' The program's side of the Outlook sync form (frmOutlookSync asks the service map for it): the local database is
''' synced with Outlook through the Outlook manager process, which is closed again after the run, good or failed (or
''' before the next run).
''' </summary>
<DefaultService(GetType(IOutlookSyncFormCallback), True)> _
Public Class OutlookSyncFormCallback
    Implements IOutlookSyncFormCallback

    Private _manager As OutlookRemoteManager

    Public Function CreateSyncManager() As IContactManagerSyncLogicLegacy Implements IOutlookSyncFormCallback.CreateSyncManager
        Return ContactManagerSyncLogic2.CreateNew()
    End Function

    Public Function CreateSyncWorker() As IOutlookSyncWorker Implements IOutlookSyncFormCallback.CreateSyncWorker
        ReleaseManager()
        _manager = New OutlookRemoteManager()
        Return _manager.CreateWorker()
    End Function

    Public Function OkToRun() As Boolean Implements IOutlookSyncFormCallback.OkToRun
        ' ContactManagerSyncLogic2 sets no precondition (its OkToRun is always True).
        Return True
    End Function

    Public Sub OnSyncSuccess() Implements IOutlookSyncFormCallback.OnSyncSuccess
        ReleaseManager()
    End Sub

    Public Sub OnSyncFailure() Implements IOutlookSyncFormCallback.OnSyncFailure
        ReleaseManager()
    End Sub

    Private Sub ReleaseManager()
        If _manager IsNot Nothing Then
            _manager.Dispose()
            _manager = Nothing
        End If
    End Sub
End Class
