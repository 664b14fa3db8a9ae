' Wires up and drives the contact manager side of the Outlook sync. CreateNew builds an audit
' listener, a deleted-task loader and one synchronizer each for contacts, tasks and appointments,
' then hands them to the base class together with session services and day ranges taken from
' settings. SyncContactsEx copies the caller's import, export, delete and update flags onto each
' synchronizer, records the local database path and the worker, and then calls Run while a
' database connection is held. ContactManagerSyncClarityWorkerOnContacts is the contact data
' source: it loads all contacts once, hands them out with their tracking objects loaded, reports
' deletions and saves dirty contacts in one batch.
Imports WellaBex.CommonData
Imports WellaBex.Integration.Outlook
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.LocalDb

''' <summary>
''' Contact Manager synchronization logic for Outlook Sync.
''' </summary>     
Public Class ContactManagerSyncLogic2
  Inherits WellaBex.Integration.Outlook.OutlookSync.ContactManagerSyncLogicBase
  Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicLegacy

#Region " implementation "

  Private Shared ReadOnly Property SettingsAsSyncParameters() As OutlookSync.IOutlookRemoteManagerSyncParameters
    Get
      ' Each read returns a new instance whose constructor reloads My.Settings, so the day ranges
      ' reflect the settings as saved at that moment.
      Return New DefaultSyncParameters
    End Get
  End Property

  Public Shared Function CreateNew() As ContactManagerSyncLogic2
    ' The task and meeting workers built in the private constructor receive this same listener, so
    ' both write to one audit trail.
    Dim auditListener As TraceListener = BizUtils.CreateAuditListener("SyncOutlook")
    Dim contactManager As OutlookSync.ContactManagerSyncContacts(Of Contact)
    ' One DeletedTasksLoader is passed on to both the task worker and the meeting worker.
    Dim deletedTasksLoader As New DeletedTasksLoader(auditListener)
    ' Contacts use the offline context, whose SMTP lookup hands addresses back unchanged.
    contactManager = New OutlookSync.ContactManagerSyncContacts(Of Contact)(New OfflineOutlookSyncContext(), _
                                                                           New ContactManagerSyncClarityWorkerOnContacts(), _
                                                                           AddressOf ContactManagerContactDataWrapper.Create, _
                                                                           ObjectTypeID.ContactID)
    Return New ContactManagerSyncLogic2(auditListener, deletedTasksLoader, contactManager)
  End Function

  ''' <summary>
  ''' The constructor is private, so callers obtain instances through CreateNew, which creates the
  ''' listener and loader passed in here.
  ''' </summary>
  Private Sub New(ByVal auditListener As TraceListener, _
                  ByVal deletedTasksLoader As DeletedTasksLoader, _
                  ByVal contactManager As OutlookSync.ContactManagerSyncContacts(Of Contact))
    ' Tasks and appointments both use the Task type and ObjectTypeID.TaskID and differ only in
    ' their worker and wrapper factory. The session ownership and security managers are resolved
    ' from GCF.ServiceMap at construction.
    MyBase.New(auditListener, _
               SettingsAsSyncParameters, _
               contactManager, _
               New OutlookSync.ContactManagerSyncTasks(Of Task)(New ContactManagerSyncClarityWorkerOnTasks(auditListener, deletedTasksLoader), _
                                                                 AddressOf ContactManagerTaskDataWrapper.CreateTask, _
                                                                 ObjectTypeID.TaskID), _
               New OutlookSync.ContactManagerSyncAppointments(Of Task)(New ContactManagerSyncClarityWorkerOnMeetings(auditListener, deletedTasksLoader), _
                                                                        AddressOf ContactManagerTaskDataWrapper.CreateAppointment, _
                                                                        ObjectTypeID.TaskID), _
               GCF.ServiceMap.GetService(Of ISessionOwnershipManager)(), _
               GCF.ServiceMap.GetService(Of ISessionSecurityManager)(), _
               New ContactManagerSyncDatabaseServices())
  End Sub

  Public Sub SyncContactsEx( _
                            ByVal cl As WellaBex.Integration.Outlook.OutlookSync.ServiceContracts.IOutlookSyncWorker, _
                            ByVal importNewContacts As Boolean, _
                            ByVal importNewTasks As Boolean, _
                            ByVal importNewCalendarItems As Boolean, _
                            ByVal exportNewContacts As Boolean, _
                            ByVal exportNewTasks As Boolean, _
                            ByVal exportNewCalendarItems As Boolean, _
                            ByVal deleteContactsInClarity As Boolean, _
                            ByVal deleteTasksInClarity As Boolean, _
                            ByVal deleteApptsInClarity As Boolean, _
                            ByVal deleteContactsInOutlook As Boolean, _
                            ByVal deleteTasksInOutlook As Boolean, _
                            ByVal deleteApptsInOutlook As Boolean, _
                            ByVal updateContactsInClarity As Boolean, _
                            ByVal updateTasksInClarity As Boolean, _
                            ByVal updateApptsInClarity As Boolean, _
                            ByVal updateContactsInOutlook As Boolean, _
                            ByVal updateTasksInOutlook As Boolean, _
                            ByVal updateApptsInOutlook As Boolean, _
                            ByVal mergeByUniqueContactName As Boolean, _
                            ByVal mergeByUniqueContactEmail As Boolean, _
                            ByVal overwriteContactFileAs As Boolean, _
                            ByVal mirrorMeetingsFromOutlook As Boolean, _
                            ByVal syncAnchor As DateTime?) Implements IContactManagerSyncLogicLegacy.SyncContactsEx

    ' Any anchor passed in is logged and cleared, so every run is a full snapshot.
    If syncAnchor.HasValue Then
      syncAnchor = Nothing
      GCF.LogService.Log(Me.GetType.FullName & " - SyncAnchor is not currently supported. No incremental synchronization possible. Doing Snapshot synchronization")
    End If
    Dim db = LocalDb.LocalDatabase.Current
    ' Without a current local database the call returns at once, and no flags are changed and
    ' nothing is run.
    If db Is Nothing Then Return

    ' fill in SyncParams for the coming sync
    Me.SyncContacts.SyncParameters.ImportNewIntoClarity = importNewContacts
    Me.SyncContacts.SyncParameters.ExportNewFromClarity = exportNewContacts
    Me.SyncContacts.SyncParameters.DeleteInClarity = deleteContactsInClarity
    Me.SyncContacts.SyncParameters.DeleteInOutlook = deleteContactsInOutlook
    Me.SyncContacts.SyncParameters.UpdateInClarity = updateContactsInClarity
    Me.SyncContacts.SyncParameters.UpdateInOutlook = updateContactsInOutlook

    ' Each kind receives its own six flags, so for example tasks can be imported while contacts
    ' are not.
    Me.SyncTasks.SyncParameters.ImportNewIntoClarity = importNewTasks
    Me.SyncTasks.SyncParameters.ExportNewFromClarity = exportNewTasks
    Me.SyncTasks.SyncParameters.DeleteInClarity = deleteTasksInClarity
    Me.SyncTasks.SyncParameters.DeleteInOutlook = deleteTasksInOutlook
    Me.SyncTasks.SyncParameters.UpdateInClarity = updateTasksInClarity
    Me.SyncTasks.SyncParameters.UpdateInOutlook = updateTasksInOutlook

    Me.SyncAppointments.SyncParameters.ImportNewIntoClarity = importNewCalendarItems
    Me.SyncAppointments.SyncParameters.ExportNewFromClarity = exportNewCalendarItems
    Me.SyncAppointments.SyncParameters.DeleteInClarity = deleteApptsInClarity
    Me.SyncAppointments.SyncParameters.DeleteInOutlook = deleteApptsInOutlook
    Me.SyncAppointments.SyncParameters.UpdateInClarity = updateApptsInClarity
    Me.SyncAppointments.SyncParameters.UpdateInOutlook = updateApptsInOutlook

    ' Merge and overwrite options apply only to contacts, and mirroring applies only to
    ' appointments.
    Me.SyncAppointments.MirrorMeetingsFromOutlook = mirrorMeetingsFromOutlook
    Me.SyncContacts.MergeByUniqueContactEmail = mergeByUniqueContactEmail
    Me.SyncContacts.MergeByUniqueFullName = mergeByUniqueContactName
    Me.SyncContacts.OverwriteContactFileAs = overwriteContactFileAs
    ' After the check above this value is always Nothing.
    Me.SyncAnchor = syncAnchor

    ' The context Url carries the local database path taken from db.DbPath.
    Me.OutlookSyncContextInfo = New OutlookSync.DataContracts.OutlookSyncContextInfo With { _
                      .Url = db.DbPath _
                    }
    Me.OutlookSyncWorker = cl

    ' Run executes while the connection lock is held, and the Using block releases the lock even
    ' if Run throws.
    Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
      Run()
    End Using

  End Sub

  ''' <summary>
  ''' This event shadows the base event. Handlers attach to MyBase.ProgressReported directly and
  ''' raising goes through RaiseProgressReported, so subscribers through the interface and through
  ''' the base class see the same notifications.
  ''' </summary>
  Public Shadows Custom Event ProgressReported As EventHandler(Of LongOperationEventArgs) Implements IContactManagerSyncLogicLegacy.ProgressReported
    AddHandler(ByVal value As EventHandler(Of LongOperationEventArgs))
      AddHandler MyBase.ProgressReported, value
    End AddHandler
    RemoveHandler(ByVal value As EventHandler(Of LongOperationEventArgs))
      RemoveHandler MyBase.ProgressReported, value
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal args As LongOperationEventArgs)
      MyBase.RaiseProgressReported(args)
    End RaiseEvent
  End Event

  Public Sub TestConnection() Implements IContactManagerSyncLogicLegacy.TestConnection
  End Sub

#End Region

#Region " Logic Classes "

  ''' <summary>
  ''' Reads the four day ranges from My.Settings, and the reload in the constructor picks up values
  ''' saved since the settings were first loaded.
  ''' </summary>
  Private Class DefaultSyncParameters
    Implements OutlookSync.IOutlookRemoteManagerSyncParameters

    Sub New()
      My.Settings.Reload()
    End Sub

    ReadOnly Property DaysToSyncCalendarBack() As Integer Implements OutlookSync.IOutlookRemoteManagerSyncParameters.DaysToSyncCalendarBack
      Get
        Return My.Settings.OutlookSyncCalendarBack
      End Get
    End Property

    ReadOnly Property DaysToSyncCalendarForth() As Integer Implements OutlookSync.IOutlookRemoteManagerSyncParameters.DaysToSyncCalendarForth
      Get
        Return My.Settings.OutlookSyncCalendarForward
      End Get
    End Property

    ReadOnly Property DaysToSyncTasksBack() As Integer Implements OutlookSync.IOutlookRemoteManagerSyncParameters.DaysToSyncTasksBack
      Get
        Return My.Settings.OutlookSyncTaskBack
      End Get
    End Property

    ReadOnly Property DaysToSyncTasksForth() As Integer Implements OutlookSync.IOutlookRemoteManagerSyncParameters.DaysToSyncTasksForth
      Get
        Return My.Settings.OutlookSyncTaskForward
      End Get
    End Property
  End Class

#End Region

  Public NotInheritable Class OfflineOutlookSyncContext
    Implements WellaBex.Integration.Outlook.OutlookSync.IOutlookSyncContext

    ''' <summary>
    ''' The address is returned as given, whatever emailAddressType is.
    ''' </summary>
    Public Function GetSmtpAddress(ByVal emailAddress As String, ByVal emailAddressType As String) As String Implements OutlookSync.IOutlookSyncContext.GetSmtpAddress
      Return emailAddress
    End Function


  End Class

End Class

''' <summary>
''' This is the contact-side worker. LoadAllClarityObjects must run before
''' DetectObjectsToDeleteInContactManager, which calls Find on the loaded list directly, while the
''' other members treat a list that is not loaded as empty.
''' </summary>
Friend Class ContactManagerSyncClarityWorkerOnContacts


  ''' <summary>
  ''' Every contact handed to the sync passes through here so that its tracking object is loaded.
  ''' </summary>
  Private Shared Sub Prepare(ByVal item As Contact)
    item.LoadTrackingObject()
  End Sub

  Public Function CreateStub(ByVal id As System.Guid) As WellaBex.BusinessLayer.Contact
    ' Creates a stub carrying the given id and prepares it the same way as loaded contacts.
    Dim stub = Contact.NewContactByID(id)
    Prepare(stub)
    Return stub
  End Function

  Public Function LoadFromDatabase(ByVal id As System.Guid) As WellaBex.BusinessLayer.Contact
    ' Returns Nothing when no contact with this id exists, and Prepare is skipped in that case.
    Dim obj = Contact.GetContactIfExists(id)
    If obj IsNot Nothing Then
      Prepare(obj)
    End If
    Return obj
  End Function

  Private toSyncOLContacts As Contacts
  Public ReadOnly Property ClarityObjectsCount() As Integer
    Get
      ' The count is zero until LoadAllClarityObjects has run.
      Return If(toSyncOLContacts Is Nothing, 0, toSyncOLContacts.Count)
    End Get
  End Property

  <System.Diagnostics.DebuggerStepThrough()> _
  Public Iterator Function EnumerateLoadedObjects() As System.Collections.Generic.IEnumerable(Of WellaBex.BusinessLayer.Contact)
    If toSyncOLContacts IsNot Nothing Then
      For Each it As Contact In toSyncOLContacts
        Prepare(it)
        Yield it
      Next
    End If
  End Function

  ''' <summary>
  ''' Walks the tracked contacts flagged for OutlookSync that are missing from the loaded list. If
  ''' the record is reported deleted, it is returned with its last edit time so it can be deleted on
  ''' the Outlook side; otherwise only its tracking entry is removed. For example, with tracked ids
  ''' 1, 2 and 3 and only 1 loaded, a deleted 2 is returned and a still-existing 3 loses its
  ''' tracking entry.
  ''' </summary>
  Public Function DetectObjectsToDeleteInContactManager() As WellaBex.Integration.Outlook.OutlookSync.DataContracts.DeleteOutlookItem()
    Dim res As New List(Of WellaBex.Integration.Outlook.OutlookSync.DataContracts.DeleteOutlookItem)
    With Contact.GetTrackObjectManager
      For Each cont In .ReadItems()
        If cont.OutlookSync AndAlso toSyncOLContacts.Find(cont.Id) Is Nothing Then
          If ConnectionManager.HasBeenDeleted(cont.Id) Then
            res.Add(New OutlookSync.DataContracts.DeleteOutlookItem With {.ID = cont.Id, .LastUpdatedUtc = cont.LastEditUtc})
          Else
            .Delete(cont.Id)
          End If
        End If
      Next
    End With
    Return res.ToArray
  End Function

  Public Sub LoadAllClarityObjects()
    ' The list loads only once, so later calls keep the same objects and edits made during the
    ' sync remain until SaveChanges.
    If toSyncOLContacts Is Nothing Then
      toSyncOLContacts = Contacts.GetContacts(Nothing, Nothing)
    End If
  End Sub

  Public Sub SaveChanges()
    If toSyncOLContacts IsNot Nothing Then
      SaveContacts(toSyncOLContacts)
    End If
  End Sub

  Private Sub SaveContacts(ByVal objs As Contacts)
    ' All saves run in one batch while the cache invalidation lock is held and a long-running
    ' status notice is shown, and disposal releases the cache lock first, then the batch, then the
    ' status.
    Using GCF.NotificationService.NotifyLongRunningStatus("Outlook Sync: saving Contacts", Me)
      Using ConnectionManager.BatchAccumulator.MarkStartBatch(True)
        Using GlobalCache.InvalidateCacheLock()
          For Each obj As Contact In objs
            ' Only dirty contacts are saved, and a failure on one is logged while the loop
            ' continues with the rest.
            If obj.IsDirty Then
              Try
                obj.SaveObject()
              Catch ex As Exception
                ' just report.
                GCF.LogService.Notify(ex, String.Format("Unable to save contact {0} while Outlook sync", obj.FullName))
              End Try
            End If
          Next
        End Using
      End Using
    End Using
  End Sub

  Public Function DetectHasBeenDeleted(ByVal id As System.Guid) As Boolean
    ' check whether this Contact has just been deleted - still has TrackObject to work with
    If LocalDatabaseHelper.LoadTrackObject(Of Contact)(id) IsNot Nothing Then Return True

    ' If no tracking object exists, the code asks whether the record existed, and an unknown
    ' answer counts as not deleted.
    Return ConnectionManager.CheckRecordExisted(ObjectTypeID.ContactID, id).GetValueOrDefault(False)
  End Function

  Public Function GetCustomPropertyNames() As String()
    'note: User custom fields are to be handled separately, as a special case of the OutlookSync.ContactConverter.IConverterlogic.UserFieldProperties
    Return (From fld In GlobalCache.Instance.GetContactDetailFieldList() Select fld.Name).ToArray
  End Function
  

  Public Function AdjustTime(ByVal serverReportedTime As Date) As Date
    ' Server times are used as reported, with no offset applied.
    Return serverReportedTime
  End Function
End Class
