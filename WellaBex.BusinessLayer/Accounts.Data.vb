' Loads and saves the Accounts collection through the data portal. There are three fetch entry
' points: every account the current user may see, an AccountListCrit id/lead list, or an advanced
' search. Each one narrows the ids to the user's visible set from
' DatabaseHelper.GetUserAccountIdList and opens a reader. The shared Fetch then builds, filters,
' de-duplicates, optionally sorts and adds Account objects between StartFetch and EndFetch.
' FetchAllDetails then loads details and links sub-accounts. CompleteGridFetch separately attaches
' branches, types, products and option data to accounts already in the list, grouping whole-table
' reads by account id.
Imports Csla.Data
Imports WellaBex.DAL
Imports WellaBex.DataLayer
Imports System.Text
Imports WellaBex.Integration.OutlookSync
Imports WellaBex.Reporting
Imports WellaBex.CommonData

Partial Public Class Accounts

#Region "Data access"
  ''' <summary>
  ''' Untyped-criteria fetch, reached when the caller passes Nothing. It keeps the user's visible
  ''' accounts, and FetchAllDetails(False) reports that no filter was requested.
  ''' </summary>
  Private Sub DataPortal_Fetch(ByVal criteria As Object)
    ' When this list is Nothing, the crit built below has neither IdList nor LeadList, so Fetch
    ' keeps every row the reader returns.
    Dim accountList As System.Collections.Generic.HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
    Dim fields As DatabaseFieldInfo() = Accounts.GetAccountExtFieldNames
    Using dr As New SafeExclusiveDataReader(TAccounts.SelectAll(accountList, Nothing))
      Fetch(dr, New AccountListCrit With {.IdList = accountList}, Nothing, Nothing, fields)
    End Using
    FetchAllDetails(False)
  End Sub

  ''' <summary>
  ''' Returns a reporting DataTable, not Account objects: custom fields plus the type and product
  ''' columns, whose names come from the snapshot helper's transform of the multi-value property
  ''' ids.
  ''' </summary>
  Public Shared Function GetAllAccounts(ByVal queryParameters As IReportingParameters) As System.Data.DataTable
    Dim typeFields As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
    Dim productFields As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)
    Return TAccounts.SelectAllAccounts(AccountsSnapshotHelper.GetCustomFields(False), typeFields, productFields, queryParameters)
  End Function

  ''' <summary>
  ''' Fetch for an explicit id/lead list: the requested ids are cut down to those the user may see,
  ''' and then the list is read.
  ''' </summary>
  Private Sub DataPortal_Fetch(ByVal crit As AccountListCrit)
    Dim accountList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)

    ' A Nothing user list means no per-user restriction, so crit is used exactly as passed.
    If Not accountList Is Nothing Then
      If crit.IdList IsNot Nothing Then
        ' Ids to drop are collected first because removing from crit.IdList while enumerating it
        ' would break the loop. Example: IdList {A,B,C} with visible {A,C} becomes {A,C}. The
        ' caller's set is changed in place.
        Dim extra As New List(Of Guid)
        For Each ID In crit.IdList
          If Not accountList.Contains(ID) Then
            extra.Add(ID)
          End If
        Next
        For Each ID In extra
          crit.IdList.Remove(ID)
        Next
      Else
        ' With no requested ids, the whole visible set becomes the filter, so the result equals
        ' the parameterless fetch.
        crit.IdList = accountList
      End If
    End If

    Dim fields As DatabaseFieldInfo() = Accounts.GetAccountExtFieldNames
    Using dr As New SafeExclusiveDataReader(TAccounts.SelectAll(crit.IdList, crit.LeadList))
      Fetch(dr, crit, Nothing, Nothing, fields)
    End Using

    ' IsEmptyCritList is true only when both IdList and LeadList are empty, so any requested
    ' filter passes True.
    FetchAllDetails(Not crit.IsEmptyCritList)
  End Sub

  ''' <summary>
  ''' Advanced search: builds extra SQL condition text for types, products, leads and sharing. It
  ''' also builds an id set from detail-field matches and full-text hits, intersects that set with
  ''' the user's visible ids, and runs TAccounts.FindAccounts with the search values.
  ''' </summary>
  Private Sub DataPortal_Fetch(ByVal criteria As AdvancedFindCriteria)
    Dim conditions As New StringBuilder
    'Apply types (multitype)
    If criteria.Types IsNot Nothing AndAlso criteria.Types.Any Then
      Dim typeIds As String = String.Empty
      For Each id As Guid In criteria.Types
        ' Each id is prefixed with "','" and Substring(3) drops the first separator. For ids
        ' g1,g2: "','g1','g2" becomes "g1','g2", which the surrounding quotes turn into 'g1','g2'.
        typeIds &= "','" & id.ToString
      Next
      conditions.Append(" (Accounts.AccountId IN (SELECT AccountId FROM AccountAccountTypes WHERE (AccountTypeId IN ('" & typeIds.Substring(3) & "'))))")
    End If
    'Apply products (multitype)
    If criteria.Products IsNot Nothing AndAlso criteria.Products.Any Then
      Dim productIds As String = String.Empty
      For Each id As Guid In criteria.Products
        productIds &= "','" & id.ToString
      Next
      ' Conditions are joined with AND only when an earlier one exists, so the text never starts
      ' with AND.
      If conditions.Length > 0 Then conditions.Append(" AND ")
      conditions.Append(" (Accounts.AccountId IN (SELECT AccountId FROM AccountAccountProducts WHERE (AccountProductId IN ('" & productIds.Substring(3) & "'))))")
    End If

    Dim CurrentAccount As TAccounts
    Dim idByDetails As HashSet(Of Guid)
    ' SearchAccount must be set, because it is dereferenced here. Only a non-empty search account
    ' fills a TAccounts with its values and resolves detail-field matches into an id set.
    If Not criteria.SearchAccount.IsEmpty Then
      CurrentAccount = New TAccounts()
      criteria.SearchAccount.Info.FillParameters(CurrentAccount)
      criteria.Descriptors = GlobalCache.Instance.GetAccountDetailFieldList
      idByDetails = criteria.GetCriteriaByDetails("AccountDetailData", "AccountDetailFieldId", "AccountID")
    Else
      CurrentAccount = Nothing
      idByDetails = Nothing
    End If
    'Apply full text filter
    If criteria.AccountIds IsNot Nothing Then
      ' Full-text ids either seed the set or, when detail matches exist, keep only ids found by
      ' both. Example: details {A,B}, text {B,C} gives {B}.
      If idByDetails Is Nothing Then
        idByDetails = New HashSet(Of Guid)(criteria.AccountIds)
      Else
        idByDetails.RemoveWhere(Function(x) Not criteria.AccountIds.Contains(x))
      End If
    End If

    If Not criteria.LeadIds Is Nothing AndAlso criteria.LeadIds.Count > 0 Then
      Dim whereLead As String = ""
      DatabaseHelper.AppendWhereIDs(whereLead, "LeadId", criteria.LeadIds)
      ' AppendWhereIDs may leave whereLead empty, in which case no lead condition is added.
      If whereLead.Length > 0 Then
        If conditions.Length > 0 Then conditions.Append(" AND ")
        conditions.Append(" AccountId in (Select AccountId from Contacts where " & whereLead & ")")
      End If
    End If

    'Apply current user security
    Dim accountList As System.Collections.Generic.HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
    ' The search id set is narrowed to the user's visible ids and replaces accountList.
    ' crit.IdList therefore holds the intersection, and Fetch re-checks each row against it. A
    ' Nothing user list leaves the search set unchanged.
    If idByDetails IsNot Nothing Then
      If accountList IsNot Nothing Then
        idByDetails.IntersectWith(accountList)
      End If
      accountList = idByDetails
    End If

    Dim sortOrder As AccountSortOrder = CType(criteria.SortOrder, AccountSortOrder)
    ' Without a caller sort order, results are sorted by name ascending.
    If sortOrder Is Nothing Then
      sortOrder = New AccountSortOrder
      sortOrder.Add(AccountField.Name, FieldSortMode.Ascending)
    End If

    Dim fields As DatabaseFieldInfo() = Accounts.GetAccountExtFieldNames
    Dim crit As New AccountListCrit
    crit.IdList = accountList
    'Apply command permissions
    If criteria.SearchAccount.Info.IsShared Then
      If conditions.Length > 0 Then conditions.Append(" AND ")
      conditions.Append("Accounts.IsPrivate=1")

      If Not criteria.SearchAccount.SharedWith Is Nothing Then
        Dim Found As Boolean = False
        For Each arg In criteria.SearchAccount.SharedWith.Value.ResolvePermissions
          ' %ENABLED% is filled twice from the same template: with 1 for the Exists test and with
          ' 2 for the Not Exists test.
          Dim cmdID As String = "(select * from ObjectPermissions as OP where OP.ObjectID=Accounts.AccountID And  OP.UserID='{0}' And OP.PermissionID='{1}' And (OP.ArgumentID='{2}' Or OP.ArgumentID='{3}') And OP.Enabled=%ENABLED%)"
          cmdID = String.Format(cmdID, arg.UserId, ObjectTypeID.AccountID, arg.ArgumentId, Guid.Empty)
          conditions.AppendFormat(" And Exists {0} And Not Exists {1}", cmdID.Replace("%ENABLED%", "1"), cmdID.Replace("%ENABLED%", "2"))
          Found = True
        Next
        ' When SharedWith resolves to no permissions, the account must instead have no enabled
        ' permission row for the account object type at all.
        If Not Found Then conditions.AppendFormat(" And not exists (select * from ObjectPermissions as OP where OP.ObjectID=Accounts.AccountID and OP.PermissionID='{0}' and OP.Enabled=1)", ObjectTypeID.AccountID)

      End If
    End If

    ' idByDetails goes to the query as a filter and is also held in crit.IdList, so rows outside
    ' it are dropped again in Fetch.
    Using dr As New SafeExclusiveDataReader(TAccounts.FindAccounts(CurrentAccount, criteria.SearchText, criteria.City, criteria.State, criteria.Address1, criteria.Address2, criteria.ZipCode, conditions.ToString, idByDetails))
      Fetch(dr, crit, criteria.AsyncOpHost, sortOrder, fields)
    End Using

    FetchAllDetails(True)
  End Sub


  ''' <summary>
  ''' Common reader loop. Invalid records are skipped and only the first row of each AccountId is
  ''' considered. A row is kept when there is no crit, when both lists are absent, when its id is in
  ''' IdList, or when its non-empty LeadID is in LeadList. Example: IdList {A} and LeadList {L} keep
  ''' account B with lead L and drop account C without a lead.
  ''' </summary>
  Private Overloads Sub Fetch(ByVal dr As SafeExclusiveDataReader, ByVal crit As AccountListCrit, ByVal asyncHost As IAsyncOpHost, ByVal sortOrder As AccountSortOrder, ByVal extFields As DatabaseFieldInfo())

    StartFetch()
    Dim idSet As New HashSet(Of Guid)
    Dim list As New ArrayList
    Dim cnt As Integer = 0
    Do While dr.Read
      cnt += 1
      If Not asyncHost Is Nothing AndAlso asyncHost.IsNeedToCancelBatch Then Exit Do
      If dr.IsValidRecord Then
        Dim account As Account = Account.GetAccount(dr, extFields)
        Dim Id As Guid = account.AccountId
        If Not idSet.Contains(Id) Then
          Dim add As Boolean
          If crit Is Nothing Then
            add = True
          ElseIf crit.IdList Is Nothing AndAlso crit.LeadList Is Nothing Then
            add = True
          ElseIf Not crit.IdList Is Nothing AndAlso crit.IdList.Contains(Id) Then
            add = True
          ElseIf account.LeadID <> Guid.Empty AndAlso Not crit.LeadList Is Nothing AndAlso crit.LeadList.Contains(account.LeadID) Then
            add = True
          Else
            add = False
          End If
          If add Then
            list.Add(account)
          End If
          ' The id is recorded even when rejected, so later duplicate rows of that account are not
          ' evaluated again.
          idSet.Add(Id)
        End If
      End If
    Loop

    ' Cancellation is checked again before sorting, before adding and before EndFetch, so a batch
    ' cancelled at any point skips the stages after that point.
    If asyncHost Is Nothing OrElse Not asyncHost.IsNeedToCancelBatch Then
      If Not sortOrder Is Nothing Then
        list.Sort(sortOrder.CreateComparer(GetType(Account)))
      End If
    End If
    If asyncHost Is Nothing OrElse Not asyncHost.IsNeedToCancelBatch Then
      For Each account As Object In list
        Me.Add(CType(account, Account))
      Next
    End If
    If asyncHost Is Nothing OrElse Not asyncHost.IsNeedToCancelBatch Then
      EndFetch()
    End If
  End Sub


  ''' <summary>
  ''' Saves child accounts: deletions first, then the deleted list is cleared, then new items are
  ''' inserted and dirty items updated. EndFetch in Finally pairs with StartFetch even when a save
  ''' throws.
  ''' </summary>
  Friend Sub Update(ByVal account As Account)
    StartFetch()
    Try
    For Each deletedItem In Me.DeletedList
      deletedItem.DeleteSelf(account)
    Next
    Me.DeletedList.Clear()
    For Each item As Account In Me
      If item.IsNew Then
        item.Insert(account)
      ElseIf item.IsDirty Then
        item.Update(account)
      End If
    Next
    Finally
      EndFetch()
    End Try
  End Sub

  ''' <summary>
  ''' Groups accounts by ParentId, then gives each account the group whose key is its own AccountId,
  ''' or an empty array. Example: A (top), B and C with parent A give A subs {B,C}, and B and C get
  ''' none. Only accounts in this collection are linked.
  ''' </summary>
  Private Sub FetchSubAccounts()
    Dim collection As Accounts = Me
    Dim parentCollection As New Dictionary(Of Guid, List(Of Account))
    For Each account As Account In collection
      Dim key As Guid = account.ParentId
      Dim list As List(Of Account)
      If Not parentCollection.ContainsKey(key) Then
        list = New List(Of Account)()
        parentCollection.Add(key, list)
      Else
        list = parentCollection(key)
      End If
      list.Add(account)
    Next

    For Each account As Account In collection
      Dim finalResult As IEnumerable(Of Account)
      If parentCollection.ContainsKey(account.AccountId) Then
        finalResult = parentCollection(account.AccountId)
      Else
        finalResult = New Account() {}
      End If
      account.SetSubs(account, finalResult)
    Next

  End Sub

  ''' <summary>
  ''' Details are fetched before sub-accounts are linked. The flag passes through to FetchDetails.
  ''' </summary>
  Private Sub FetchAllDetails(ByVal expectAnyFilter As Boolean)
    FetchDetails(expectAnyFilter)
    FetchSubAccounts()
  End Sub
#End Region

#Region " Reader "

  ''' <summary>
  ''' Reads all branches, type links, product links and option data in full, groups each by account
  ''' id, and assigns them to every account in this list. Branches are set only when an account has
  ''' none yet. Types, products and option data are replaced on every call, with empty lists for
  ''' accounts that have no rows.
  ''' </summary>
  Public Sub CompleteGridFetch(ByVal gridId As Type) Implements WellaBex.BusinessLayer.IGridCompleteFetch.CompleteGridFetch
    Dim branchesDictionary As Dictionary(Of Guid, List(Of Branch))
    branchesDictionary = New Dictionary(Of Guid, List(Of Branch))
    Dim FillParameters As FillRecordParameters = FillRecordParameters.Full
    Using dr As New SafeExclusiveDataReader(TBranches.SelectAll)
      While dr.Read
        Dim branch As Branch = Branch.GetBranch(dr, FillParameters)
        Dim accountID As Guid = branch.AccountId
        If branchesDictionary.ContainsKey(accountID) Then
          branchesDictionary(accountID).Add(branch)
        Else
          Dim list As New List(Of Branch)
          list.Add(branch)
          branchesDictionary.Add(accountID, list)
        End If
      End While
    End Using

    Dim actlTypes As New Dictionary(Of Guid, List(Of AccountTypeInfo))
    Dim actlProducts As New Dictionary(Of Guid, List(Of AccountProductInfo))
    Dim actData As New Dictionary(Of Guid, List(Of AccountOptionData))
    ' Link rows are resolved through the cached type and product lists. A link whose id is not in
    ' the cache is dropped by CompleteFetch.
    Dim types As Dictionary(Of Guid, AccountTypeInfo) = GlobalCache.Instance.GetAccountTypeList.ToDictionary(Function(a) a.AccountTypeId)
    Using dr As New SafeExclusiveDataReader(TAccountTypes.SelectAccountTypeIDWithAccountID)
      Me.CompleteFetch(Of AccountTypeInfo)(dr, types, actlTypes)
    End Using

    Dim products As Dictionary(Of Guid, AccountProductInfo) = GlobalCache.Instance.GetAccountProductList.ToDictionary(Function(a) a.AccountProductId)
    Using dr As New SafeExclusiveDataReader(TAccountProducts.SelectAccountProductIDWithAccountID)
      Me.CompleteFetch(Of AccountProductInfo)(dr, products, actlProducts)
    End Using
    Dim optionData As AccountOptionData
    Using dr As New SafeExclusiveDataReader(TAccountOptionData.SelectAll)
      While dr.Read
        Dim accountId As Guid = dr.GetGuid("AccountID")
        optionData = New AccountOptionData(dr)
        If actData.ContainsKey(accountId) Then
          actData(accountId).Add(optionData)
        Else
          Dim list As New List(Of AccountOptionData)
          list.Add(optionData)
          actData.Add(accountId, list)
        End If
      End While
    End Using

    Dim optionFields As AccountOptionFieldList = AccountOptionFieldList.GetOptionFieldList()
    For Each accounts As Account In Me
      If accounts._branches Is Nothing Then
        accounts._branches = New Branches(accounts)
        If branchesDictionary.ContainsKey(accounts.AccountId) Then
          accounts._branches.Init(branchesDictionary(accounts.AccountId))
        End If
      End If
      If actlTypes.ContainsKey(accounts.AccountId) Then
        accounts._accountTypes = New AccountAccountTypes(actlTypes(accounts.AccountId))
      Else
        accounts._accountTypes = AccountAccountTypes.NewAccountAccountTypes
      End If

      If actlProducts.ContainsKey(accounts.AccountId) Then
        accounts._accountProducts = New AccountAccountProducts(actlProducts(accounts.AccountId))
      Else
        accounts._accountProducts = AccountAccountProducts.NewAccountAccountProducts
      End If
      Dim optionDatas As AccountOptionDatas
      If actData.ContainsKey(accounts.AccountId) Then
        optionDatas = New AccountOptionDatas(actData(accounts.AccountId))
      Else
        optionDatas = AccountOptionDatas.NewAccountOptionDatas
      End If

      ' Found and newly created option data alike are merged with the full option field list
      ' before being attached.
      optionDatas.Merge(optionFields)
      accounts._optionDatas = optionDatas
    Next
  End Sub

  ''' <summary>
  ''' Expects column 0 to be the account id and column 1 the referenced id. Rows whose referenced id
  ''' is missing from sourceDict are skipped, and a repeated pair adds the same item twice.
  ''' </summary>
  Private Overloads Sub CompleteFetch(Of T)(ByVal reader As SafeDataReader, ByVal sourceDict As IDictionary(Of Guid, T), ByVal fillDict As Dictionary(Of Guid, List(Of T)))
    Do While reader.Read
      Dim CheckId As Guid = reader.GetGuid(1)
      If sourceDict.ContainsKey(CheckId) Then
        Dim AccountId As Guid = reader.GetGuid(0)
        Dim typeInfo As T = sourceDict(CheckId)
        If fillDict.ContainsKey(AccountId) Then
          fillDict(AccountId).Add(typeInfo)
        Else
          Dim Item As New List(Of T)
          Item.Add(typeInfo)
          fillDict.Add(AccountId, Item)
        End If
      End If
    Loop
  End Sub

#End Region

End Class
