' Loads action plans into a read-only list, optionally keeping only completed plans and only one
' contact. Every fetch reads all action plans and then filters them in memory. The filter uses the
' contact ids the current user may see, as returned by DatabaseHelper.GetUserContactIdList. The
' completed filter builds a set of plan ids that still have an in-process task and drops those
' plans.
#Region " Imports "

Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex
Imports WellaBex.DataLayer

#End Region

''' <summary>
''' ReadOnlyCollection containing a list of ActionPlanInfo objects
''' </summary>
<Serializable()> _
Public Class ActionPlanList
    Inherits CslaReadOnlyCollection(Of ActionPlanList, ActionPlanInfo)

#Region " Constructors and factory methods "

    Private Sub New()
        ' require use of factory methods
    End Sub

    Private Sub New(ByVal list As IList(Of ActionPlanInfo))
        ' Read-only is lifted only while copying the items in, then restored.
        Me.IsReadOnly = False
        For Each item As ActionPlanInfo In list
            Me.Add(item)
        Next
        Me.IsReadOnly = True
    End Sub


    Public Shared Function GetActionPlanList() As ActionPlanList
        Return DataPortal.Fetch(Of ActionPlanList)(Nothing)
    End Function

    Public Shared Function GetCompletedActionPlanList() As ActionPlanList
        Return DataPortal.Fetch(Of ActionPlanList)(New CompletedCriteria)
    End Function

    Public Shared Function GetCompletedActionPlanListForContact(ByVal contactId As Guid) As ActionPlanList
        Return DataPortal.Fetch(Of ActionPlanList)(New CompletedContactCriteria(contactId))
    End Function
#End Region

#Region " Data Access "
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)

        ' The contacts the user may see; Nothing means no restriction, since Fetch then keeps
        ' every plan.
        Dim contactIdList = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TActionPlans.SelectAll)
            Fetch(dr, contactIdList)
        End Using

    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As CompletedCriteria)

        Dim contactIdList = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TActionPlans.SelectAll)
            Fetch(dr, contactIdList, True)
        End Using
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As CompletedContactCriteria)

        Dim contactIdList = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim forContact As New HashSet(Of Guid)
        ' The contact is kept only if the user may see it; otherwise the set stays empty and no
        ' plan passes the filter. For example, a contact missing from the user's list gives an
        ' empty result rather than an error.
        If contactIdList Is Nothing OrElse contactIdList.Contains(criteria._contactId) Then
            forContact.Add(criteria._contactId)
        End If

        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TActionPlans.SelectAll)
            Fetch(dr, forContact, True)
        End Using
    End Sub


    Private Overloads Sub Fetch(ByVal reader As SafeDataReader, ByVal cntIdList As HashSet(Of Guid), Optional ByVal completedOnly As Boolean = False)

        StartFetch()
        Dim info As ActionPlanInfo
        ' A plan is completed when none of its tasks is in process, as ActionPlan.Status tells.
        Dim openPlanIds As New HashSet(Of Guid)
        ' Tasks for all plans come grouped by plan id, and any group holding an in-process task
        ' marks that plan as open. Without completedOnly the set stays empty and excludes nothing.
        If completedOnly Then openPlanIds.UnionWith(From p In Tasks.GetTasksForActionPlans(Nothing) Where p.Value.Any(Function(t) t.Status = Task.STATUS_INPROCESS) Select p.Key)

        While reader.Read
            info = New ActionPlanInfo(reader)
            ' A row is kept when its contact passes the visibility set and its plan is not open.
            If (cntIdList Is Nothing OrElse cntIdList.Contains(info.ContactId)) AndAlso Not openPlanIds.Contains(info.Id) Then
                Me.Add(info)
            End If
        End While
        EndFetch()

    End Sub

#End Region

#Region " Nested Classes "

    <Serializable()> _
    Private Class CompletedCriteria
        Public Sub New()
            ' no init needed
        End Sub
    End Class

    Private Class CompletedContactCriteria
        Public _contactId As Guid

        Public Sub New(ByVal contactId As Guid)
            _contactId = contactId
        End Sub
    End Class

#End Region

End Class
