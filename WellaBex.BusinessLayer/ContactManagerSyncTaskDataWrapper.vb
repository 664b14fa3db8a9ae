' Adapts WellaBex Task and Contact business objects to the Outlook sync interfaces.
' ContactManagerTaskDataWrapper serves both the task and the appointment interface over a single
' Task, and its properties pass straight through to it. Each wrapper's SaveAsRemotelyUpdated runs
' CorrectImportedValues and then either stamps only the tracking object with the remote time when
' nothing changed, or saves the whole object. The contact wrapper keeps a CContact snapshot:
' CommonObject builds it lazily, UpdateWith replaces it, and SaveAsRemotelyUpdated pushes it back
' into the contact before saving, so edits made on that snapshot reach the database.
Imports WellaBex.CommonData
Imports WellaBex.GCF
Imports Microsoft.Synchronization
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.DataLayer
Imports WellaBex.LocalDb
Imports WellaBex.IntegrationServices.Outlook
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts


Friend Class ContactManagerTaskDataWrapper
    Implements IContactManagerTaskDataWrapper, IContactManagerAppointmentDataWrapper

    Public Sub New(ByVal task As Task)
        t = task
    End Sub
    Public Sub SetSyncWithOutlookEnabled(ByVal remoteId As String) Implements IContactManagerDataWrapperBase.SetSyncWithOutlookEnabled
        'Task does not have ItemId ('Mapping') in external system.
        'SOLUTION: Just flag it as SyncEnabled:True.
        Dim trackObj As TrackObject = t.LoadTrackingObject()
        ' remoteId is ignored. The flag is set and saved at once on the tracking object, not on
        ' the task itself.
        trackObj.OutlookSync = True
        trackObj.Save()
    End Sub

    Public Function GetLinkedRemoteId() As String Implements IContactManagerDataWrapperBase.GetLinkedRemoteId
        'Task does not have ItemId ('Mapping') in external system.
        'SOLUTION #1: So we have to load the ItemId from other Activity technique.
        'SOLUTION #2: OR just flag it as SyncEnabled:True.
        Return Nothing
    End Function

    ''' <summary>
    ''' Both factories build the same wrapper class, and the caller sees only the interface it asked
    ''' for.
    ''' </summary>
    Public Shared Function CreateTask(ByVal task As Task) As IContactManagerTaskDataWrapper
        Return New ContactManagerTaskDataWrapper(task)
    End Function

    Public Shared Function CreateAppointment(ByVal task As Task) As IContactManagerAppointmentDataWrapper
        Return New ContactManagerTaskDataWrapper(task)
    End Function

    ''' <summary>
    ''' Returns Guid.Empty; a failed save throws. A missing activity type is filled in before
    ''' CorrectImportedValues runs.
    ''' </summary>
    Public Function SaveAsRemotelyUpdated(lastUpdated As DateTime) As Guid Implements IContactManagerDataWrapperBase.SaveAsRemotelyUpdated
        'Task is not saved when is deleted from Outlook (Marking as deleted 'Task.IsDeleted:True').
        'SOLUTION: Save task to track ItemId.
        If t.ActivityTypeId = Guid.Empty Then
            'Mark it as external by default.
            t.ActivityTypeId = TActivityType.ActivityTypeMailSystemTaskID
        End If

        ' Runs before the IsDirty check, so any change it makes counts as a change and leads to a
        ' full save.
        t.CorrectImportedValues()
        ' For an unchanged task, only the tracking object is saved, stamped with the remote
        ' lastUpdated time.
        If t.IsDirty = False Then
            t.LoadTrackingObject().SaveWithUpdated(lastUpdated)
        ElseIf t.IsSavable Then
            Try
                t.Save()
                Return Nothing
            Catch ex As Exception
                ' A failed save is passed on to the caller.
                Throw
            End Try
        End If
    End Function

    Public Property CompletedDate() As Date Implements IContactManagerTaskDataWrapper.CompletedDate
        Get
            Return t.CompleteDate
        End Get
        Set(value As Date)
            t.CompleteDate = value
        End Set
    End Property

    Public Property DueDate() As Date Implements IContactManagerTaskDataWrapper.DueDate
        Get
            Return t.DueDate
        End Get
        Set(value As Date)
            t.DueDate = value
        End Set
    End Property

    Public Property IsComplete() As Boolean Implements IContactManagerTaskDataWrapper.IsComplete
        Get
            Return t.IsCompleted
        End Get
        Set(value As Boolean)
            ' Status changes only when completion actually flips, so setting the current value
            ' leaves any existing status text alone. True writes "Completed" and false writes "In
            ' Process".
            If t.IsCompleted <> value Then
                If value Then
                    t.Status = "Completed"
                Else
                    t.Status = "In Process"
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property LastModifiedTrackedUtc() As DateTime Implements IContactManagerTaskDataWrapper.LastModifiedTrackedUtc
        Get
            Return t.LastModifiedTrackedUtc
        End Get
    End Property

    Public Property Notes() As String Implements IContactManagerTaskDataWrapper.Notes
        Get
            Return t.Notes
        End Get
        Set(value As String)
            t.Notes = value
        End Set
    End Property

    Public Property StartDate() As Date Implements IContactManagerTaskDataWrapper.StartDate
        Get
            Return t.StartDate
        End Get
        Set(value As Date)
            t.StartDate = value
        End Set
    End Property

    Public Property Subject() As String Implements IContactManagerTaskDataWrapper.Subject
        Get
            Return t.NameText
        End Get
        Set(value As String)
            t.NameText = value
        End Set
    End Property


    Public Property AllDayEvent() As Boolean Implements IContactManagerAppointmentDataWrapper.AllDayEvent
        Get
            Return t.AllDayEvent
        End Get
        Set(value As Boolean)
            t.AllDayEvent = value
        End Set
    End Property

    Public Property EndDate() As Date Implements IContactManagerAppointmentDataWrapper.EndDate
        Get
            Return t.EndDate
        End Get
        Set(value As Date)
            t.EndDate = value
        End Set
    End Property

    Public Property Location() As String Implements IContactManagerAppointmentDataWrapper.Location
        Get
            Return t.Location
        End Get
        Set(value As String)
            t.Location = value
        End Set
    End Property

    Public Property RemEnabled() As Boolean Implements IContactManagerAppointmentDataWrapper.RemEnabled
        Get
            Return t.RemEnabled
        End Get
        Set(value As Boolean)
            t.RemEnabled = value
        End Set
    End Property

    Public Property RemInterval() As TimeSpan Implements IContactManagerAppointmentDataWrapper.RemInterval
        Get
            Return t.RemInterval
        End Get
        Set(value As TimeSpan)
            t.RemInterval = value
        End Set
    End Property

    ''' <summary>
    ''' The first recipient that resolves to a contact with a non-empty id becomes the task's
    ''' contact, and the rest are ignored. A null array or no match leaves ContactId unchanged.
    ''' </summary>
    Public Sub UpdateContactFromRecipients(recipients() As EmailRecipientInfo) Implements IContactManagerAppointmentDataWrapper.UpdateContactFromRecipients
        If recipients IsNot Nothing Then
            For Each rec In recipients
                Dim cb = Contact.GetContact(rec)
                If cb IsNot Nothing AndAlso cb.ContactId <> Guid.Empty Then
                    t.ContactId = cb.ContactId
                    Return
                End If
            Next
        End If
    End Sub

    Public ReadOnly Property AllowEdit() As Boolean Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerDataWrapperBase.AllowEdit
        Get
            'Our synchronization technique (Update name if Outlook -> WellaBex) does not need to lock object when Outlook Task is not, at least, assigned to current user.
            Return t.AllowEdit
        End Get
    End Property

    Public ReadOnly Property IsAssignedToCurrentUser() As Boolean Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerDataWrapperBase.IsAssignedToCurrentUser
        Get
            ' True only when the task's owner is the user on the current connection.
            Return t.OwnerId = ConnectionManager.UserId
        End Get
    End Property


    Public ReadOnly Property SyncAnchor() As Long? Implements IContactManagerDataWrapperBase.SyncAnchor
        Get
            ' Tasks report no sync anchor, a null Long?.
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' The wrapped task, set once by the constructor. Every property and save call reads or writes
    ''' through it.
    ''' </summary>
    Private ReadOnly t As Task
End Class

Friend Class ContactManagerContactDataWrapper
    Implements IContactManagerContactDataWrapper


    Public Sub New(ByVal contact As Contact)
        If contact Is Nothing Then
            ' A null contact is rejected here, so every member can use ct without a null check.
            Throw New ArgumentNullException("c")
        End If
        ct = contact
    End Sub
    Private ReadOnly ct As Contact

    Public Shared Function Create(ByVal c As Contact) As IContactManagerContactDataWrapper
        Return New ContactManagerContactDataWrapper(c)
    End Function

    Public ReadOnly Property AccountName() As String Implements IContactManagerContactDataWrapper.AccountName
        Get
            Return ct.AccName
        End Get
    End Property

    Private cachedCommon As CommonData.CContact
    ''' <summary>
    ''' Built from the contact on the first read and then returned as the same instance. Changes
    ''' made to that instance are applied back to the contact by SaveAsRemotelyUpdated. Later
    ''' changes to the contact itself do not show up in it until UpdateWith replaces it.
    ''' </summary>
    Public ReadOnly Property CommonObject() As CommonData.CContact Implements IContactManagerContactDataWrapper.CommonObject
        Get
            If cachedCommon Is Nothing Then
                cachedCommon = ct.ToCommonObjectInner()
            End If
            Return cachedCommon
        End Get
    End Property

    ''' <summary>Update downloaded info and generate sync info.</summary>
    Public Function SaveAsRemotelyUpdated(ByVal lastUpdated As DateTime) As System.Guid Implements IContactManagerDataWrapperBase.SaveAsRemotelyUpdated
        ' Writes the cached snapshot, including any edits made through CommonObject, into the
        ' contact before the correction and the dirty check.
        If cachedCommon IsNot Nothing Then
            ct.RefreshFromCommon(cachedCommon)
        End If
        ct.CorrectImportedValues()
        ' id is never assigned, so the method returns Guid.Empty.
        Dim id As Guid
        If ct.IsDirty = False Then
            ct.LoadTrackingObject().SaveWithUpdated(lastUpdated)
        ElseIf ct.IsSavable Then
            ' If the first SaveObject throws, it is tried once more; a second failure propagates
            ' to the caller.
            Try
                'We must do this so that AccountId is not rejected.
                ct.SaveObject()
            Catch ex As Exception
                'Security control generated exception.
                ct.SaveObject()
            End Try
        End If
        Return id
    End Function

    Public Function IsSyncWithOutlookEnabled() As Boolean Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerContactDataWrapper.IsSyncWithOutlookEnabled
        Return ct.SyncToOutlookLocal
    End Function

    'Contact "SyncToOutlook" is not synchronized. Then it is enabled by default when an update from WellaBex is detected.
    Public Sub SetSyncWithOutlookEnabled(ByVal remoteId As String) Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerDataWrapperBase.SetSyncWithOutlookEnabled
        ' The returned tracking object is discarded, remoteId is ignored, and nothing is saved
        ' here.
        ct.LoadTrackingObject()
        ct.SyncToOutlookLocal = True
    End Sub

    Public Function GetLinkedRemoteId() As String Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerDataWrapperBase.GetLinkedRemoteId
        'Contact has not Outlook ItemId property.
        Return Nothing

    End Function


    Public ReadOnly Property AllowEdit() As Boolean Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerDataWrapperBase.AllowEdit
        Get
            ' Editing is allowed only when Settings.IsOwner accepts the contact under the SameUser
            ' ownership mode.
            Return Settings.IsOwner(ct, DataManagement.OwnershipMode.SameUser)
        End Get
    End Property

    Public ReadOnly Property IsAssignedToCurrentUser() As Boolean Implements WellaBex.Integration.Outlook.OutlookSync.IContactManagerDataWrapperBase.IsAssignedToCurrentUser
        Get
            ' Contacts are never reported as assigned to the current user.
            Return False
        End Get
    End Property

    Public ReadOnly Property LastModifiedTrackedUtc() As DateTime Implements IContactManagerContactDataWrapper.LastModifiedTrackedUtc
        Get
            Return ct.LastModifiedTrackedUtc
        End Get
    End Property


    Public Function GetExtendedFieldsProvider() As IContactExtendedFieldProvider Implements IContactManagerContactDataWrapper.GetExtendedFieldsProvider
        Dim xfProv As IExtendedFieldProviderFactory = Nothing
        GCF.GetService(xfProv)
        'Contact is new the first time.
        If ct.IsNew Then
            ' Because a new contact is saved before ExtendContact runs, calling this method
            ' persists the contact as a side effect.
            ct.SaveObject()
        End If
        Return xfProv.ExtendContact(ct)
    End Function

    Public Sub SetAccountId(ByVal value As Guid, ByVal modeNew As Boolean) Implements IContactManagerContactDataWrapper.SetAccountId
        Me.ct.SetAccount(value, modeNew)
    End Sub

    Public Sub UpdateWith(ByVal data As CommonData.CContact) Implements IContactManagerContactDataWrapper.UpdateWith
        ' Replaces the snapshot and applies it at once; SaveAsRemotelyUpdated will apply this same
        ' data again before saving.
        cachedCommon = data
        ct.RefreshFromCommon(data)
    End Sub

    Public ReadOnly Property SyncAnchor() As Long? Implements IContactManagerDataWrapperBase.SyncAnchor
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property AuditInfo() As IHasAuditInfo Implements IContactManagerContactDataWrapper.AuditInfo
        Get
            ' The contact object itself serves as the audit source.
            Return ct
        End Get
    End Property

End Class
