Imports Csla.Data
Imports Csla
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.DAL
Imports WellaBex.Reporting


<Serializable()> Partial Public Class Opportunities
    Inherits CslaBusinessIndexedCollection(Of Opportunities, Opportunity)
    Implements IUpdateableChild(Of Account), IUpdateableChild(Of Contact)

#Region "Business Methods"
    Public Shared Function ValidateCachedSnapshot() As Boolean
        Using helper As New OpportunitiesSnapshotHelper
            helper.PrepareFields()
            Return helper.ValidateSnapshotFields
        End Using
    End Function
    Public Overrides Function FindObjectBySubObject(newObject As Object) As Opportunity

        ' Objects that are not opportunity sub-objects, and lookups that throw, both give
        ' Nothing. The exception is only logged.
        If (TypeOf newObject Is IOpportunitySubObject) Then
            Try
                Return Find(CType(newObject, IOpportunitySubObject).OpportunityID)
            Catch ex As Exception
                WellaBex.GCF.LogService.Log(ex, "")
            End Try
        End If

        Return Nothing
    End Function
#End Region

#Region "Authorization Rules"


#End Region

#Region "Factory Methods"
    Public Shared Function CountAllOpportunities(date_start As DateTime, date_end As DateTime) As Integer
        Return TOpportunities.CountAllOpportunities(date_start, date_end)
    End Function

    Public Shared Function GetAllOpportunities(dateMin As Date, dateMax As Date) As DataTable
        Dim params = New ReportingParameters(dateMin, dateMax)
        Return GetAllOpportunities(params)
    End Function

    Public Shared Function GetAllOpportunities(queryParameters As IReportingParameters) As DataTable
        Dim typeFieldName = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim productsFieldName = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)
        Dim contactsTypeFieldName = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim contactsProductsFieldName = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)
        Return TOpportunities.SelectAllOpportunities(OpportunitiesSnapshotHelper.GetCustomFields,
                                                     ContactsSnapshotHelper.GetCustomFields(False),
                                                     AccountsSnapshotHelper.GetCustomFields(False),
                                                     queryParameters,
                                                     typeFieldName,
                                                     productsFieldName,
                                                     contactsTypeFieldName,
                                                     contactsProductsFieldName)
    End Function

    Public Shared Sub CreateCachedSnapshot()
        Using helper As New OpportunitiesSnapshotHelper
            helper.DoWork()
        End Using
    End Sub

    Public Shared Function GetOpportunitiesExtFieldNames() As DatabaseFieldInfo()
        Return OpportunitiesSnapshotHelper.GetCustomFields
    End Function

    Protected Overrides Function AddNewCore() As Object
        Dim childObj As Opportunity = Opportunity.NewOpportunity
        ' Marked as child so it is saved through its parent account or contact and not on its
        ' own.
        childObj.MarkChild()
        Me.Add(childObj)
        ' The ItemAdded event carries the index of the row just appended (Count - 1) so bound
        ' lists can show it.
        MyBase.OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, Me.Count - 1))
        Return (childObj)
    End Function

    Private Sub New()
        ' require use of factory methods
    End Sub

    Private Sub New(arg As OpportunitiesCriteria)
        FetchOpps(arg)
    End Sub

    Public Shared Function GetOpps(dtFrom As Date?, dtTo As Date?) As Opportunities
        Return New Opportunities(New OpportunitiesCriteria With {.DateFrom = dtFrom, .DateToExclusive = dtTo})
    End Function

    ''' <summary>
    ''' No reporting-line list is used here. FetchDetails is not called either, unlike the
    ''' DataPortal fetches.
    ''' </summary>
    Private Sub FetchOpps(arg As OpportunitiesCriteria?)
        Dim accountIdList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim contactIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim extFields = GetOpportunitiesExtFieldNames()
        Dim reportToUserList As HashSet(Of Guid) = Nothing
        Using dr = New SafeExclusiveDataReader(TOpportunities.SelectOpps(arg))
            Fetch(dr, accountIdList, contactIdList, reportToUserList, extFields)
        End Using
    End Sub


    <NonSerialized>
    Private Shared _loading As Opportunities
    ''' <summary>
    ''' gets dummy "Loading" list and starts async loading of real data
    ''' </summary>
    Public Shared ReadOnly Property Loading As Opportunities
        Get
            ' Built once on first use and then shared. It holds a single placeholder item and
            ' is not marked as a child.
            If _loading Is Nothing Then
                _loading = New Opportunities(New Opportunity() {New Opportunity("..loading..")}, False)
            End If
            Return _loading
        End Get
    End Property

    Public Sub New(elements As IEnumerable(Of Opportunity), isChild As Boolean)
        If (isChild) Then MarkAsChild()
        Import(elements, False)
    End Sub

    ''' <summary>
    ''' Lists built from a parent's reader are always child lists, with no reporting-line
    ''' filter.
    ''' </summary>
    Private Sub New(dr As SafeDataReader, userAccountList As HashSet(Of Guid), userContactList As HashSet(Of Guid), extFields As WellaBex.DAL.DatabaseFieldInfo())
        MarkAsChild()
        Fetch(dr, userAccountList, userContactList, Nothing, extFields)
    End Sub
#Region "Factory metyhods"
    Friend Shared Function NewOpportunities() As Opportunities
        Return New Opportunities()
    End Function

    Public Shared Function GetOpportunities(criteria As FindOpportunityCriteria) As Opportunities
        Return DataPortal.Fetch(Of Opportunities)(criteria)
    End Function

    Public Shared Function GetOpportunities(predefinedFilter As String, filterName As String, dict As Dictionary(Of String, Object), userId As Guid) As Opportunities
        Dim criteria As New FilterUserCriteria(predefinedFilter, filterName, dict, userId)
        Return DataPortal.Fetch(Of Opportunities)(criteria)
    End Function

    Public Shared Function GetOpportunities(filterName As String, userId As Guid) As Opportunities
        Dim criteria As New FilterUserCriteria(filterName, userId)
        Return DataPortal.Fetch(Of Opportunities)(criteria)
    End Function

    Friend Shared Function GetOpportunities(dr As SafeDataReader, userAccountList As HashSet(Of Guid), userContactList As HashSet(Of Guid), fields As DatabaseFieldInfo()) As Opportunities
        Return New Opportunities(dr, userAccountList, userContactList, fields)
    End Function
#End Region

    <Serializable()> _
    Public Class FindOpportunityCriteria
        Public Property ContactID As Guid?
        Public Property Title As String
        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Linear scan that returns the first match, or Nothing when the id is absent.
    ''' </summary>
    Public Function GetItem(id As Guid) As Opportunity
        Dim child As Opportunity = Nothing
        For Each si As Opportunity In Me
            If si.OpportunityID = id Then
                child = si
                Exit For
            End If
        Next
        Return child
    End Function

    Public Sub AddItem(ByVal item As Opportunity)
        item.MarkChild()
        Me.Add(item)
    End Sub

    Private Structure FilterUserCriteria
        Public PredefinedFilter As String
        Public SqlFilter As String
        Public UserId As Guid
        Public Dict As Dictionary(Of String, Object)
        ''' <summary>
        ''' The single-name overload stores the name as PredefinedFilter, with no SQL text and
        ''' no dictionary.
        ''' </summary>
        Public Sub New(filter As String, filterUserId As Guid)
            Me.New(filter, Nothing, Nothing, filterUserId)
        End Sub
        Public Sub New(predefinedFilterName As String, sqlFilterText As String, filterDict As Dictionary(Of String, Object), filterUserId As Guid)
            Me.PredefinedFilter = predefinedFilterName
            Me.SqlFilter = sqlFilterText
            Me.Dict = filterDict
            Me.UserId = filterUserId
        End Sub
    End Structure
    Private Overloads Sub DataPortal_Fetch(criteria As FindOpportunityCriteria)
        Dim accountIdList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim contactIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim extFields = Opportunities.GetOpportunitiesExtFieldNames

        Using dr = New SafeExclusiveDataReader(TOpportunities.SelectAllByContact(criteria.ContactID, criteria.Title))
            Fetch(dr, accountIdList, contactIdList, Nothing, extFields)
        End Using
        FetchDetails()

    End Sub
    Private Overloads Sub DataPortal_Fetch(criteria As FilterUserCriteria)
        Dim accountIdList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim contactIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim reportToUserList As HashSet(Of Guid)
        ' An empty user id turns off the reporting-line restriction, both in the query and in
        ' the row filter below.
        If (criteria.UserId.Equals(Guid.Empty)) Then
            reportToUserList = Nothing
        Else
            reportToUserList = UserInfo.GetReportToUserIdList(criteria.UserId)
        End If
        Dim extFields = Opportunities.GetOpportunitiesExtFieldNames()

        Dim filter As String

        Select Case criteria.PredefinedFilter
            Case "Active Opportunities"
                filter = "(SalesStages.IsWon=0 AND SalesStages.IsLost=0 AND SalesStages.IsNoDecition=0)"
                ' Rows with no sales stage are added to the active set only when the caller
                ' did not ask for a specific SalesStageID Guid. The first condition is
                ' parenthesised so this OR applies to the whole stage test.
                If criteria.Dict Is Nothing OrElse
                 (Not criteria.Dict.ContainsKey("SalesStageID")) OrElse
                 (Not TypeOf criteria.Dict.Item("SalesStageID") Is Guid) Then
                    filter = filter + " OR Opportunities.SalesStageId IS NULL"
                End If
            Case "Inactive Opportunities"
                filter = "SalesStages.IsWon=1 OR SalesStages.IsLost=1 OR SalesStages.IsNoDecition=1"

            ' Leads and Forecast use the same stage condition.
            Case "Leads Opportunities", "Forecast Opportunities"
                filter = " SalesStages.IsLead=1"
            Case "Won Opportunities"
                filter = "SalesStages.IsWon=1"
            Case "Lost Opportunities"
                filter = "SalesStages.IsLost=1"
            Case "No Decision Opportunities"
                filter = "SalesStages.IsNoDecition=1"
            ' Unknown or Nothing filter names pass an empty predefined filter, so only
            ' SqlFilter, Dict and the reporting list narrow the query.
            Case Else
                filter = ""
        End Select

        Dim res As ExclusiveDataReader = TOpportunities.Query(filter, criteria.SqlFilter, criteria.Dict, reportToUserList)
        Using dr = New SafeExclusiveDataReader(res)
            Fetch(dr, accountIdList, contactIdList, reportToUserList, extFields)
        End Using
        FetchDetails()
    End Sub

    ''' <summary>
    ''' Visibility filter. A row is kept when no account list was loaded or the current user
    ''' owns it. Otherwise it is judged by its contact or account, and then by the
    ''' reporting-line list when one is given.
    ''' </summary>
    Private Overloads Sub Fetch(dr As SafeDataReader, accIdList As HashSet(Of Guid), cntIdList As HashSet(Of Guid), userIdList As HashSet(Of Guid), extFields As WellaBex.DAL.DatabaseFieldInfo())
        Me.StartFetch()
        Dim currentUserId As Guid = ConnectionManager.UserId
        While dr.Read
            Dim item As Opportunity = Opportunity.GetOpportunity(dr, extFields)
            Dim s As Boolean
            If accIdList Is Nothing OrElse item.OwnerId = currentUserId Then
                s = True
            ElseIf item.ContactId <> Nothing Then
                ' When no contact list was loaded, every row that has a contact passes this
                ' step.
                s = (If(cntIdList IsNot Nothing AndAlso Not cntIdList.Contains(item.ContactId), 0, 1) <> 0)
            Else
                s = accIdList.Contains(item.ContactId)
            End If
            If s Then
                ' A null userIdList means no reporting-line restriction. When it is set, the
                ' partner owner decides visibility if there is one. Otherwise the account
                ' owner does.
                If userIdList IsNot Nothing Then
                    ' Comparing a Guid with Nothing compares it with Guid.Empty, so "no
                    ' partner owner" means an empty Guid.
                    If item.PartnerOwnerID <> Nothing Then
                        If Not userIdList.Contains(item.PartnerOwnerID) Then
                            s = False
                        End If
                    Else
                        If Not userIdList.Contains(item.AccountOwner) Then
                            s = False
                        End If
                    End If
                End If
                If s Then
                    Me.Add(item)
                End If
            End If
        End While
        Me.EndFetch()
    End Sub

    Friend Overloads Sub Update(account As Account)
        ' StartFetch and EndFetch must stay paired around the save loop.
        StartFetch()

        'Delete child items
        For Each item As Opportunity In Me.DeletedList
            item.DeleteSelf(account)
        Next
        ' Clearing the deleted list after the deletes keeps a second save from deleting the
        ' same rows again.
        Me.DeletedList.Clear()

        'Insert/Updatechild items
        For Each child As Opportunity In Me
            ' IsNew is tested first, so a new item is always inserted even though it is also
            ' dirty. Unchanged existing items are skipped.
            If child.IsNew = True Then
                child.Insert(account)
            ElseIf child.IsDirty = True Then
                child.Update(account)
            End If
        Next

        EndFetch()
    End Sub

    Private Sub IUpdateableChildAccount_Update(account As Account) Implements IUpdateableChild(Of Account).Update
        Me.Update(account)
    End Sub

    Friend Overloads Sub Update(contact As Contact)
        StartFetch()

        'Delete child items
        For Each item As Opportunity In Me.DeletedList
            item.DeleteSelf(contact)
        Next
        ' Clearing the deleted list after the deletes keeps a second save from deleting the
        ' same rows again.
        Me.DeletedList.Clear()

        'Insert/Updatechild items
        For Each child As Opportunity In Me
            ' IsNew is tested first, so new items are inserted and unchanged existing items
            ' are skipped.
            If child.IsNew = True Then
                child.Insert(contact)
            ElseIf child.IsDirty = True Then
                child.Update(contact)
            End If
        Next

        EndFetch()
    End Sub

    Private Sub IUpdateableChildContact_Update(contact As Contact) Implements IUpdateableChild(Of Contact).Update
        Me.Update(contact)
    End Sub


#End Region

    Protected Overrides Function ToDataSource() As Object

        Return MyBase.ToDataSource
    End Function
End Class
