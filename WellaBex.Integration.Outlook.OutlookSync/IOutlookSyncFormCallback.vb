Imports WellaBex.Integration.Outlook.OutlookSync.ServiceContracts

''' <summary>
''' What the Outlook sync form needs from its host (the add-in or the main program): the sync
''' manager and the Outlook worker for a run, whether a run may start, and word of a good or a failed run.
''' </summary>
Public Interface IOutlookSyncFormCallback
    Function CreateSyncManager() As IContactManagerSyncLogicLegacy
    Function CreateSyncWorker() As IOutlookSyncWorker
    Function OkToRun() As Boolean
    Sub OnSyncSuccess()
    Sub OnSyncFailure()
End Interface
