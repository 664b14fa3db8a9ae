' Runs an Outlook synchronization of contacts, tasks and meetings against the local database.
' CreateNew builds the contact component with a pass-through address context and a single-match
' deduplication lookup. The private constructor adds the task and appointment components and hands
' everything to the base class. SyncContactsEx copies the caller's flags into each component's
' SyncParameters, sets the context info and worker, and then runs the base sync while the database
' connection is held open. The worker classes load their contacts or meetings once, load each
' object's tracking data before handing it out, report deletions and save changes back.
Imports Csla
Imports WellaBex.DataLayer
Imports System.Linq
Imports WellaBex.CommonData
Imports WellaBex.LocalDb
Imports WellaBex.GCF
Imports WellaBex.CommonData.MetaData
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

Public Class ContactManagerSyncLogic2
    Inherits ContactManagerSyncLogicBase
    Implements IContactManagerSyncLogicLegacy


    ''' <summary>
    ''' Each read builds a new DefaultSyncParameters, so each access reloads the settings.
    ''' </summary>
    Private Shared ReadOnly Property SettingsAsSyncParameters() As IOutlookRemoteManagerSyncParameters
        Get
            Return New DefaultSyncParameters()
        End Get
    End Property
    ''' <summary>
    ''' Exposes the user's Outlook sync settings as day windows, backwards and forwards, for
    ''' calendar and task sync.
    ''' </summary>
    Private Class DefaultSyncParameters
        Implements IOutlookRemoteManagerSyncParameters

        Public Sub New()
            ' Reload discards in-memory setting values and rereads the persisted ones, so the day
            ' windows reflect what was last saved.
            My.Settings.Reload()
        End Sub

        ''' <summary>
        ''' The "Forth" members map to the settings named "Forward".
        ''' </summary>
        Public ReadOnly Property DaysToSyncCalendarBack() As Integer Implements IOutlookRemoteManagerSyncParameters.DaysToSyncCalendarBack
            Get
                Return My.Settings.OutlookSyncCalendarBack
            End Get
        End Property

        Public ReadOnly Property DaysToSyncCalendarForth() As Integer Implements IOutlookRemoteManagerSyncParameters.DaysToSyncCalendarForth
            Get
                Return My.Settings.OutlookSyncCalendarForward
            End Get
        End Property

        Public ReadOnly Property DaysToSyncTasksBack() As Integer Implements IOutlookRemoteManagerSyncParameters.DaysToSyncTasksBack
            Get
                Return My.Settings.OutlookSyncTaskBack
            End Get
        End Property

        Public ReadOnly Property DaysToSyncTasksForth() As Integer Implements IOutlookRemoteManagerSyncParameters.DaysToSyncTasksForth
            Get
                Return My.Settings.OutlookSyncTaskForward
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Private, so instances come only from CreateNew. The task and appointment components share
    ''' one audit listener and one DeletedTasksLoader. Both are keyed by ObjectTypeID.TaskID because
    ''' meetings are Task objects, as CreateStub in the meetings worker shows.
    ''' </summary>
    Private Sub New(ByVal auditListener As System.Diagnostics.TraceListener, ByVal deletedTasksLoader As DeletedTasksLoader, ByVal contactManager As ContactManagerSyncContacts(Of Contact))
        MyBase.New(auditListener, _
                    SettingsAsSyncParameters, _
                    contactManager, _
                    New ContactManagerSyncTasks(Of Task)(New ContactManagerSyncClarityWorkerOnTasks(auditListener, deletedTasksLoader), _
                                                        AddressOf ContactManagerTaskDataWrapper.CreateTask, _
                                                        ObjectTypeID.TaskID), _
                    New ContactManagerSyncAppointments(Of Task)(New ContactManagerSyncClarityWorkerOnMeetings(auditListener, deletedTasksLoader), _
                                                        AddressOf ContactManagerTaskDataWrapper.CreateAppointment, _
                                                        ObjectTypeID.TaskID), _
                    ServiceMap.GetService(Of ISessionOwnershipManager)(), _
                    ServiceMap.GetService(Of ISessionSecurityManager)(), _
                    New ContactManagerSyncDatabaseServices())
    End Sub

    ''' <summary>
    ''' The audit listener is named "SyncOutlook". The contact component uses
    ''' OfflineOutlookSyncContext, so e-mail addresses reach sync unchanged.
    ''' </summary>
    Public Shared Function CreateNew() As ContactManagerSyncLogic2
        Dim auditListener As TraceListener = BizUtils.CreateAuditListener("SyncOutlook")

        Dim deletedTasksLoader As New DeletedTasksLoader(auditListener)

        Dim contactManager = New ContactManagerSyncContacts(Of Contact)(New OfflineOutlookSyncContext, _
                                                                        New ContactManagerSyncClarityWorkerOnContacts, _
                                                                        New DeduplicationLogic(), _
                                                                        AddressOf ContactManagerContactDataWrapper.Create, _
                                                                        ObjectTypeID.ContactID)

        Return New ContactManagerSyncLogic2(auditListener, deletedTasksLoader, contactManager)
    End Function

    ''' <summary>
    ''' Always True; nothing is checked before a run.
    ''' </summary>
    Public ReadOnly Property OkToRun() As Boolean Implements _
                    WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicLegacy.OkToRun
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Each boolean switches one action (import, export, delete or update) for one item kind on one
    ''' side. The merge and mirror flags tune contact matching and meeting handling.
    ''' </summary>
    Public Sub SyncContactsEx(ByVal cl As ServiceContracts.IOutlookSyncWorker,
                              ByVal importNewContacts As Boolean,
                              ByVal importNewTasks As Boolean,
                              ByVal importNewCalendarItems As Boolean,
                              ByVal exportNewContacts As Boolean,
                              ByVal exportNewTasks As Boolean,
                              ByVal exportNewCalendarItems As Boolean,
                              ByVal deleteContactsInClarity As Boolean,
                              ByVal deleteTasksInClarity As Boolean,
                              ByVal deleteApptsInClarity As Boolean,
                              ByVal deleteContactsInOutlook As Boolean,
                              ByVal deleteTasksInOutlook As Boolean,
                              ByVal deleteApptsInOutlook As Boolean,
                              ByVal updateContactsInClarity As Boolean,
                              ByVal updateTasksInClarity As Boolean,
                              ByVal updateApptsInClarity As Boolean,
                              ByVal updateContactsInOutlook As Boolean,
                              ByVal updateTasksInOutlook As Boolean,
                              ByVal updateApptsInOutlook As Boolean,
                              ByVal mergeByUniqueContactName As Boolean,
                              ByVal mergeByUniqueContactEmail As Boolean,
                              ByVal overwriteContactFileAs As Boolean,
                              ByVal mirrorMeetingsFromOutlook As Boolean,
                              ByVal syncAnchor As Date?) Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicLegacy.SyncContactsEx


        ' Incremental sync is not done. Any anchor supplied is logged and discarded, so every run
        ' is a full snapshot.
        If syncAnchor.HasValue Then
            syncAnchor = Nothing
            LogService.Log(Me.GetType().FullName & " - SyncAnchor is not currently supported. No incremental synchronization possible. Doing Snapshot synchronization")
        End If

        Dim db = LocalDatabase.Current
        ' Without a local database the method returns before touching any component, so values
        ' from a previous call stay on the components.
        If (db Is Nothing) Then Return

        ' Import and export are named from the local side. For example, importNewContacts=True
        ' with exportNewContacts=False brings new Outlook contacts in but sends no new local
        ' contacts out.
        Me.SyncContacts.SyncParameters.ImportNewIntoClarity = importNewContacts
        Me.SyncContacts.SyncParameters.ExportNewFromClarity = exportNewContacts
        Me.SyncContacts.SyncParameters.DeleteInClarity = deleteContactsInClarity
        Me.SyncContacts.SyncParameters.DeleteInOutlook = deleteContactsInOutlook

        Me.SyncContacts.SyncParameters.UpdateInClarity = updateContactsInClarity
        Me.SyncContacts.SyncParameters.UpdateInOutlook = updateContactsInOutlook


        ' Tasks and appointments get the same six switches, set independently, so one item kind
        ' can be synced one way while another is synced both ways.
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

        ' Mirroring applies only to the appointment component.
        Me.SyncAppointments.MirrorMeetingsFromOutlook = mirrorMeetingsFromOutlook

        ' The merge options affect contacts only. mergeByUniqueContactName is stored as
        ' MergeByUniqueFullName.
        Me.SyncContacts.MergeByUniqueContactEmail = mergeByUniqueContactEmail
        Me.SyncContacts.MergeByUniqueFullName = mergeByUniqueContactName
        Me.SyncContacts.OverwriteContactFileAs = overwriteContactFileAs
        ' Always Nothing at this point, because any supplied anchor was cleared above.
        Me.SyncAnchor = syncAnchor

        Dim contextInfo As New OutlookSyncContextInfo
        ' The context Url is the local database file path.
        contextInfo.Url = db.DbPath
        Me.OutlookSyncContextInfo = contextInfo

        ' The flags, anchor, context info and worker must all be in place before MyBase.Run is
        ' called below.
        Me.OutlookSyncWorker = cl

        ' Holds the connection open for the whole run. The Using block releases it when Run
        ' returns or throws.
        Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
            MyBase.Run()
        End Using

    End Sub

    ''' <summary>
    ''' Subscriptions made through the interface are forwarded to the base event, so handlers
    ''' receive the base class's progress reports. Raising goes through RaiseProgressReported.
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

    ''' <summary>
    ''' Does nothing and returns without checking any connection.
    ''' </summary>
    Public Sub TestConnection() Implements IContactManagerSyncLogicLegacy.TestConnection

    End Sub

    ''' <summary>
    ''' Returns the given address unchanged, whatever its type. No address resolution is done.
    ''' </summary>
    Public NotInheritable Class OfflineOutlookSyncContext
        Implements IOutlookSyncContext


        Public Function GetSmtpAddress(ByVal emailAddress As String, ByVal emailAddressType As String) As String Implements IOutlookSyncContext.GetSmtpAddress
            Return emailAddress
        End Function
    End Class


    ''' <summary>
    ''' Finds at most one existing contact matching an incoming Outlook contact.
    ''' </summary>
    Private Class DeduplicationLogic
        Implements IContactDeduplicationLoader(Of Contact)

        ''' <summary>
        ''' As an iterator, the lookup runs only when the result is enumerated. A miss yields an
        ''' empty sequence, not Nothing.
        ''' </summary>
        Public Iterator Function FindMatchingContacts(ByVal email As String, ByVal resolvedFullName As String) As IEnumerable(Of Contact) Implements IContactDeduplicationLoader(Of Contact).FindMatchingContacts
            Dim c = Contact.GetContact(New EmailRecipientInfo() With {.Email = email, .Name = resolvedFullName})
            If c IsNot Nothing Then
                Yield c
            End If
        End Function
    End Class
End Class

''' <summary>
''' Gives the sync engine access to local contacts: creating, loading, enumerating, deletion
''' detection and saving.
''' </summary>
Friend Class ContactManagerSyncClarityWorkerOnContacts
    Implements IContactManagerSyncClarityWorker(Of Contact)


    ''' <summary>
    ''' Every contact handed to the sync engine passes through here, so its tracking data is loaded
    ''' before it is compared.
    ''' </summary>
    Private Shared Sub Prepare(ByVal contact As Contact)
        contact.LoadTrackingObject()
    End Sub


    ''' <summary>
    ''' The new contact takes the ID passed in.
    ''' </summary>
    Public Function CreateStub(ByVal id As Guid) As Contact Implements IContactManagerSyncClarityWorker(Of Contact).CreateStub
        Dim c As Contact = Contact.NewContactByID(id)
        Prepare(c)
        Return c
    End Function


    ''' <summary>
    ''' Returns Nothing when no contact has this ID. Prepare is skipped in that case.
    ''' </summary>
    Public Function LoadFromDatabase(ByVal id As Guid) As Contact Implements IContactManagerSyncClarityWorker(Of Contact).LoadFromDatabase
        Dim cont As Contact = Contact.GetContactIfExists(id)
        If cont IsNot Nothing Then Prepare(cont)
        Return cont
    End Function

    ''' <summary>
    ''' Reports 0 until LoadAllClarityObjects has run.
    ''' </summary>
    Public ReadOnly Property ClarityObjectsCount() As Integer Implements IContactManagerSyncClarityWorker(Of Contact).ClarityObjectsCount
        Get
            If Me.toSyncOLContacts Is Nothing Then Return 0
            Return Me.toSyncOLContacts.Count
        End Get
    End Property


    ''' <summary>
    ''' Yields nothing before loading. Prepare runs lazily, one contact at a time as the caller
    ''' enumerates.
    ''' </summary>
    Public Iterator Function EnumerateLoadedObjects() As IEnumerable(Of Contact) Implements IContactManagerSyncClarityWorker(Of Contact).EnumerateLoadedObjects
        If Me.toSyncOLContacts IsNot Nothing Then
            For Each t As Contact In toSyncOLContacts
                Prepare(t)
                Yield t
            Next
        End If
    End Function


    ''' <summary>
    ''' Lists contact deletion signals whose ID is not among the loaded contacts and which
    ''' ConnectionManager confirms as deleted. It reads toSyncOLContacts directly, so
    ''' LoadAllClarityObjects must run first.
    ''' </summary>
    Public Function DetectObjectsToDeleteInContactManager() As DeleteOutlookItem() Implements IContactManagerSyncClarityWorker(Of Contact).DetectObjectsToDeleteInContactManager
        Dim deletedSignals = New List(Of DeleteOutlookItem)
        For Each g As DeleteSignal In DatabaseHelper.Instance.GetDeletedSignals(ObjectTypeID.ContactID)
            If Me.toSyncOLContacts.Find(g.Id) Is Nothing AndAlso ConnectionManager.HasBeenDeleted(g.Id) Then
                ' The deletion time recorded in the signal becomes the item's LastUpdatedUtc.
                Dim i = New DeleteOutlookItem With {.ID = g.Id, .LastUpdatedUtc = g.DeletedOn}
                deletedSignals.Add(i)
            End If
        Next
        Return deletedSignals.ToArray
    End Function

    ''' <summary>
    ''' Holds the full contact set, loaded once per worker. This same instance is enumerated,
    ''' searched and saved.
    ''' </summary>
    Private toSyncOLContacts As Contacts

    ''' <summary>
    ''' Later calls do nothing, so changes made to the loaded contacts are not lost to a reload.
    ''' </summary>
    Public Sub LoadAllClarityObjects() Implements IContactManagerSyncClarityWorker(Of Contact).LoadAllClarityObjects
        If Me.toSyncOLContacts Is Nothing Then
            Me.toSyncOLContacts = Contacts.GetContacts(Nothing, Nothing, FillRecordParameters.Full)
        End If
    End Sub


    ''' <summary>
    ''' Only the collection loaded by LoadAllClarityObjects is saved. Before loading, this does
    ''' nothing.
    ''' </summary>
    Public Sub SaveChanges() Implements IContactManagerSyncClarityWorker(Of Contact).SaveChanges
        If Me.toSyncOLContacts IsNot Nothing Then
            SaveContacts(Me.toSyncOLContacts)
        End If

    End Sub

    ''' <summary>
    ''' Saves inside a status notification, a database batch and a cache-invalidation lock. Only
    ''' dirty contacts are saved.
    ''' </summary>
    Private Sub SaveContacts(ByVal objs As Contacts)
        Using NotificationService.NotifyLongRunningStatus("Outlook Sync: saving Contacts", Me)
            Using ConnectionManager.BatchAccumulator.MarkStartBatch(True)
                Using GlobalCache.InvalidateCacheLock
                    For Each obj In objs
                        If obj.IsDirty() Then
                            Try
                                obj.SaveObject()
                            Catch ex As Exception
                                ' A failed save is reported, and the loop continues with the
                                ' remaining contacts.
                                LogService.Notify(ex, String.Format("Unable to save contact {0} while Outlook sync", obj.FullName))
                            End Try
                        End If
                    Next
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns True when a local tracking record exists. Otherwise ConnectionManager is asked
    ''' whether the record ever existed, and an unknown answer (Nothing) counts as False.
    ''' </summary>
    Public Function DetectHasBeenDeleted(ByVal id As Guid) As Boolean Implements _
                IContactManagerSyncClarityWorker(Of Contact).DetectHasBeenDeleted
        ' 1. trying to whether it has been tracked
        Dim c = LocalDatabaseHelper.LoadTrackObject(Of Contact)(id)
        If c IsNot Nothing Then Return True
        Return ConnectionManager.CheckRecordExisted(ObjectTypeID.ContactID, id).GetValueOrDefault(False)
    End Function


    Public Function GetCustomPropertyNames() As String() Implements IContactManagerSyncClarityWorker(Of Contact).GetCustomPropertyNames
        ' The custom property names are the names of the contact detail fields held in the global
        ' cache.
        Return GlobalCache.Instance.GetContactDetailFieldList.Select(Function(x) x.Name).ToArray
    End Function

    ''' <summary>
    ''' Times are used exactly as the server reports them.
    ''' </summary>
    Public Function AdjustTime(ByVal serverReportedTime As Date) As Date Implements _
                IContactManagerSyncClarityWorker(Of Contact).AdjustTime
        Return serverReportedTime
    End Function
End Class

''' <summary>
''' Same role as the contact worker, but for meetings, which are Task objects with IsMeeting set.
''' </summary>
Friend Class ContactManagerSyncClarityWorkerOnMeetings
    Implements IContactManagerSyncClarityWorker(Of Task)

    Private ReadOnly auditListener As TraceListener
    Private ReadOnly deletedTasksLoader As DeletedTasksLoader

    Public Sub New(ByVal listener As TraceListener, ByVal deletedTasksLoader As DeletedTasksLoader)
        auditListener = listener
        Me.deletedTasksLoader = deletedTasksLoader
    End Sub

    ''' <summary>
    ''' Same two-step check as for contacts, but against the task record type.
    ''' </summary>
    Public Function DetectHasBeenDeleted(ByVal id As Guid) As Boolean Implements _
                    IContactManagerSyncClarityWorker(Of Task).DetectHasBeenDeleted
        ' 1. trying to whether it has been tracked
        Dim c = LocalDatabaseHelper.LoadTrackObject(Of Task)(id)
        If c IsNot Nothing Then Return True
        Return ConnectionManager.CheckRecordExisted(ObjectTypeID.TaskID, id).GetValueOrDefault(False)
    End Function

    ''' <summary>
    ''' IsMeeting is set before the tracking record is loaded, and Prepare then loads the tracking
    ''' object as well.
    ''' </summary>
    Public Function CreateStub(ByVal id As Guid) As Task Implements _
                    IContactManagerSyncClarityWorker(Of Task).CreateStub
        Dim t As Task = Task.NewTaskByID(id)
        t.IsMeeting = True
        LocalDatabaseHelper.LoadTrackObject(t)
        Prepare(t)
        Return t
    End Function


    ''' <summary>
    ''' Holds the meeting set, loaded once per worker by LoadAllClarityObjects.
    ''' </summary>
    Private toSyncMeetings As Meetings

    Public ReadOnly Property ClarityObjectsCount() As Integer Implements _
                    IContactManagerSyncClarityWorker(Of Task).ClarityObjectsCount
        Get
            If Me.toSyncMeetings Is Nothing Then Return 0
            Return Me.toSyncMeetings.Count
        End Get
    End Property

    Public Function DetectObjectsToDeleteInContactManager() As WellaBex.Integration.Outlook.OutlookSync.DataContracts.DeleteOutlookItem() _
                Implements IContactManagerSyncClarityWorker(Of Task).DetectObjectsToDeleteInContactManager

        ' Deletion detection is delegated to the DeletedTasksLoader that CreateNew builds and the
        ' task component also receives.
        Return Me.deletedTasksLoader.DetectObjectsToDeleteInContactManager()
    End Function

    ''' <summary>
    ''' Later calls do nothing, so the same meeting collection is enumerated and saved.
    ''' </summary>
    Public Sub LoadAllClarityObjects() Implements _
                    IContactManagerSyncClarityWorker(Of Task).LoadAllClarityObjects
        If Me.toSyncMeetings Is Nothing Then
            Me.toSyncMeetings = Meetings.GetMeetings()
        End If
    End Sub

    ''' <summary>
    ''' There is no check for Nothing, so LoadAllClarityObjects must run before enumeration.
    ''' </summary>
    Public Iterator Function EnumerateLoadedObjects() As IEnumerable(Of Task) Implements _
                    IContactManagerSyncClarityWorker(Of Task).EnumerateLoadedObjects
        For Each t As Task In toSyncMeetings
            Prepare(t)
            Yield t
        Next
    End Function

    Public Sub SaveChanges() Implements _
                    IContactManagerSyncClarityWorker(Of Task).SaveChanges
        If Me.toSyncMeetings IsNot Nothing Then
            ' Saves the whole meeting collection in one call. Unlike contacts, there is no
            ' per-item dirty check or error handling in this class.
            Me.toSyncMeetings.Save()
        End If
    End Sub

    Private Shared Sub Prepare(ByVal t As Task)
        t.LoadTrackingObject()
    End Sub

    Public Function LoadFromDatabase(ByVal id As Guid) As Task Implements _
                    IContactManagerSyncClarityWorker(Of Task).LoadFromDatabase
        ' Prepare runs only when a task was found. Otherwise Nothing is returned.
        Dim loadedTask As Task = Task.GetTask(id)
        If loadedTask IsNot Nothing Then Prepare(loadedTask)
        Return loadedTask
    End Function


    Public Function GetCustomPropertyNames() As String() Implements _
                    IContactManagerSyncClarityWorker(Of Task).GetCustomPropertyNames
        ' Meetings report no custom property names; the result is Nothing, not an empty array.
        Return Nothing
    End Function

    Public Function AdjustTime(ByVal serverReportedTime As Date) As Date Implements _
                IContactManagerSyncClarityWorker(Of Task).AdjustTime
        ' Times are used exactly as the server reports them.
        Return serverReportedTime
    End Function

End Class
