' Loads, filters and saves a child list of Task objects, reading rows from TTasks and TActivities
' through SafeExclusiveDataReader. Shared factories gather the current user's contact ids and user
' ids, open a reader and pass it to a private constructor or fetch routine. FetchAll picks one
' view-specific filter by the cleaned view name and may then append activity rows. Each fetch
' routine wraps its Add calls in StartFetch/EndFetch, and the view filters read the
' includeMeetings field, so that field must be set before a reader is consumed. The Update
' overloads first delete the items in DeletedList, then insert new items and update dirty ones
' under a Contact or ActionPlan parent.
Imports WellaBex.DataLayer
Imports System.Collections.Generic
Imports System.Linq

<Serializable()> _
Partial Public Class Tasks
  Inherits CslaBusinessIndexedCollection(Of Tasks, Task)
  Implements IUpdateableChild(Of Contact)

  ''' <summary>
  ''' When False, Fetch drops meetings; set before fetching.
  ''' </summary>
  Private includeMeetings As Boolean

  ''' <summary>
  ''' Marks each item as a child of this list when the base collection prepares it, the same marking
  ''' AddItem applies.
  ''' </summary>
  Protected Overrides Sub PrepareItem(item As Task)
    item.MarkChild()
  End Sub

  ''' <summary>
  ''' Creates a blank Task through its factory, appends it, and returns it so a caller using AddNew
  ''' gets the new row back.
  ''' </summary>
  Protected Overrides Function AddNewCore() As Object
    Dim newObj As Task = Task.NewTask()
    Me.Add(newObj)
    Return newObj
  End Function

  ''' <summary>
  ''' The single id is wrapped in an array for the action plan query. The reader goes to the child
  ''' factory with withMeetings False, so Fetch drops meetings: the new list's includeMeetings field
  ''' stays False. The remaining rows are filtered by the contact and user id sets.
  ''' </summary>
  Public Shared Function GetTasksForActionPlan(ByVal actionPlanID As Guid) As Tasks
    Dim userContactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
    Dim userIDs As HashSet(Of Guid) = DatabaseHelper.GetUserIdList(Settings.UserId)

    Using dr As New SafeExclusiveDataReader(TTasks.SelectAllByActionPlan(New Guid() {actionPlanID}, False))
      Return GetTasks(dr, userContactList, userIDs, False, FillRecordParameters.Full)
    End Using
  End Function

  ''' <summary>
  ''' Returns a dictionary of action plan id -> {tasks}.
  ''' </summary>
  Public Shared Function GetTasksForActionPlans(ByVal actionPlanIds As IEnumerable(Of Guid)) As Dictionary(Of Guid, List(Of Task))
    ' Both id sets feed the visibility test below; if either lookup returns Nothing, every row
    ' passes that test.
    Dim userContactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
    Dim userIDs As HashSet(Of Guid) = DatabaseHelper.GetUserIdList(Settings.UserId)

    Dim results As New Dictionary(Of Guid, List(Of Task))

    ' The incoming ids are copied into a set for fast lookup. Nothing and an empty sequence both
    ' leave the set as Nothing, which means no action plan id filter is applied to the rows read
    ' here.
    Dim actionPlanIdsSet As HashSet(Of Guid)
    If actionPlanIds Is Nothing Then
      actionPlanIdsSet = Nothing
    Else
      actionPlanIdsSet = New HashSet(Of Guid)

      For Each i As Guid In actionPlanIds
        actionPlanIdsSet.Add(i)
      Next

      If actionPlanIdsSet.Count = 0 Then actionPlanIdsSet = Nothing
    End If

    ' Rows with an empty ActionPlanId are skipped. Each kept task goes into its plan's list, which
    ' is created the first time that plan appears, so a plan with no visible tasks gets no key in
    ' the result.
    Using dr As New SafeExclusiveDataReader(TTasks.SelectAllByActionPlan(actionPlanIds, True))
      While dr.Read()
        Dim apID As Guid = dr.GetGuid("ActionPlanId")
        If apID <> Guid.Empty Then
          If actionPlanIdsSet Is Nothing OrElse actionPlanIdsSet.Contains(apID) Then
            Dim timeObj As Task = Task.GetTask(dr, userContactList, FillRecordParameters.Full)
            ' A task is visible when either set is Nothing, its ContactID is in the user's contact
            ' set, or its OwnerID is in the user set. For example, a task owned by another user
            ' but linked to one of this user's contacts still passes.
            If userContactList Is Nothing OrElse userIDs Is Nothing OrElse
               userContactList.Contains(timeObj.ContactID) OrElse userIDs.Contains(timeObj.OwnerID) Then
              Dim list As List(Of Task)
              If results.ContainsKey(apID) Then
                list = results(apID)
              Else
                list = New List(Of Task)
                results.Add(apID, list)
              End If
              list.Add(timeObj)
            End If
          End If
        End If
      End While
      Return results
    End Using
  End Function

  ''' <summary>
  ''' Builds the placeholder list once, holding a single Task captioned "..loading..", and returns
  ''' that same instance on every later call.
  ''' </summary>
  Public Shared ReadOnly Property Loading As Tasks
    Get
      If _loading Is Nothing Then
        _loading = New Tasks(New Task() {New Task("..loading..")})
      End If
      Return _loading
    End Get
  End Property

  ''' <summary>
  ''' Asks every task in the list, in list order, to ensure its attachments.
  ''' </summary>
  Friend Sub EnsureAttachments()
    For Each task As Task In Me
      task.EnsureAttachments()
    Next
  End Sub

#Region " Factory"

  ''' <summary>
  ''' Child-list factory for a reader opened by the caller. withMeetings True selects
  ''' FetchWithMeeting, which keeps meetings; False selects Fetch, which drops them because the new
  ''' list's includeMeetings field is False.
  ''' </summary>
  Friend Shared Function GetTasks(ByVal dr As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid),
                                  ByVal userList As HashSet(Of Guid), ByVal withMeetings As Boolean,
                                  ByVal fillRecords As FillRecordParameters) As Tasks
    Return New Tasks(dr, userContactList, userList, withMeetings, fillRecords)
  End Function

  Public Shared Function GetTasks(ByVal crit As TaskSearchCriteria, ByVal includeMeetings As Boolean, ByVal includeCalendar As Boolean?, ByVal includeActivities As Boolean) As Tasks
    Return New Tasks(crit, includeMeetings, includeCalendar, includeActivities)
  End Function

  ''' <summary>
  ''' Loads the current user's "all" view with fetchNotes False, so any activity rows are read in
  ''' the short version.
  ''' </summary>
  Public Shared Function GetTasksWithoutNotes(ByVal includeMeetings As Boolean, ByVal includeCalendar As Boolean?, ByVal includeActivities As Boolean) As Tasks
    Return New Tasks(New Guid() {ConnectionManager.UserId}, includeMeetings, False, includeCalendar, includeActivities)
  End Function

  ''' <summary>
  ''' Guid.Empty as the only user id makes FetchAll skip both id lookups. The contact and user sets
  ''' stay Nothing, so every row passes the visibility test. The CalendarOnly view then runs Fetch
  ''' with meetings and calendar on and activities off.
  ''' </summary>
  Public Shared Function GetMeetings(ByVal dateMin As Date, ByVal dateMax As Date) As Tasks
    Dim crit As New TaskSearchCriteria With {
      .UserIds = New Guid() {Guid.Empty},
      .ViewName = "CalendarOnly",
      .DateRangeMin = dateMin,
      .DateRangeMax = dateMax
    }
    Return New Tasks(crit, True, True, True, False)
  End Function

  ''' <summary>
  ''' Same as GetTasksWithoutNotes except that notes are fetched, so activity rows load as full
  ''' records.
  ''' </summary>
  Public Shared Function GetTasks(ByVal includeMeetings As Boolean, ByVal includeCalendar As Boolean?, ByVal includeActivities As Boolean) As Tasks
    Dim crit As New TaskSearchCriteria With {
      .UserIds = New Guid() {ConnectionManager.UserId},
      .ViewName = "all"
    }
    Return New Tasks(crit, includeMeetings, True, includeCalendar, includeActivities)
  End Function

  ''' <summary>
  ''' Loads tasks across all users for a report. includeMeetings is set before Fetch so meetings are
  ''' kept, and a missing topRecords becomes 0 through GetValueOrDefault.
  ''' </summary>
  Public Shared Function GetTasksForReport(ByVal dateMin As Date?, ByVal dateMax As Date?, ByVal topRecords As Integer?) As Tasks
    Dim result As New Tasks()
    result.includeMeetings = True
    Dim userContactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
    Dim userIDs As HashSet(Of Guid) = DatabaseHelper.GetUserIdList(ConnectionManager.UserId)

    Using dr As New SafeExclusiveDataReader(TTasks.SelectAll(TaskSelectMode.UnchangedDataAllUsersAllTasks,
                               userContactList, Nothing, False, userIDs, dateMin, dateMax, topRecords.GetValueOrDefault))
      result.Fetch(dr, userContactList, userIDs, FillRecordParameters.Full)
    End Using
    Return result
  End Function

  Private Sub New(ByVal dr As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid),
                  ByVal userIDs As HashSet(Of Guid), ByVal withMeetings As Boolean,
                  ByVal fillRecords As FillRecordParameters)
    ' The list is marked as a child before any rows are added.
    MarkAsChild()
    If withMeetings Then FetchWithMeeting(dr, userContactList, userIDs, fillRecords) Else Fetch(dr, userContactList, userIDs, fillRecords)
  End Sub

  Public Shared ReadOnly Property ChildObjects_Supported As Boolean
    Get
      Return DataLayer.TTasks.SourceObjectSupported
    End Get
  End Property

  ''' <summary>
  ''' Fills one list from two readers inside a single StartFetch/EndFetch pair: first the tasks
  ''' linked to the contact, lead or source object, then, if requested, the activities. When
  ''' fillRecord.TopOneOnly is set, the first row from either step ends the load, so the result
  ''' holds at most one item.
  ''' </summary>
  Public Shared Function FetchChildrenOf(contactID As Guid, leadID As Guid, sourceObjectID As Guid, sourceObjectTypeID As WellaBex.CommonData.ObjectTypeID,
                                             includeActivities As Boolean, fillRecord As FillRecordParameters) As Tasks
    Dim result As New Tasks()
    result.StartFetch()
    Dim userContactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
    Dim isTopOneOnlyReady As Boolean = False

    '1) Check for regular Tasks
    Using dr As New SafeExclusiveDataReader(TTasks.SelectAllByContact(contactID, leadID, sourceObjectID, sourceObjectTypeID, fillRecord))
      While dr.Read
        result.Add(Task.GetTask(dr, userContactList, fillRecord))

        If fillRecord.TopOneOnly Then
          'This obtains just one record
          isTopOneOnlyReady = True
          Exit While
        End If
      End While
    End Using

    '2) As an exitension of TVP - check for phone calls and email being made to the same contact
    'NOTE: find tasks for Lead as "Activities" because they do NOT have Task.LeadID field filled-in.
    If includeActivities AndAlso Not isTopOneOnlyReady Then
      ' A non-empty leadID replaces the passed source object id and type for the activity query
      ' only; the task query above has already run with the original values.
      If leadID <> Guid.Empty Then
        sourceObjectID = leadID
        sourceObjectTypeID = WellaBex.CommonData.ObjectTypeID.LeadID
      End If
      Using dr As New SafeExclusiveDataReader(TActivities.SelectAllByContact(contactID, sourceObjectID, sourceObjectTypeID, fillRecord))
        While dr.Read
          result.Add(Task.GetTaskFromActivity(dr, userContactList, fillRecord))

          If fillRecord.TopOneOnly Then
            'This obtains just one record
            isTopOneOnlyReady = True
            Exit While
          End If
        End While
      End Using
    End If

    result.EndFetch()
    Return result
  End Function

#End Region

  Public Sub New(items As IEnumerable(Of Task))
    ' Wraps an existing sequence as a child list. Nothing gives an empty list; otherwise the items
    ' are imported with the False flag.
    MarkAsChild()
    If items Is Nothing Then
      EnsureIndexer()
    Else
      Import(items, False)
    End If
  End Sub

  Private Sub New(ByVal userIds As Guid(),
                  ByVal includeMeetings As Boolean, ByVal fetchNotes As Boolean, ByVal includeCalendar As Boolean?, ByVal includeActivities As Boolean,
                  Optional ByVal dateMin As Date? = Nothing, Optional ByVal dateMax As Date? = Nothing)
    ' Builds an "all" view criteria for the given users and optional date range, then loads it
    ' through FetchAll.
    Dim crit As New TaskSearchCriteria With {
      .ViewName = "all",
      .UserIds = userIds,
      .DateRangeMin = dateMin,
      .DateRangeMax = dateMax
    }
    FetchAll(crit, includeMeetings, fetchNotes, includeCalendar, includeActivities)
  End Sub

  Private Sub New(ByVal crit As TaskSearchCriteria, ByVal includeMeetings As Boolean, includeCalendar As Boolean?, ByVal includeActivities As Boolean)
    ' Delegates with fetchNotes True, so activity rows load as full records.
    Me.New(crit, includeMeetings, True, includeCalendar, includeActivities)
  End Sub

  Private Sub New(ByVal crit As TaskSearchCriteria, ByVal includeMeetings As Boolean, ByVal fetchNotes As Boolean,
                  includeCalendar As Boolean?, ByVal includeActivities As Boolean)
    FetchAll(crit, includeMeetings, fetchNotes, includeCalendar, includeActivities)
  End Sub

  ''' <summary>
  ''' Creates
  ''' </summary>
  Friend Shared Function NewTasks() As Tasks
    ' An empty array goes through Import rather than the Nothing branch of the public constructor.
    Return New Tasks(New Task() {})
  End Function

  ''' <summary>
  ''' Creates new list of Tasks
  ''' </summary>
  Private Sub New()
    ' Used by factories that fill the list themselves. It only marks the list as a child and
    ' leaves includeMeetings False until the caller sets it.
    MarkAsChild()
  End Sub

  Public Sub AddItem(ByVal item As Task)
    ' Skips a task whose non-empty Id is already in the list. Tasks with an empty Id are always
    ' added, so several unsaved tasks can sit in the list together.
    If item.Id = Guid.Empty OrElse Not Me.Contains(item.Id) Then
      item.MarkChild()
      Me.Add(item)
    End If
  End Sub

  ''' <summary>
  ''' Uses the same visibility test as Fetch but keeps meetings regardless of includeMeetings. With
  ''' TopOneOnly the loop stops at the first visible task, so hidden rows before it do not count
  ''' toward that one.
  ''' </summary>
  Private Sub FetchWithMeeting(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid),
                               ByVal userList As HashSet(Of Guid), ByVal fillRecords As FillRecordParameters)
    StartFetch()
    While dr.Read()
      Dim taskObj As Task = Task.GetTask(dr, cntIdList, fillRecords)
      If cntIdList Is Nothing OrElse userList Is Nothing OrElse
         cntIdList.Contains(taskObj.ContactID) OrElse userList.Contains(taskObj.OwnerID) Then
        Me.Add(taskObj)
        If fillRecords.TopOneOnly Then Exit While
      End If
    End While
    EndFetch()
  End Sub

  ''' <summary>
  ''' Meetings are dropped before the visibility test unless includeMeetings was set beforehand.
  ''' With TopOneOnly, reading stops after the first task kept.
  ''' </summary>
  Private Sub Fetch(dr As SafeExclusiveDataReader, cntIdList As HashSet(Of Guid), userIdList As HashSet(Of Guid), fillRecords As FillRecordParameters)
    StartFetch()
    While dr.Read()
      Dim taskObj = Task.GetTask(dr, cntIdList, fillRecords)
      If Not includeMeetings AndAlso taskObj.IsMeeting Then Continue While
      If cntIdList Is Nothing OrElse userIdList Is Nothing OrElse
         cntIdList.Contains(taskObj.ContactID) OrElse userIdList.Contains(taskObj.OwnerID) Then
        Me.Add(taskObj)
        If fillRecords.TopOneOnly Then Exit While
      End If
    End While
    EndFetch()
  End Sub

#Region " FetchXxx Snapshot Usage "

  ''' <summary>
  ''' Prepares the snapshot helper's fields and returns whether they validate; the Using block
  ''' disposes the helper.
  ''' </summary>
  Public Shared Function ValidateCachedSnapshot() As Boolean
    Using snapshotHelper As New TaskSnapshotHelper
      snapshotHelper.PrepareFields()
      Return snapshotHelper.ValidateSnapshotFields()
    End Using
  End Function

#End Region

  ''' <summary>
  ''' Today view filter over own or unowned tasks; a userIDs array containing Guid.Empty makes every
  ''' task count as the user's own. Meetings match only while today lies within their start and end
  ''' dates. Other tasks must be "In Process" and have a start or end date on or before today, so a
  ''' task starting tomorrow but due yesterday still matches.
  ''' </summary>
  Private Sub FetchToday(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userIDs As Guid())
    StartFetch()
    While dr.Read
      Dim taskObj As Task = Task.GetTask(dr, cntIdList, FillRecordParameters.Full)
      Dim isMyTask As Boolean = (userIDs.Contains(Guid.Empty) OrElse userIDs.Contains(taskObj.OwnerID))
      If isMyTask OrElse taskObj.OwnerID = Guid.Empty Then
        '3/22/13 Condition for showing Meeting is a mess.
        Dim isMatch As Boolean
        If taskObj.IsMeeting Then
          'Meeting tasks should only be visible in TODAY view between meeting's start and end date.
          'Previously Todays view displayed NOT started, NOT ended Meeting.
          isMatch = includeMeetings AndAlso taskObj.StartDate.Date <= Date.Today AndAlso
                    taskObj.EndDate.Date >= Date.Today
        Else
          isMatch = (taskObj.StartDate.Date <= Date.Today.Date Or taskObj.EndDate.Date <= Date.Today.Date) _
            AndAlso taskObj.Status = "In Process"
        End If

        If isMatch Then
          ' Own tasks skip the contact check; other tasks need a Nothing contact set or a
          ' ContactID in it.
          If cntIdList Is Nothing OrElse cntIdList.Contains(taskObj.ContactID) OrElse isMyTask Then
            Me.Add(taskObj)
          End If
        End If
      End If
    End While
    EndFetch()
  End Sub

  ''' <summary>
  ''' Today-and-future filter that keeps only "In Process" tasks, own or unowned. Non-meetings match
  ''' whatever their dates; meetings match when included and ending today or later.
  ''' </summary>
  Private Sub FetchTodayFuture(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userIDs As Guid())
    StartFetch()
    While dr.Read()
      Dim taskObj As Task = Task.GetTask(dr, cntIdList, FillRecordParameters.Full)
      Dim isMyTask As Boolean = (userIDs.Contains(Guid.Empty) OrElse userIDs.Contains(taskObj.OwnerID))
      If taskObj.Status = "In Process" Then
        If isMyTask OrElse taskObj.OwnerID = Guid.Empty Then
          Dim isMatch As Boolean
          If taskObj.IsMeeting Then
            isMatch = includeMeetings AndAlso taskObj.EndDate.Date >= Date.Today
          Else
            isMatch = True
          End If

          If isMatch Then
            If cntIdList Is Nothing OrElse cntIdList.Contains(taskObj.ContactID) OrElse isMyTask Then
              Me.Add(taskObj)
            End If
          End If
        End If
      End If
    End While
    EndFetch()
  End Sub

  ''' <summary>
  ''' Assigned filter that keeps "In Process" tasks created by one of the users and owned by someone
  ''' else, dropping meetings unless includeMeetings is set. FetchAll passes {Guid.Empty}, which
  ''' makes every creator count as the user.
  ''' </summary>
  Private Sub FetchAssigned(ByVal dr As SafeExclusiveDataReader, ByVal cntIdList As HashSet(Of Guid), ByVal userIDs As Guid())
    StartFetch()
    While dr.Read()
      Dim taskObj As Task = Task.GetTask(dr, cntIdList, FillRecordParameters.Full)
      Dim isCreatedByMe As Boolean = ((userIDs.Contains(Guid.Empty) OrElse userIDs.Contains(taskObj.CreatorID)))
      If taskObj.Status = "In Process" Then
        If (includeMeetings OrElse Not taskObj.IsMeeting) AndAlso isCreatedByMe AndAlso
           taskObj.OwnerID <> taskObj.CreatorID Then
          If cntIdList Is Nothing OrElse cntIdList.Contains(taskObj.ContactID) OrElse isCreatedByMe Then
            Me.Add(taskObj)
          End If
        End If
      End If
    End While
    EndFetch()
  End Sub

  ''' <summary>
  ''' Assigned-and-completed filter. The creator must be in userIdList, or the list is Nothing as
  ''' FetchAll passes it, and the owner must differ from the creator. Meetings match when included
  ''' and ended before today; other tasks need status "Completed".
  ''' </summary>
  Private Sub FetchAssignedCompleted(ByVal dr As SafeExclusiveDataReader, cntIdList As HashSet(Of Guid), userIdList As HashSet(Of Guid))
    StartFetch()
    While dr.Read()
      Dim taskObj As Task = Task.GetTask(dr, cntIdList, FillRecordParameters.Full)
      If userIdList Is Nothing OrElse userIdList.Contains(taskObj.CreatorID) Then
        If taskObj.OwnerID <> taskObj.CreatorID Then
          Dim isMatch As Boolean
          If taskObj.IsMeeting Then
            isMatch = includeMeetings AndAlso taskObj.EndDate.Date < Date.Today
          Else
            isMatch = taskObj.Status = "Completed"
          End If

          If isMatch Then
            If cntIdList Is Nothing OrElse userIdList Is Nothing OrElse
               cntIdList.Contains(taskObj.ContactID) OrElse userIdList.Contains(taskObj.CreatorID) Then
              Me.Add(taskObj)
            End If
          End If
        End If
      End If
    End While
    EndFetch()
  End Sub

  ''' <summary>
  ''' Completed filter over own or unowned tasks. Meetings are excluded up front unless
  ''' includeMeetings is set, and then match only if they ended before today; other tasks need
  ''' status "Completed".
  ''' </summary>
  Private Sub FetchCompleted(ByVal dr As SafeExclusiveDataReader, cntIdList As HashSet(Of Guid), userIds As Guid())
    StartFetch()
    While dr.Read()
      Dim taskObj As Task = Task.GetTask(dr, cntIdList, FillRecordParameters.Full)
      Dim isMyTask As Boolean = (userIds.Contains(Guid.Empty) OrElse userIds.Contains(taskObj.OwnerID))
      If includeMeetings OrElse Not taskObj.IsMeeting Then
        If isMyTask OrElse taskObj.OwnerID = Guid.Empty Then
          Dim isMatch As Boolean
          If taskObj.IsMeeting Then
            isMatch = includeMeetings AndAlso taskObj.EndDate.Date < Date.Today
          Else
            isMatch = taskObj.Status = "Completed"
          End If

          If isMatch Then
            If cntIdList Is Nothing OrElse cntIdList.Contains(taskObj.ContactID) OrElse isMyTask Then
              Me.Add(taskObj)
            End If
          End If
        End If
      End If
    End While
    EndFetch()
  End Sub

  ''' <summary>
  ''' Central loader behind the criteria constructors. The first user id decides the id sets:
  ''' Guid.Empty, which an empty UserIds array also yields through FirstOrDefault, leaves both sets
  ''' Nothing so the filters accept everything. Otherwise the user's related ids are looked up, and
  ''' all of crit.UserIds are added to the user set.
  ''' </summary>
  Private Sub FetchAll(ByVal crit As TaskSearchCriteria, ByVal includeMeetings As Boolean, ByVal fetchNotesFromActivities As Boolean,
                       ByVal includeCalendar As Boolean?, ByVal includeActivities As Boolean)

    Dim userIds As Guid() = crit.UserIds
    Dim userId As Guid = userIds.FirstOrDefault
    Dim userList As HashSet(Of Guid)
    Dim cntIdList As HashSet(Of Guid)
    If userId = Guid.Empty Then
      userList = Nothing
      cntIdList = Nothing
    Else
      userList = DatabaseHelper.GetUserIdList(userId)
      cntIdList = DatabaseHelper.GetUserContactIdList(userId)
    End If

    If Not userList Is Nothing Then
      For Each uid As Guid In crit.UserIds
        userList.Add(uid)
      Next
    End If

    ' Stored on the instance because the view filters read the field, not a parameter; it has to
    ' be set before the reader is consumed below.
    Me.includeMeetings = includeMeetings
    Dim activityMode As DataLayer.ActivityMode = DataLayer.ActivityMode.None
    Dim viewName As String = crit.ViewName
    ' Replacing "'s " with a space lets a possessive name such as "Today's Activities" reach the
    ' "Today Activities" case; the query itself still receives the original view name.
    Dim viewNameClean As String = viewName.Replace("'s ", " ")
    Using dr As New SafeExclusiveDataReader(TTasks.SelectAll(userIds, viewName, includeMeetings, includeCalendar,
                                            crit.DateRangeMin, crit.DateRangeMax, TaskSelectMode.UnchangedDataAllUsersAllTasks, crit.TopRecords))
      ' Each case picks a filter and decides whether activities are appended. Only Completed
      ' Activities forces them on, and the fallback keeps the caller's choice. The activity mode
      ' stays None except in the today, today-and-future and completed views.
      Select Case viewNameClean
        Case "Today Activities"
          FetchToday(dr, cntIdList, userIds)
          activityMode = DataLayer.ActivityMode.TodayActivities
          includeActivities = False '!!! do not fetch activities when fetching tasks
        Case "Today And Future Activities"
          FetchTodayFuture(dr, cntIdList, userIds)
          activityMode = DataLayer.ActivityMode.TodayFutureActivities
          includeActivities = False '!!! do not fetch activities when fetching tasks
        Case "Completed Activities"
          FetchCompleted(dr, cntIdList, userIds)
          activityMode = DataLayer.ActivityMode.CompletedActivities
          includeActivities = True  'completed activities include completed Tasks
        Case "Assigned Activities (In Process)"
          FetchAssigned(dr, cntIdList, New Guid() {Guid.Empty})
          includeActivities = False '!!! do not fetch activities when fetching tasks
        Case "Assigned Activities (Completed)"
          FetchAssignedCompleted(dr, cntIdList, Nothing)
          includeActivities = False '!!! do not fetch activities when fetching tasks
        Case "CalendarOnly"
          Fetch(dr, cntIdList, userList, FillRecordParameters.Full) 'v3.3.0.3
          includeActivities = False
        Case Else
          Fetch(dr, cntIdList, userList, FillRecordParameters.Full)
      End Select
    End Using

    ' The date bounds carry over to the activity criteria, with the upper bound moved one day
    ' later as an exclusive limit. A midnight maximum for day D therefore covers activities up to
    ' the start of day D+1.
    If includeActivities Then
      Dim activitiesCrit As New ActivitiesCriteria
      If crit.DateRangeMin IsNot Nothing Then
        activitiesCrit.DateFrom = crit.DateRangeMin.Value
      End If
      If crit.DateRangeMax IsNot Nothing Then
        activitiesCrit.DateToExclusive = crit.DateRangeMax.Value.AddDays(1)
      End If

      FetchActivities(cntIdList, userId, fetchNotesFromActivities, activityMode, activitiesCrit)
    End If
  End Sub

  Private Sub FetchActivities(cntIdList As HashSet(Of Guid), userId As Guid, fetchNotesFromActivities As Boolean,
                              activityMode As WellaBex.DataLayer.ActivityMode,
                              activitiesCriteria As DataLayer.ActivitiesCriteria)
    ' Appends activities owned by userId, skipping meetings, in their own StartFetch/EndFetch pair
    ' because the task fetch has already ended its own. fetchNotesFromActivities chooses full or
    ' short records for every row.
    Using dr As New SafeExclusiveDataReader(TActivities.SelectAllByOwner(userId, ActivitiesSelectMode.SkipMeetings,
                                             activityMode, activitiesCriteria))
      StartFetch()
      While dr.Read
        Dim fillRecords As FillRecordParameters =
          If(fetchNotesFromActivities, FillRecordParameters.Full, FillRecordParameters.ShortVersion)
        Dim newTask As Task = Task.GetTaskFromActivity(dr, cntIdList, fillRecords)
        Me.Add(newTask)
      End While
      EndFetch()
    End Using
  End Sub

  Friend Sub Update(contact As Contact)
    ' Saves the list under a contact parent. Deletions go first and DeletedList is emptied; then
    ' new items are inserted and dirty ones updated, and unchanged items are left alone. The
    ' Finally block makes EndFetch run even if a save throws.
    StartFetch()
    Try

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
    Finally
      EndFetch()
    End Try
  End Sub

  Private Sub IUpdateableChild_Update(contact As Contact) Implements IUpdateableChild(Of Contact).Update
    ' Interface entry point that forwards to the Contact overload.
    Me.Update(contact)
  End Sub

  Friend Sub Update(actionPlan As ActionPlan)
    ' Same save order as the Contact overload, but items are inserted and updated under an action
    ' plan parent.
    StartFetch()
    Try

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
    Finally
      EndFetch()
    End Try
  End Sub

End Class
