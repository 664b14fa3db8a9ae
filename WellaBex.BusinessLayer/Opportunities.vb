' Collects Opportunity children and provides shared helpers for reporting queries and the cached
' opportunity snapshot. The GetOpportunities factories call the CSLA DataPortal, which routes by
' criteria type to one of two DataPortal_Fetch overloads. Each overload opens its own data reader,
' passes it to the common Fetch, which keeps only rows the current user may see, and then calls
' FetchDetails. Update, for an Account or a Contact parent, first deletes removed items, then
' inserts new ones and updates dirty ones, all between StartFetch and EndFetch.
Imports WellaBex.CommonData.MetaData
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.GCF
Imports System.Linq.Enumerable
Imports WellaBex.Reporting
Imports WellaBex.DAL
Imports Csla.Data
Imports DL = WellaBex.DataLayer

<Serializable()> _
Partial Public Class Opportunities
    Inherits CslaBusinessIndexedCollection(Of Opportunities, Opportunity)
    Implements IUpdateableChild(Of Account), IUpdateableChild(Of Contact)
#Region "Temporary solution."
    ''' <summary>
    ''' check for snapshot fields consistence
    ''' </summary>
    ''' <returns>true - successfully done. false - something not consistence</returns>
    Public Shared Function ValidateCachedSnapshot() As Boolean

        ' PrepareFields must run before ValidateSnapshotFields; the Using block disposes the
        ' helper even when validation throws.
        Using s As New OpportunitiesSnapshotHelper
            s.PrepareFields()
            Return s.ValidateSnapshotFields()
        End Using

    End Function

#End Region


    ''' <summary>
    ''' Only IOpportunitySubObject arguments are looked up, by their OpportunityID; an exception
    ''' from Find is logged and turned into Nothing, the same result as for any other argument type.
    ''' </summary>
    Public Overrides Function FindObjectBySubObject(ByVal newObject As Object) As Opportunity
        If TypeOf newObject Is IOpportunitySubObject Then
            Try
                Return Me.Find(CType(newObject, IOpportunitySubObject).OpportunityID)
            Catch ex As Exception
                LogService.Log(ex, "")

            End Try
        End If
        Return Nothing
    End Function

    Public Shared Function CountAllOpportunities(ByVal date_start As Date, ByVal date_end As Date) As Integer
        Return DL.TOpportunities.CountAllOpportunities(date_start, date_end)
    End Function
    ''' <summary>
    ''' Wraps the two dates in ReportingParameters and defers to the overload below.
    ''' </summary>
    Public Shared Function GetAllOpportunities(ByVal dateMin As Date, ByVal dateMax As Date) As DataTable
        Dim queryParameters As New Reporting.ReportingParameters(dateMin, dateMax)
        Return GetAllOpportunities(queryParameters)
    End Function
    ''' <summary>
    ''' Builds the column names for the multi-type types and products fields of accounts and
    ''' contacts, gathers the custom fields of opportunities, contacts and accounts, and hands
    ''' everything to a single data-layer query that returns the report as a DataTable.
    ''' </summary>
    Public Shared Function GetAllOpportunities(ByVal queryParameters As IReportingParameters) As DataTable

        Dim accFullTypes As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim accFullProducts As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)
        Dim cntFullTypes As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim cntFullProducts As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)

        Dim result As DataTable
        Dim sfields As DatabaseFieldInfo() = OpportunitiesSnapshotHelper.GetCustomFields()
        Dim cfields As DatabaseFieldInfo() = ContactsSnapshotHelper.GetCustomFields(False)
        Dim afields As DatabaseFieldInfo() = AccountsSnapshotHelper.GetCustomFields(False)

        result = DL.TOpportunities.SelectAllOpportunities(sfields, cfields, afields, queryParameters, accFullTypes, accFullProducts, cntFullTypes, cntFullProducts)

        Return result
    End Function

    Public Shared Sub CreateCachedSnapshot()
        Using s As New OpportunitiesSnapshotHelper
            s.DoWork()
        End Using
    End Sub

    ''' <summary>
    ''' The same custom field set drives both DataPortal_Fetch overloads and the report query.
    ''' </summary>
    Public Shared Function GetOpportunitiesExtFieldNames() As DatabaseFieldInfo()
        Return OpportunitiesSnapshotHelper.GetCustomFields()
    End Function

    ''' <summary>
    ''' Adds a new object to the collection.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object

        ' Adds the new child with RaiseListChangedEvents turned off and restores the previous
        ' setting in Finally, then raises one ItemAdded itself at index Count - 1, the position of
        ' the appended item.
        Dim item As Opportunity = Opportunity.NewOpportunity
        item.MarkChild()
        Dim raiseEvents As Boolean = RaiseListChangedEvents
        RaiseListChangedEvents = False
        Try
            Me.Add(item)
        Finally
            RaiseListChangedEvents = raiseEvents
        End Try

        OnListChanged(New ListChangedEventArgs(ListChangedType.ItemAdded, Count - 1))
        Return item

    End Function


#Region "Factory methods"

    Private Shared _loading As Opportunities

    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' constant used by forms during recent population
    ''' </summary>
    Public Shared ReadOnly Property Loading() As Opportunities
        Get
            ' Built on first access as a one-item collection whose only Opportunity is titled
            ' "..loading.."; every later access returns that same shared instance.
            If _loading Is Nothing Then
                Dim oTemp(0) As Opportunity
                oTemp(0) = New Opportunity("..loading..")
                _loading = New Opportunities(oTemp, False)
            End If
            Return _loading
        End Get
    End Property

    ''' <summary>
    ''' Marks the collection as a child only when asked to, then loads the given elements through
    ''' Import.
    ''' </summary>
    Public Sub New(ByVal elements As IEnumerable(Of Opportunity), ByVal isChild As Boolean)
        If isChild Then
            Me.MarkAsChild()
        End If
        Import(elements, False)
    End Sub


    ''' <summary>
    ''' Passes Nothing as the reporting-user list, so rows read this way are not filtered by owner
    ''' hierarchy.
    ''' </summary>
    Private Sub New(ByVal dr As SafeDataReader, _
                    ByVal userAccountList As HashSet(Of Guid), _
                    ByVal userContactList As HashSet(Of Guid), _
                    ByVal extFields As DatabaseFieldInfo(), _
                    ByVal fillMode As DL.FillRecordParameters)
        ' require use of factory methods
        Me.MarkAsChild()
        Me.Fetch(dr, userAccountList, userContactList, Nothing, extFields, fillMode)
    End Sub

    Friend Shared Function NewOpportunities() As Opportunities
        Return New Opportunities()
    End Function

    ''' <summary>
    ''' DataPortal.Fetch picks the DataPortal_Fetch overload by criteria type, here the
    ''' FindOpportunityCriteria one.
    ''' </summary>
    Public Shared Function GetOpportunities(ByVal criteria As Opportunities.FindOpportunityCriteria, ByVal fillMode As DL.FillRecordParameters) As Opportunities
        Return CSLA.DataPortal.Fetch(Of Opportunities)(criteria)
    End Function
    Public Shared Function GetOpportunities(ByVal predefinedFilter As String, ByVal filterName As String, ByVal dict As Dictionary(Of String, Object), ByVal userId As Guid) As Opportunities
        Dim Criteria As New FilterUserCriteria(predefinedFilter, filterName, dict, userId)
        Return CSLA.DataPortal.Fetch(Of Opportunities)(Criteria)
    End Function
    ''' <summary>
    ''' Uses the filter name as the predefined filter, with no SQL filter and no dictionary.
    ''' </summary>
    Public Shared Function GetOpportunities(ByVal filterName As String, ByVal userId As Guid) As Opportunities
        Dim criteria As New FilterUserCriteria(filterName, userId)
        Return CSLA.DataPortal.Fetch(Of Opportunities)(criteria)
    End Function
    Friend Shared Function GetOpportunities(ByVal dr As SafeDataReader, _
                                            ByVal userAccountList As HashSet(Of Guid), _
                                            ByVal userContactList As HashSet(Of Guid), _
                                            ByVal fields As DatabaseFieldInfo(), _
                                            ByVal fillRecord As DL.FillRecordParameters) As Opportunities
        Return New Opportunities(dr, userAccountList, userContactList, fields, fillRecord)
    End Function

    ''' <summary>
    ''' Linear scan that returns the first item with the given OpportunityID, or Nothing.
    ''' </summary>
    Public Function GetItem(ByVal id As Guid) As Opportunity
        Dim result As Opportunity = Nothing
        For Each existentItem As Opportunity In Me
            If existentItem.OpportunityID = id Then
                result = existentItem
                Exit For
            End If
        Next
        Return result
    End Function


    Public Sub AddItem(ByVal item As Opportunity)
        item.MarkChild()
        ' The list is handed to the grid read-only: the helper lets the item in, as the base AddItem does.
        Using Me.GetAllowAddNewHelper()
            Me.Add(item)
        End Using
    End Sub

    ''' <summary>
    ''' Loads the ids of the accounts and contacts visible to the current user, reads rows by the
    ''' criteria's contact and title, and applies no reporting-user filter.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As FindOpportunityCriteria)
        Dim userAccountList As HashSet(Of Guid) = DL.DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim userContactList As HashSet(Of Guid) = DL.DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        Dim fillField As DL.FillRecordParameters = DL.FillRecordParameters.Full
        Dim extFields As DatabaseFieldInfo() = GetOpportunitiesExtFieldNames()

        ' The reader is disposed at End Using, before FetchDetails runs.
        Using dr As New SafeExclusiveDataReader(DL.TOpportunities.SelectAllByContact(criteria.ContactID, criteria.Title, fillField))

            Fetch(dr, userAccountList, userContactList, Nothing, extFields, fillField)
        End Using
        Me.FetchDetails()
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As FilterUserCriteria)

        Dim sfilter As String

        Dim userAccountList As HashSet(Of Guid) = DL.DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim userContactList As HashSet(Of Guid) = DL.DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        ' get the reporting list
        Dim userCriteria As HashSet(Of Guid)
        ' Guid.Empty means no restriction by reporting line; any other id is widened to the users
        ' returned by GetReportToUserIdList.
        If criteria.UserId.Equals(Guid.Empty) Then
            userCriteria = Nothing
        Else
            userCriteria = UserInfo.GetReportToUserIdList(criteria.UserId)
        End If
        Dim extFields As DatabaseFieldInfo() = GetOpportunitiesExtFieldNames()
        ' Maps the predefined filter name to a SQL condition; an unknown name yields an empty
        ' condition.
        Select Case criteria.PredefinedFilter
            Case "Active Opportunities"
                sfilter = "(SalesStages.IsWon=0 AND SalesStages.IsLost=0 AND SalesStages.IsNoDecition=0)"

                ' Rows without a sales stage also count as active, unless Dict holds a
                ' SalesStageID entry of type Guid. With Dict Nothing, for example, the condition
                ' ends with " OR Opportunities.SalesStageId IS NULL".
                If criteria.Dict Is Nothing OrElse _
                        Not criteria.Dict.ContainsKey("SalesStageID") OrElse _
                        Not TypeOf criteria.Dict.Item("SalesStageID") Is Guid Then
                    sfilter += " OR Opportunities.SalesStageId IS NULL"

                End If
            Case "Inactive Opportunities"
                sfilter = "SalesStages.IsWon=1 OR SalesStages.IsLost=1 OR SalesStages.IsNoDecition=1"
            ' Leads and Forecast share the same condition.
            Case "Leads Opportunities", "Forecast Opportunities"
                sfilter = " SalesStages.IsLead=1"
            Case "Won Opportunities"
                sfilter = "SalesStages.IsWon=1"
            Case "Lost Opportunities"
                sfilter = "SalesStages.IsLost=1"
            Case "No Decision Opportunities"
                sfilter = "SalesStages.IsNoDecition=1"
            Case Else
                sfilter = ""
        End Select

        Dim fillField As DL.FillRecordParameters = DL.FillRecordParameters.Full
        Dim dt As DL.ExclusiveDataReader = DL.TOpportunities.Query(sfilter, criteria.SqlFilter, criteria.Dict, userCriteria, fillField)

        Using dr As New SafeExclusiveDataReader(dt)
            Fetch(dr, userAccountList, userContactList, userCriteria, extFields, fillField)
        End Using
        FetchDetails()
    End Sub


    ''' <summary>
    ''' Each row starts as allowed. When accIdList is given and the row's owner is not the current
    ''' user, a row with a contact needs that contact in cntIdList (or cntIdList Nothing), and a row
    ''' without one needs its account in accIdList. When userIdList is given, PartnerOwnerID must be
    ''' in it if set, otherwise AccountOwner must be. For example, a row owned by another user with
    ''' no contact, a visible account, no partner owner and an AccountOwner outside userIdList is
    ''' dropped.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader, _
                      ByVal accIdList As HashSet(Of Guid), _
                      ByVal cntIdList As HashSet(Of Guid), _
                      ByVal userIdList As HashSet(Of Guid), _
                      ByVal extFields As DatabaseFieldInfo(), _
                      ByVal getRecord As DL.FillRecordParameters)


        Me.StartFetch()
        ' Read once, so every row is compared with the same user id.
        Dim currentUserId As Guid = ConnectionManager.UserId
        Do While dr.Read
            Dim newObj As Opportunity = Opportunity.GetOpportunity(dr, extFields, getRecord)
            Dim allowWrite As Boolean = True
            If accIdList IsNot Nothing AndAlso newObj.OwnerId <> currentUserId Then
                If newObj.ContactId <> Guid.Empty Then
                    allowWrite = (cntIdList Is Nothing OrElse cntIdList.Contains(newObj.ContactId))
                Else
                    allowWrite = accIdList.Contains(newObj.AccountId)
                End If
            End If
            If allowWrite Then
                If userIdList IsNot Nothing Then
                    If newObj.PartnerOwnerID <> Guid.Empty Then
                        If Not userIdList.Contains(newObj.PartnerOwnerID) Then
                            allowWrite = False
                        End If
                    ElseIf Not userIdList.Contains(newObj.AccountOwner) Then
                        allowWrite = False
                    End If

                End If
                If allowWrite Then
                    Add(newObj)
                    ' With TopOneOnly, reading stops after the first row that passes the checks,
                    ' not after the first row read.
                    If getRecord.TopOneOnly Then
                        Exit Do
                    End If
                End If
            End If

        Loop
        Me.EndFetch()
    End Sub
#End Region

#Region "update methods"
    ''' <summary>
    ''' Deletes run before inserts and updates; items that are neither new nor dirty are not
    ''' touched. If a delete throws, DeletedList is not cleared.
    ''' </summary>
    Friend Overloads Sub Update(ByVal account As Account)


        '  Implement the update method in the collection.
        ' Start by processing all the deleted items.
        ' Each item calls the child object's DeleteSelf 
        ' method.
        Me.StartFetch()
        Try

        For Each deleted As Opportunity In Me.DeletedList
            deleted.DeleteSelf(account)
        Next
        ' Cleared so the next save does not try to delete the same items again.
        Me.DeletedList.Clear()

        ' Loop through the list of new and updated items 
        ' calling their respective Insert or Update methods.
        For Each current As Opportunity In Me
            If current.IsNew Then
                current.Insert(account)
            ElseIf current.IsDirty Then
                current.Update(account)
            End If
        Next
        Finally
            Me.EndFetch()
        End Try

    End Sub

    ''' <summary>
    ''' Interface entry point used when the parent is an Account; it forwards to the Friend
    ''' overload.
    ''' </summary>
    Private Sub IUpdateableChildAccount_Update(ByVal account As Account) Implements IUpdateableChild(Of Account).Update
        Me.Update(account)
    End Sub


    ''' <summary>
    ''' Same order as the Account overload: deletes, then inserts of new items, then updates of
    ''' dirty items, with the Contact passed to each child.
    ''' </summary>
    Friend Overloads Sub Update(ByVal contact As Contact)


        '  Implement the update method in the collection.
        ' Start by processing all the deleted items.
        ' Each item calls the child object's DeleteSelf 
        ' method.
        Me.StartFetch()
        Try
        For Each deleted As Opportunity In Me.DeletedList
            deleted.DeleteSelf(contact)
        Next
        Me.DeletedList.Clear()

        ' Loop through the list of new and updated items 
        ' calling their respective Insert or Update methods.
        For Each current As Opportunity In Me
            If current.IsNew Then
                current.Insert(contact)
            ElseIf current.IsDirty Then
                current.Update(contact)
            End If
        Next
        Finally
            Me.EndFetch()
        End Try

    End Sub

    ''' <summary>
    ''' Interface entry point used when the parent is a Contact.
    ''' </summary>
    Private Sub IUpdateableChildContact_Update(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
        Me.Update(contact)
    End Sub

#End Region

#Region "Manipulation"
    Protected Overrides Function ToDataSource() As Object
        Return MyBase.ToDataSource()
    End Function

#End Region

#Region "Criteria"
    Partial Private Structure FilterUserCriteria
        ''' <summary>
        ''' Leaves SqlFilter and Dict as Nothing, so DataPortal_Fetch adds no SQL filter and treats
        ''' Active filtering as having no SalesStageID entry.
        ''' </summary>
        Public Sub New(ByVal filter As String, ByVal filterUserId As Guid)
            Me.New(filter, Nothing, Nothing, filterUserId)
        End Sub

        ''' <summary>
        ''' Stores the four values as they are; DataPortal_Fetch treats a Guid.Empty UserId as no
        ''' reporting-line restriction.
        ''' </summary>
        Public Sub New(ByVal predefinedFilterText As String, ByVal sqlFilterText As String, ByVal filterDict As Dictionary(Of String, Object), ByVal filterUserId As Guid)
            PredefinedFilter = predefinedFilterText
            SqlFilter = sqlFilterText
            Dict = filterDict
            UserId = filterUserId
        End Sub
    End Structure

    Partial Public Class FindOpportunityCriteria
        Public Sub New()
        End Sub
    End Class
#End Region

End Class
