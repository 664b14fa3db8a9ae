''' <summary>
''' Supplies the task side of an Outlook contact-manager sync: the sync engine asks it whether a
''' task id is known, creates or loads tasks, enumerates the full task set and saves it back.
''' LoadAllClarityObjects loads the task list once into toSyncTasks, and ClarityObjectsCount,
''' EnumerateLoadedObjects and SaveChanges all work on that cached list, so loading must come first.
''' Each task handed out, whether new, loaded by id or enumerated, first goes through Prepare so its
''' tracking object is loaded. Deletions to push to the contact manager come from the injected
''' DeletedTasksLoader.
''' </summary>
Class ContactManagerSyncClarityWorkerOnTasks
    Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task)

    Private auditListener As Diagnostics.TraceListener
    Private deletedLoader As DeletedTasksLoader
    Public Sub New(ByVal listener As Diagnostics.TraceListener, ByVal deletedTasksLoader As DeletedTasksLoader)
        auditListener = listener
        deletedLoader = deletedTasksLoader
    End Sub

    Public Function DetectHasBeenDeleted(ByVal id As System.Guid) As Boolean Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).DetectHasBeenDeleted
        ' A locally stored tracking object for the id is enough to answer True without asking the
        ' connection manager.
        If Not LocalDb.LocalDatabaseHelper.LoadTrackObject(Of Task)(id) Is Nothing Then
            Return True
        End If
        ' Otherwise the connection manager's answer decides, and a null answer counts as False.
        Return ConnectionManager.CheckRecordExisted(CommonData.ObjectTypeID.TaskID, id).GetValueOrDefault(False)
    End Function

    Public Function CreateStub(ByVal id As System.Guid) As Task Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).CreateStub
        Dim t As Task = Task.NewTaskByID(id)
        Prepare(t)
        Return t
    End Function

    Public ReadOnly Property ClarityObjectsCount As Integer Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).ClarityObjectsCount
        Get
            ' Before LoadAllClarityObjects has run there is no list, so the count is 0 rather than
            ' an error.
            If toSyncTasks Is Nothing Then
                Return 0
            End If
            Return toSyncTasks.Count
        End Get
    End Property

    Public Function DetectObjectsToDeleteInContactManager() As Integration.Outlook.OutlookSync.DataContracts.DeleteOutlookItem() Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).DetectObjectsToDeleteInContactManager
        Return deletedLoader.DetectObjectsToDeleteInContactManager()
    End Function

    Dim toSyncTasks As Tasks
    Public Sub LoadAllClarityObjects() Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).LoadAllClarityObjects
        ' Loads only on the first call; later calls keep the same list, including any edits
        ' already made to its tasks.
        If toSyncTasks Is Nothing Then
            toSyncTasks = Tasks.GetTasksWithoutNotes(False, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Expects LoadAllClarityObjects to have run. Because this is an iterator, each task is
    ''' prepared only when the caller reaches it.
    ''' </summary>
    Public Iterator Function EnumerateLoadedObjects() As IEnumerable(Of Task) Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).EnumerateLoadedObjects
        For Each clarityTask As Task In toSyncTasks
            Prepare(clarityTask)
            Yield clarityTask
        Next
    End Function

    Public Sub SaveChanges() Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).SaveChanges
        ' Saves the whole cached list in one call, and does nothing if no list was loaded.
        If Not toSyncTasks Is Nothing Then
            toSyncTasks.Save()
        End If
    End Sub

    Private Shared Sub Prepare(ByVal t As Task)
        t.LoadTrackingObject()
    End Sub
    Public Function LoadFromDatabase(ByVal id As System.Guid) As Task Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).LoadFromDatabase
        Dim t As Task = Task.GetTask(id)
        ' A missing task comes back as Nothing and is not prepared.
        If Not t Is Nothing Then
            Prepare(t)
        End If
        Return t
    End Function

    Public Function GetCustomPropertyNames() As String() Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).GetCustomPropertyNames
        Return Nothing
    End Function

    Public Function AdjustTime(ByVal serverReportedTime As DateTime) As DateTime Implements Integration.Outlook.OutlookSync.IContactManagerSyncClarityWorker(Of Task).AdjustTime
        Return serverReportedTime
    End Function
End Class
