' Holds a list of ActionPlan objects, either for a parent contact or for the current user's views.
' Every fetch reads plan rows and keeps only plans whose contact is in the current connection
' user's contact set, unless that set is Nothing, wrapping the additions in StartFetch and
' EndFetch. Fetch also loads all tasks for the kept plans in one call, while FetchByStatus reads
' Status, which loads tasks plan by plan. Update saves deletions, inserts and edits on behalf of a
' parent Contact.
Imports WellaBex.DataLayer
Imports System.ComponentModel
Imports Csla.Data
Imports Csla.Validation

<Serializable()> _
Public Class ActionPlans
    Inherits CslaBusinessIndexedCollection(Of ActionPlans, ActionPlan)
    Implements IDetailData, IUpdateableChild(Of Contact)

#Region " Business Methods "

#End Region
#Region " Data Access "

    Protected Overrides Function AddNewCore() As Object
        ' Creates an unattached plan for data binding; its contact is set when the parent contact
        ' saves the list.
        Dim item As ActionPlan = ActionPlan.NewActionPlan()
        Me.Add(item)
        Return item
    End Function
    Private Shared _loading As ActionPlans
    Public Shared ReadOnly Property Loading() As ActionPlans
        Get
            If _loading Is Nothing Then
                ' Built once and shared by all callers: a list holding a single placeholder plan
                ' whose toString is "..loading..", with IsLoading set to true.
                _loading = New ActionPlans(New ActionPlan() {New ActionPlan("..loading..")}, False)
                _loading._isLoading = True
            End If
            Return _loading
        End Get
    End Property
    Public Shared Function NewActionPlans() As ActionPlans
        Return New ActionPlans(New ActionPlan() {}, False)
    End Function
    'called from the list infrastructure
    Friend Shared Function GetActionPlans(ByVal dr As SafeDataReader, ByVal userContactList As HashSet(Of Guid)) As ActionPlans
        Return New ActionPlans(dr, userContactList)
    End Function
    Public Shared Function GetActionPlans() As ActionPlans
        Return New ActionPlans(ConnectionManager.UserId)
    End Function
    Public Shared Function GetActionPlans(ByVal userId As Guid) As ActionPlans
        Return New ActionPlans(userId)
    End Function
    Public Shared Function GetInProcessActionPlans() As ActionPlans
        Return New ActionPlans(ConnectionManager.UserId, "In Process")
    End Function
    Public Shared Function GetCompletedActionPlans(ByVal userId As Guid) As ActionPlans
        Return New ActionPlans(userId, "Completed")
    End Function

#Region " Constructors "

    Private Sub New(ByVal dr As SafeDataReader, ByVal userContactList As HashSet(Of Guid))
        'pass SafeDataReader for faster performance
        'so that fetch is not done via slow data table
        MarkAsChild()
        Fetch(dr, userContactList)
    End Sub

    Private Sub New()
        'prevents direct creation of a new list
        FetchAll()
    End Sub
    Private Sub New(ByVal userId As Guid)
        FetchAll(userId)
    End Sub
    Public Sub New(ByVal elements As IEnumerable(Of ActionPlan), ByVal isChild As Boolean)
        If isChild Then MarkAsChild()
        Import(elements, False)
    End Sub
    Dim _isLoading As Boolean
    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

#End Region
    Private Sub New(ByVal userId As Guid, ByVal status As String)
        FetchByStatus(userId, status)
    End Sub
    Public Overloads Sub AddItem(ByVal item As ActionPlan)
        ' The plan is marked as a child before it joins the list.
        item.MarkChild()
        MyBase.AddItem(item)
    End Sub

    Private Sub Fetch(ByVal dr As SafeDataReader, ByVal cntIdList As HashSet(Of Guid))
        StartFetch()
        ' Collects the ids of kept plans only, so the task lookup covers exactly the plans in the
        ' list.
        Dim actionPlanIds As New HashSet(Of Guid)
        While dr.Read()
            Dim plan As ActionPlan = ActionPlan.GetActionPlan(dr)
            ' A Nothing set means no contact filter. For example, with rows for contacts A, B and
            ' C and a set holding A and C, two plans are kept.
            If cntIdList Is Nothing OrElse cntIdList.Contains(plan.ContactId) Then
                Add(plan)
                actionPlanIds.Add(plan.ActionPlanId)
            End If
        End While
        ' One lookup returns tasks grouped by plan id. Plans with no entry get a Tasks built from
        ' Nothing rather than staying unloaded, so reading ActionPlanTasks later doesn't query
        ' again.
        Dim planTasks As Dictionary(Of Guid, List(Of Task)) = Tasks.GetTasksForActionPlans(actionPlanIds)
        For Each plan As ActionPlan In Me
            If Not planTasks.ContainsKey(plan.Id) Then
                plan._actionPlanTasks = New Tasks(Nothing)
            Else
                plan._actionPlanTasks = New Tasks(planTasks(plan.Id))
            End If
        Next
        EndFetch()
    End Sub
    Private Sub FetchAll()
        Dim cntIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Using safeReader = New SafeExclusiveDataReader(TActionPlans.SelectAll())
            Fetch(safeReader, cntIdList)
        End Using
    End Sub
    Private Sub FetchAll(ByVal userId As Guid)
        ' Rows are selected for the given user, while the contact filter comes from the current
        ' connection's user.
        Dim cntIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Using safeReader = New SafeExclusiveDataReader(TActionPlans.SelectAll(userId))
            Fetch(safeReader, cntIdList)
        End Using
    End Sub

    ''' <summary>
    ''' The contact filter comes from the current connection's user. Reading Status loads each plan's tasks one plan at a time.
    ''' </summary>
    Private Sub FetchByStatus(ByVal userId As Guid, ByVal status As String)
        Dim cntIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        StartFetch()
        Dim all As New List(Of ActionPlan)()
        ' All rows are buffered and the reader is closed before Status is read, because Status
        ' loads each plan's tasks with its own query.
        Using safeReader = New SafeExclusiveDataReader(TActionPlans.SelectAll(userId))
            While safeReader.Read()
                all.Add(ActionPlan.GetActionPlan(safeReader))
            End While
        End Using
        For Each plan As ActionPlan In all
            ' Matching is an exact string comparison against the derived status, so only "In
            ' Process" or "Completed" can ever match.
            If (cntIdList Is Nothing OrElse cntIdList.Contains(plan.ContactId)) AndAlso plan.Status = status Then
                Add(plan)
            End If
        Next
        EndFetch()
    End Sub

    Friend Overloads Sub Update(ByVal contact As Contact)
        StartFetch()
        Try
        Dim child As ActionPlan
        ' Deleted plans are removed first, and the deleted list is then cleared so later saves
        ' don't repeat those deletes.
        For Each child In DeletedList
            child.DeleteSelf()
        Next
        DeletedList.Clear()
        For Each child In Me
            ' New plans are inserted, and existing ones are saved only when dirty; both paths
            ' assign the parent contact's id.
            If child.IsNew Then
                child.Insert(contact)
            Else
                If child.IsDirty Then
                    child.Update(contact)
                End If
            End If
        Next
        Finally
            ' EndFetch runs even when a save throws, keeping it paired with StartFetch.
            EndFetch()
        End Try
    End Sub
    Private Sub IUpdateableChild_Update(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
        Update(contact)
    End Sub

#End Region

End Class
