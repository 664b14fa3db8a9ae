Imports Csla
Imports Csla.Core
Imports Csla.Data
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

<Serializable()> _
Partial Public Class Tasks
    Inherits CslaBusinessIndexedCollection(Of Tasks, Task)

    ''' <summary>
    ''' Every task placed here becomes a child, so it is saved through its parent collection and not
    ''' on its own.
    ''' </summary>
    Protected Overrides Sub PrepareItem(ByVal item As Task)
        item.MarkChild()
    End Sub

    ''' <summary>
    ''' Used by data binding to add a row; the new task is already in the list when it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As Task = Task.NewTask()
        Me.Add(item)
        Return item
    End Function
#Region "Data Access"
#Region "GetActionPlanTasks"
    Public Shared Function GetTasksForActionPlan(ByVal actionPlanID As Guid) As Tasks

        Dim userContactIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim userIdList As HashSet(Of Guid) = DatabaseHelper.GetUserIdList(Settings.UserId)
        Using dr As New SafeExclusiveDataReader(TTasks.SelectAllByActionPlan(New Guid() {actionPlanID}, False))
            Return GetTasks(dr, userContactIdList, userIdList, False)
        End Using

    End Function

    ''' <summary>
    ''' Groups visible tasks by action plan id. A plan with no visible tasks gets no key, so callers
    ''' must check for the key before reading it.
    ''' </summary>
    Public Shared Function GetTasksForActionPlans(ByVal actionPlanIds As IEnumerable(Of Guid)) As Dictionary(Of Guid, List(Of Task))

        Dim userContactIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim userIdList As HashSet(Of Guid) = DatabaseHelper.GetUserIdList(Settings.UserId)
        Dim actionPlanDetails As New Dictionary(Of Guid, List(Of Task))
        Dim actionPlanHash As HashSet(Of Guid) = Nothing
        If actionPlanIds IsNot Nothing Then
            actionPlanHash = New HashSet(Of Guid)
            For Each actionPlanId As Guid In actionPlanIds
                actionPlanHash.Add(actionPlanId)
            Next
            ' An empty id list is treated like Nothing, so every plan the reader returns is kept.
            If actionPlanHash.Count = 0 Then
                actionPlanHash = Nothing
            End If
        End If

        Using dr As New SafeExclusiveDataReader(TTasks.SelectAllByActionPlan(actionPlanIds, True))

            Do While dr.Read
                Dim actionPlanId As Guid = dr.GetGuid("ActionPlanId")
                ' Rows not attached to an action plan are skipped.
                If actionPlanId <> Guid.Empty Then
                    If actionPlanHash Is Nothing OrElse actionPlanHash.Contains(actionPlanId) Then

                        Dim item As Task = Task.GetTask(dr, userContactIdList)

                        ' If either list is Nothing, visibility filtering is off. Otherwise a task
                        ' is kept if its contact is visible or its owner is in the user list.
                        If userContactIdList Is Nothing OrElse userIdList Is Nothing OrElse userContactIdList.Contains(item.ContactId) OrElse userIdList.Contains(item.OwnerId) Then
                            Dim details As List(Of Task) = Nothing
                            If actionPlanDetails.ContainsKey(actionPlanId) Then
                                details = actionPlanDetails(actionPlanId)
                            Else
                                details = New List(Of Task)
                                actionPlanDetails.Add(actionPlanId, details)
                            End If
                            details.Add(item)
                        End If
                    End If
                End If
            Loop
            Return actionPlanDetails
        End Using
    End Function
#End Region
#Region "Loading"
    ''' <summary>
    ''' Used by the UI as a temporary source of data 
    ''' </summary>
    Public Shared ReadOnly Property Loading() As Tasks
        Get
            ' Created on first read and then shared by every caller, so any change to it is seen
            ' by all later callers.
            If _loading Is Nothing Then
                _loading = New Tasks(New Task() {New Task("..loading..")})
            End If
            Return _loading
        End Get
    End Property
    Private Shared _loading As Tasks
#End Region

    Friend Sub EnsureAttachments()
        For Each item As Task In Me
            item.EnsureAttachments()
        Next
    End Sub


#End Region

    Friend Shared Function GetTasks(ByVal dr As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid), userList As HashSet(Of Guid), ByVal withMeetings As Boolean) As Tasks
        Return New Tasks(dr, userContactList, userList, withMeetings)
    End Function

    Public Shared Function GetTasks(ByVal crit As TaskSearchCriteria, includeMeetings As Boolean, ByVal includeCalendar As Boolean?, ByVal includeActivities As Boolean) As Tasks
        Return New Tasks(crit, includeMeetings, includeCalendar, includeActivities)
    End Function
    Public Shared Function GetTasksWithoutNotes(includeMeetings As Boolean, ByVal includeCalendar As Boolean?, includeActivities As Boolean) As Tasks
        Return New Tasks(New Guid() {ConnectionManager.UserId}, includeMeetings, False, includeCalendar, includeActivities)
    End Function

    ''' <summary>
    ''' With Guid.Empty as the only user id, FetchAll leaves both visibility lists Nothing, so
    ''' meetings of all users in the range are returned. The "CalendarOnly" view also turns off
    ''' activity loading.
    ''' </summary>
    Public Shared Function GetMeetings(ByVal dateMin As Date, ByVal dateMax As Date) As Tasks
        Dim crit As New TaskSearchCriteria()
        With crit
            .UserIds = New Guid() {Guid.Empty}
            .ViewName = "CalendarOnly"
            .DateRangeMin = dateMin
            .DateRangeMax = dateMax
        End With
        Return New Tasks(crit, True, True, True, False)
    End Function

    Public Shared Function GetTasks(ByVal includeMeetings As Boolean, ByVal includeCalendar As Boolean?, includeActivities As Boolean) As Tasks
        Dim crit As New TaskSearchCriteria()
        With crit
            .UserIds = New Guid() {ConnectionManager.UserId}
            ' "all" has no case of its own in FetchAll, so it uses the plain Fetch and keeps the
            ' caller's includeActivities.
            .ViewName = "all"
        End With
        Return New Tasks(crit, includeMeetings, True, includeCalendar, includeActivities)
    End Function

    Public Shared Function GetTasksForReport(ByVal dateMin As Date?, ByVal dateMax As Date?, ByVal topRecords As Integer?) As Tasks

        Dim obj As New Tasks()
        ' Fetch reads this field to decide whether meetings are dropped, so it must be set before
        ' the fetch.
        obj.includeMeetings = True
        Dim userContactIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim userIdList As HashSet(Of Guid) = DatabaseHelper.GetUserIdList(ConnectionManager.UserId)
        ' A missing topRecords is sent as 0.
        Using dr As New SafeExclusiveDataReader(TTasks.SelectAll(TaskSelectMode.IncludeMeetings, userContactIdList, Nothing, False, userIdList, dateMin, dateMax, If(topRecords, 0)))
            obj.Fetch(dr, userContactIdList, userIdList)
        End Using
        Return obj
    End Function

    ''' <summary>
    ''' With withMeetings, meetings are kept regardless of the includeMeetings field. Fetch drops
    ''' them unless that field is set.
    ''' </summary>
    Private Sub New(ByVal dr As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid), ByVal userIDs As HashSet(Of Guid), ByVal withMeetings As Boolean)
        Me.MarkAsChild()
        If withMeetings Then
            FetchWithMeeting(dr, userContactList, userIDs)
        Else
            Fetch(dr, userContactList, userIDs)
        End If
    End Sub

#Region "Client Side Search Interface"
#Region "ChildObjects_Supported"
    Public Shared ReadOnly Property ChildObjects_Supported() As Boolean
        Get
            Return TTasks.SourceObjectSupported
        End Get
    End Property
#End Region
    Public Shared Function FetchChildrenOf(contactID As Guid, leadID As Guid, ByVal sourceObjectID As Guid, ByVal sourceObjectTypeID As ObjectTypeID, ByVal includeActivities As Boolean) As Tasks
        Dim obj As New Tasks()
        obj.StartFetch()
        Dim userContactIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        ' No user or contact filtering is applied to these rows; the contact list is only handed
        ' to GetTask.
        Using dr As New SafeExclusiveDataReader(TTasks.SelectAllByContact(contactID, leadID, sourceObjectID, sourceObjectTypeID))
            Do While dr.Read
                obj.Add(Task.GetTask(dr, userContactIdList))
            Loop
        End Using
        If includeActivities Then
            ' For a lead, activities are selected by the lead instead of the given source object.
            ' The task query above still used the original source object.
            If leadID <> Guid.Empty Then
                sourceObjectID = leadID
                sourceObjectTypeID = ObjectTypeID.LeadID
            End If
            Using dr As New SafeExclusiveDataReader(TActivities.SelectAllByContact(contactID, sourceObjectID, sourceObjectTypeID))
                Do While dr.Read
                    Dim item As Task = Task.GetTaskFromActivity(dr, userContactIdList, True)
                    obj.Add(item)
                Loop
            End Using
        End If
        obj.EndFetch()
        Return obj
    End Function
#End Region

    Public Sub New(ByVal items As IEnumerable(Of Task))
        Me.MarkAsChild()
        ' Nothing yields an empty collection whose index is still set up.
        If items Is Nothing Then
            EnsureIndexer()
        Else
            Me.Import(items, False)
        End If
    End Sub
    Private Sub New(ByVal userIds As Guid(), ByVal includeMeetings As Boolean, ByVal fetchNotes As Boolean, ByVal includeCalendar As Boolean?, includeActivities As Boolean, Optional dateMin As Date? = Nothing, Optional dateMax As Date? = Nothing)
        Dim crit As New TaskSearchCriteria()
        With crit
            .ViewName = "all"
            .UserIds = userIds
            .DateRangeMin = dateMin
            .DateRangeMax = dateMax
        End With
        FetchAll(crit, includeMeetings, fetchNotes, includeCalendar, includeActivities)
    End Sub

    Private Sub New(ByVal crit As TaskSearchCriteria, includeMeetings As Boolean, ByVal includeCalendar As Boolean?, ByVal includeActivities As Boolean)
        Me.New(crit, includeMeetings, True, includeCalendar, includeActivities)
    End Sub

    Private Sub New(ByVal crit As TaskSearchCriteria, includeMeetings As Boolean, ByVal fetchNotes As Boolean, ByVal includeCalendar As Boolean?, includeActivities As Boolean)
        MyBase.New()

        FetchAll(crit, includeMeetings, fetchNotes, includeCalendar, includeActivities)

    End Sub
#Region "Factory Methods"
    Friend Shared Function NewTasks() As Tasks
        Return New Tasks(New Task() {})
    End Function
    Private Sub New()
        MarkAsChild()
    End Sub

#End Region


    Public Sub AddItem(ByVal item As Task)
        ' A task with an empty Id cannot be checked for duplicates and is always added. Any other
        ' task is skipped if one with the same Id is already present.
        If item.Id = Guid.Empty OrElse Not Me.Contains(item.Id) Then
            item.MarkChild()
            Me.Add(item)
        End If
    End Sub

#Region "Data Access Helper"

    Private Sub FetchWithMeeting(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userList As HashSet(Of Guid))

        StartFetch()

        Do While dr.Read
            Dim item As Task = Task.GetTask(dr, cntIdList)
            If cntIdList Is Nothing OrElse userList Is Nothing OrElse cntIdList.Contains(item.ContactId) OrElse userList.Contains(item.OwnerId) Then
                Me.Add(item)
            End If
        Loop

        EndFetch()
    End Sub


    ''' <summary>
    ''' Meetings are dropped unless the includeMeetings field is True, so callers set it before this
    ''' runs.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), userIdList As HashSet(Of Guid))

        StartFetch()

        Do While dr.Read
            Dim item As Task = Task.GetTask(dr, cntIdList)
            'if we don't want meetings, skip over them, QUES: shouldn't we do this at the server?
            If Not includeMeetings AndAlso item.IsMeeting Then
                Continue Do
            End If
            If cntIdList Is Nothing OrElse userIdList Is Nothing OrElse cntIdList.Contains(item.ContactId) OrElse userIdList.Contains(item.OwnerId) Then
                Me.Add(item)
            End If
        Loop

        EndFetch()
    End Sub
#End Region

    ''' <summary>
    ''' Using disposes the helper even when validation throws.
    ''' </summary>
    Public Shared Function ValidateCachedSnapshot() As Boolean
        Using helper As New TaskSnapshotHelper()
            helper.PrepareFields()
            Return helper.ValidateSnapshotFields()
        End Using
    End Function

    '=============================================
#Region "Fetch Today Activities (today and overdue)"
    Private Sub FetchToday(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userIds As Guid())

        StartFetch()

        Do While dr.Read
            'NOTE: we need to use an Extended Domain Object in this collection
            Dim item As Task = Task.GetTask(dr, cntIdList)
            'Call us if our user requested it, including the "global user" or the item is ours
            'QUES: why not handle at the database????
            Dim notMine As Boolean = Not ((userIds.Contains(Guid.Empty) OrElse userIds.Contains(item.OwnerId)))
            ' An item without an owner passes this check. Any other item must belong to one of the
            ' requested users, unless Guid.Empty is among them.
            If notMine AndAlso item.OwnerId <> Guid.Empty Then Continue Do
            If item.IsMeeting Then
                'if we don't want meetings, skip over them
                If Not includeMeetings Then Continue Do
                ' A meeting is kept only while today lies within its start-to-end dates. For
                ' example, a Monday-to-Wednesday meeting is kept on Tuesday and dropped on
                ' Thursday.
                If Not (item.StartDate.Date <= Date.Today AndAlso item.EndDate.Date >= Date.Today) Then Continue Do

            Else
                ' A task counts if it started or is due on or before today, which takes in overdue
                ' tasks. It must also still be "In Process".
                If Not (item.StartDate.Date <= Date.Today.Date Or item.EndDate.Date <= Date.Today.Date) Then Continue Do
                If item.Status <> "In Process" Then Continue Do
            End If

            'we have an item that started prior to today, meeting still ongoing or ends today
            'now apply the security settings

            'cntIdList will be nothing for managers and above, specific for SA's
            If cntIdList IsNot Nothing AndAlso Not cntIdList.Contains(item.ContactId) AndAlso notMine Then
                Continue Do
            End If
            ' Items of a requested user are kept even when their contact is outside cntIdList;
            ' only other users' items need a visible contact.
            Me.Add(item)
        Loop

        EndFetch()
    End Sub
    Private Sub FetchTodayFuture(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userIds As Guid())

        StartFetch()

        Do While dr.Read
            Dim item As Task = Task.GetTask(dr, cntIdList)
            'Call us if our user requested it, including the "global user", or the item is ours
            'QUES: why not handle at the database????
            Dim notMine As Boolean = Not ((userIds.Contains(Guid.Empty) OrElse userIds.Contains(item.OwnerId)))
            ' Only "In Process" items appear in this view, meetings included.
            If item.Status <> "In Process" Then Continue Do
            If notMine AndAlso item.OwnerId <> Guid.Empty Then Continue Do
            ' A meeting is kept until its end date has passed. There is no start-date check, so
            ' future meetings appear as well.
            If item.IsMeeting Then
                'if we don't want meetings, skip over them
                'QUES: the definition is that a Meeting is "To Do Today and future" so why suppress future meetings when meetings are turned off?
                If Not (includeMeetings) OrElse item.EndDate.Date < Date.Today Then Continue Do
                'QUES: why do we not look at the start date for meetings?
            End If
            'cntIdList will be nothing for managers and above, specific for SA's
            If cntIdList IsNot Nothing AndAlso Not cntIdList.Contains(item.ContactId) AndAlso notMine Then
                Continue Do
            End If
            Me.Add(item)
        Loop

        EndFetch()
    End Sub

#End Region

#Region "Fetch Assigned - New"
    Private Sub FetchAssigned(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userIds As Guid())

        StartFetch()

        Do While dr.Read
            Dim item As Task = Task.GetTask(dr, cntIdList)
            ' FetchAll passes {Guid.Empty}, which makes notMine False for every row, so neither
            ' the creator check nor the contact check drops a row.
            Dim notMine As Boolean = Not (userIds.Contains(Guid.Empty) OrElse userIds.Contains(item.CreatorID))
            If Not (item.Status = "In Process") Then Continue Do
            If Not includeMeetings AndAlso item.IsMeeting Then Continue Do
            ' Tasks whose owner is their creator are not assigned ones; only tasks handed to
            ' someone else remain.
            If notMine OrElse item.OwnerId = item.CreatorID Then Continue Do
            'cntIdList will be nothing for managers and above, specific for SA's
            If cntIdList IsNot Nothing AndAlso Not cntIdList.Contains(item.ContactId) AndAlso notMine Then
                Continue Do
            End If
            Me.Add(item)
        Loop

        EndFetch()
    End Sub
    ''' <summary>
    ''' FetchAll passes Nothing for userIdList, which lets every creator through and turns off the
    ''' contact check below.
    ''' </summary>
    Private Sub FetchAssignedCompleted(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userIdList As HashSet(Of Guid))
        StartFetch()
        Do While dr.Read
            Dim item As Task = Task.GetTask(dr, cntIdList)
            If Not (userIdList Is Nothing OrElse userIdList.Contains(item.CreatorID)) Then
                Continue Do
            End If
            If item.OwnerId = item.CreatorID Then Continue Do

            ' A meeting counts as completed once its end date is before today, whatever its
            ' Status. Other items need Status "Completed".
            If item.IsMeeting Then
                If Not includeMeetings OrElse item.EndDate.Date >= Date.Today Then Continue Do
            Else
                If item.Status <> "Completed" Then
                    Continue Do
                End If
            End If
            'cntIdList will be nothing for managers and above, specific for SA's
            If cntIdList IsNot Nothing AndAlso Not cntIdList.Contains(item.ContactId) AndAlso userIdList IsNot Nothing AndAlso Not userIdList.Contains(item.CreatorID) Then
                Continue Do
            End If
            Me.Add(item)
        Loop
        EndFetch()
    End Sub
#End Region

#Region "Fetch Completed"
    Private Sub FetchCompleted(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userIds As Guid())

        StartFetch()
        Do While dr.Read
            Dim item As Task = Task.GetTask(dr, cntIdList)
            Dim notMine As Boolean = Not (userIds.Contains(Guid.Empty) OrElse userIds.Contains(item.OwnerId))
            If Not includeMeetings AndAlso item.IsMeeting Then Continue Do
            ' Items without an owner are kept here whoever was requested.
            If notMine AndAlso item.OwnerId <> Guid.Empty Then Continue Do
            If item.IsMeeting Then
                If Not includeMeetings OrElse item.EndDate.Date >= Date.Today Then Continue Do
            Else
                If item.Status <> "Completed" Then
                    Continue Do
                End If
            End If
            'cntIdList will be nothing for managers and above, specific for SA's
            If cntIdList IsNot Nothing AndAlso Not cntIdList.Contains(item.ContactId) AndAlso notMine Then
                Continue Do
            End If
            Me.Add(item)
        Loop

        EndFetch()
    End Sub

#End Region

#Region "FetchAll"

    Private Sub FetchAll(ByVal crit As TaskSearchCriteria, ByVal includeMeetings As Boolean, fetchNotesFromActivities As Boolean, ByVal includeCalendar As Boolean?, ByVal includeActivities As Boolean)

        'valid criterias:
        'ALL TASKS [meeting|not meeting]
        'TODAY IN PROCESS + DELAYED [meETING|not meeting]
        'TODAY IN PROCESS + DELAYED + FUTURE [meeting|not meeting]
        'IN PROCESS FUTURE TASKS [meeting|not meeting]
        'COMPLETED TASKS [meEting]

        'cntIdList - list of all contact ids the user is authorised to see.
        'Remains "Nothing" for managers and above to denote no filtering is required.
        'QUES: could better be handled at the database


        Dim userId As Guid = crit.UserIds.FirstOrDefault
        Dim userIdList As HashSet(Of Guid)
        Dim cntIdList As HashSet(Of Guid)
        ' The first requested id decides filtering. Guid.Empty, or an empty id array, leaves both
        ' lists Nothing, so nothing is filtered by user or contact.
        If userId = Guid.Empty Then
            userIdList = Nothing
            cntIdList = Nothing
        Else
            userIdList = DatabaseHelper.GetUserIdList(userId)
            cntIdList = DatabaseHelper.GetUserContactIdList(userId)
        End If

        ' Adding every requested id lets tasks owned by any of those users pass the owner check in
        ' Fetch.
        If userIdList IsNot Nothing Then
            For Each activeUserId As Guid In crit.UserIds
                userIdList.Add(activeUserId)
            Next
        End If

        Me.includeMeetings = includeMeetings
        Dim activityMode As ActivityMode = ActivityMode.None
        Dim viewName As String = crit.ViewName
        ' Possessive forms are removed so that labels still match; for example, "Today's
        ' Activities" becomes "Today Activities". Matching is case-sensitive, and unmatched names
        ' such as "all" go to Case Else.
        Dim search As String = viewName.Replace("'s ", " ")
        Using dr As New SafeExclusiveDataReader(TTasks.SelectAll(crit.UserIds, crit.ViewName, includeMeetings, includeCalendar, crit.DateRangeMin, crit.DateRangeMax, TaskSelectMode.IncludeMeetings, crit.TopRecords))
            ' Each view decides whether activities are added afterwards, overriding the caller;
            ' only Case Else keeps the caller's flag. ActivityMode stays None outside the today,
            ' future and completed views.
            Select Case search
                Case "Today Activities"
                    Me.FetchToday(dr, cntIdList, crit.UserIds)
                    activityMode = ActivityMode.Today
                    includeActivities = False
                Case "Today And Future Activities"
                    Me.FetchTodayFuture(dr, cntIdList, crit.UserIds)
                    activityMode = ActivityMode.Future
                    includeActivities = False
                Case "Completed Activities"
                    Me.FetchCompleted(dr, cntIdList, crit.UserIds)
                    activityMode = ActivityMode.Completed
                    includeActivities = True
                Case "Assigned Activities (In Process)"
                    ' Guid.Empty as the requested id makes notMine False for every row in
                    ' FetchAssigned.
                    Me.FetchAssigned(dr, cntIdList, New Guid() {Guid.Empty})
                    includeActivities = False
                Case "Assigned Activities (Completed)"
                    Me.FetchAssignedCompleted(dr, cntIdList, Nothing)
                    includeActivities = False
                Case "CalendarOnly"
                    Me.Fetch(dr, cntIdList, userIdList)
                    includeActivities = False
                Case Else
                    Me.Fetch(dr, cntIdList, userIdList)
            End Select
        End Using
        If includeActivities Then
            Dim activitiesCriteria As New ActivitiesCriteria
            If crit.DateRangeMin IsNot Nothing Then
                activitiesCriteria.DateFrom = crit.DateRangeMin.Value
            End If
            If crit.DateRangeMax IsNot Nothing Then
                ' The upper bound is exclusive, so one day is added to include the whole maximum
                ' date. For example, a maximum of the 10th becomes "before the 11th".
                activitiesCriteria.DateToExclusive = crit.DateRangeMax.Value.AddDays(1)
            End If
            ' Activities are selected for the first requested user only and are appended after the
            ' tasks.
            FetchActivities(cntIdList, userId, fetchNotesFromActivities, activityMode, activitiesCriteria)
        End If
    End Sub
    ''' <summary>
    ''' Rows are appended to whatever the task fetch loaded. No user filter is applied beyond
    ''' passing cntIdList to GetTaskFromActivity.
    ''' </summary>
    Private Sub FetchActivities(ByVal cntIdList As HashSet(Of Guid), ByVal userId As Guid, ByVal fetchNotesFromActivities As Boolean, ByVal activityMode As ActivityMode, ByVal activitiesCriteria As ActivitiesCriteria)
        Using dr As New SafeExclusiveDataReader(TActivities.SelectAllByOwner(userId, ActivitiesSelectMode.IncludeMeetings, activityMode, activitiesCriteria))
            Me.StartFetch()
            Do While dr.Read
                Dim item As Task = Task.GetTaskFromActivity(dr, cntIdList, fetchNotesFromActivities)
                Me.Add(item)
            Loop
            Me.EndFetch()
        End Using
    End Sub
#End Region

#Region "Update/Insert/Delete"

    ''' <summary>
    ''' Deletions run first, and DeletedList is cleared afterwards so that a second call does not
    ''' delete again. Tasks that are neither new nor dirty are not written.
    ''' </summary>
    Friend Sub Update(ByVal contact As Contact)
        StartFetch()
        For Each item As Task In DeletedList
            item.DeleteSelf()
        Next
        DeletedList.Clear()

        For Each item As Task In Me
            If item.IsNew Then
                item.Insert(contact)
            ElseIf item.IsDirty Then
                item.Update(contact)
            End If
        Next
        EndFetch()
    End Sub

    ''' <summary>
    ''' Explicit interface implementation, so the child-update call reaches the Contact overload.
    ''' </summary>
    Private Sub IUpdateableChild_Update(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
        Me.Update(contact)
    End Sub

    ''' <summary>
    ''' Same order as the Contact overload, with the action plan as the parent.
    ''' </summary>
    Friend Sub Update(ByVal actionPlan As ActionPlan)
        StartFetch()
        For Each item As Task In DeletedList
            item.DeleteSelf()
        Next
        DeletedList.Clear()

        For Each item As Task In Me
            If item.IsNew Then
                item.Insert(actionPlan)
            ElseIf item.IsDirty Then
                item.Update(actionPlan)
            End If
        Next
        EndFetch()
    End Sub

#End Region
End Class
