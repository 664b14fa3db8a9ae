' Defines the Accounts collection of child Account objects, its list criteria, and the factories
' and search entry points. Data-portal calls route by criteria type to the DataPortal_Fetch
' overloads: Nothing, AccountListCrit or AdvancedFindCriteria. Private constructors build child
' lists from a reader or filter existing accounts by parent, pairing StartFetch with EndFetch
' where they add items. Shared helpers resolve names or external detail values to ids in bulk,
' check name availability, and drive the cached accounts snapshot through AccountsSnapshotHelper.
Imports WellaBex.DataLayer
Imports WellaBex.DAL
Imports WellaBex.GCF
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData
Imports WellaBex.Windows.ObjectFactories
Imports Csla
Imports Csla.Data

<Serializable()> _
Partial Public Class Accounts
  Inherits CslaBusinessIndexedCollection(Of Accounts, Account)
  Implements IGridCompleteFetch

  ''' <summary>
  ''' List criteria: the inherited IdList plus LeadList. An account is kept when its id is in IdList
  ''' or its lead is in LeadList.
  ''' </summary>
  <Serializable()> _
  Public Class AccountListCrit
    Inherits ListCritBase

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Lead ids whose accounts the list takes besides IdList's.
    ''' </summary>
    Public Property LeadList() As HashSet(Of Guid)
    ''' <summary>
    ''' True only when the base lists and LeadList are all empty. DataPortal_Fetch passes the
    ''' negation to FetchAllDetails.
    ''' </summary>
    Public Overrides ReadOnly Property IsEmptyCritList() As Boolean
      Get
        Return MyBase.IsEmptyCritList _
          AndAlso IsEmptyList(LeadList)
      End Get
    End Property
  End Class


#Region " Loading "
  Private Shared _loading As Accounts

  ''' <summary>
  ''' Created on first access as an empty child list (the parentId constructor over no items) and
  ''' shared afterwards.
  ''' </summary>
  Public Shared ReadOnly Property Loading() As Accounts
    Get
      If _loading Is Nothing Then
        _loading = New Accounts(New Account() {}, Guid.Empty)
      End If
      Return _loading
    End Get
  End Property
#End Region

  <System.Diagnostics.DebuggerStepThrough()> _
  Public Shared Function ReadAddressesForAccounts(ByVal accountIds() As Guid) As IEnumerable(Of KeyValuePair(Of Guid, ContactAddress))
    Dim result(-1) As KeyValuePair(Of Guid, ContactAddress)
    Return result
  End Function

  ''' <summary>
  ''' If list-changed events are switched off when an item is about to be removed, EndFetch is
  ''' called before the removal.
  ''' </summary>
  Protected Overrides Sub OnBeforeAppendableCollectionRemoveItem(ByVal item As Account)
    If RaiseListChangedEvents = False Then
      EndFetch()
    End If
  End Sub

  ''' <summary>
  ''' Locates the account that a sub-object refers to through IAccountRefObject. An exception from
  ''' Find is logged and Nothing returned, as for any other object type.
  ''' </summary>
  Public Overrides Function FindObjectBySubObject(ByVal newObject As Object) As Account
    If TypeOf newObject Is IAccountRefObject Then
      Try
        Return Find(CType(newObject, IAccountRefObject).AccountId)
      Catch ex As Exception
        LogService.Log(ex, "")
      End Try
    End If
    Return Nothing
  End Function

  Public Shared Function ValidateCachedSnapshot() As Boolean
    Using helper As New AccountsSnapshotHelper
      helper.PrepareFields()
      Return helper.ValidateSnapshotFields()
    End Using
  End Function
  ''' <summary>
  ''' Matches names against AccountDetailData values of the given detail field. The query and column
  ''' names are handed to ConnectionManager.
  ''' </summary>
  Public Shared Function GetIdsByExternalIds(ByVal names() As String, ByVal fieldId As Guid, ByVal cb As Action(Of Integer)) As Guid()
    Return ConnectionManager.GetIdsByExternalIds("Select Data,AccountID From AccountDetailData", "AccountDetailFieldId", "Data", names, fieldId, cb)
  End Function
  ''' <summary>
  ''' Returns ids aligned with names by index, leaving Guid.Empty for unmatched, null or empty
  ''' names. The names array itself is trimmed and lower-cased in place. Errors are logged and the
  ''' partly filled result is returned.
  ''' </summary>
  Public Shared Function GetIdsByNames(ByVal names() As String, ByVal cb As Action(Of Integer)) As Guid()
    Dim Result(names.Length - 1) As Guid
    Try
      For i As Integer = 0 To names.Length - 1
        Dim name As String = names(i)
        If Not name Is Nothing Then
          names(i) = name.Trim.ToLower
        End If
      Next
      ' Names are queried in batches starting every 1000 entries. Example: 3 names give j=0 and
      ' MAX_PARAMS=2, so i runs 0..2 and covers all three.
      For j As Integer = 0 To names.Length - 1 Step 1000
        Using cm = DatabaseHelper.Instance.CreateCommand(False)
          Dim SB As New System.Text.StringBuilder
          Dim MAX_PARAMS As Integer = Math.Min(1000, names.Length - j - 1)
          For i As Integer = 0 To MAX_PARAMS
            Dim name As String = names(j + i)
            If Not String.IsNullOrEmpty(name) Then
              Dim ParamName As String = "@p" & i.ToString
              cm.AddParameter(ParamName, name)
              If SB.Length > 0 Then SB.Append(","c)
              SB.Append(ParamName)
            End If
          Next
          If SB.Length > 0 Then
            If Not cb Is Nothing Then
              ' Progress reports the index of the last name in the current batch, before that
              ' batch is queried.
              cb(j + MAX_PARAMS)
            End If
            Using dr As New SafeExclusiveDataReader(cm.ExecuteReader("Select Name,AccountID From Accounts Where Name  in (" & SB.ToString & ")"))
              While dr.Read
                ' Each returned name is normalised the same way and searched only within this
                ' batch's range. IndexOf finds the first equal entry, so a repeated name fills
                ' only its first position.
                Dim index As Integer = Array.IndexOf(names, dr.GetString(0).Trim.ToLower, j, MAX_PARAMS + 1)
                If index >= 0 Then
                  Result(index) = dr.GetGuid(1)
                End If
              End While
            End Using
          End If
        End Using
      Next
    Catch ex As Exception
      LogService.Log(ex)
    End Try
    Return Result
  End Function

  ''' <summary>
  ''' New rows from binding are created as Account objects marked as children before they join the
  ''' list.
  ''' </summary>
  Protected Overrides Function AddNewCore() As Object
    Dim ret As Account = Account.NewAccount
    ret.MarkChild()
    Add(ret)
    Return ret
  End Function

  Public Shared Sub CreateCachedSnapshot()
    Using helper As New AccountsSnapshotHelper
      helper.DoWork()
    End Using
  End Sub

  Public Shared Function GetAccountExtFieldNames() As DatabaseFieldInfo()
    Return AccountsSnapshotHelper.GetCustomFields(True)
  End Function

#Region " Factory Methods "

  Friend Shared Function NewAccounts() As Accounts

    Return New Accounts

  End Function

  Friend Shared Function GetAccounts(ByVal dr As SafeExclusiveDataReader, ByVal userAccountList As HashSet(Of Guid), ByVal extFields As DatabaseFieldInfo()) As Accounts

    Return New Accounts(dr, userAccountList, extFields)

  End Function

  Private Sub New()

    ' prevent direct creation

  End Sub
  ''' <summary>
  ''' Child list read directly from a reader. The user's ids act as IdList, so rows outside them are
  ''' dropped.
  ''' </summary>
  Private Sub New(ByVal dr As SafeExclusiveDataReader, ByVal userAccountList As HashSet(Of Guid), ByVal extFields As DatabaseFieldInfo())


    ' prevent direct creation
    MarkAsChild()
    Fetch(dr, New AccountListCrit With {.IdList = userAccountList}, Nothing, Nothing, extFields)
  End Sub

  ''' <summary>
  ''' Builds a list from existing accounts through Import, marking it as a child only on request.
  ''' </summary>
  Public Sub New(ByVal accounts As IEnumerable(Of Account), ByVal isChild As Boolean)
    If isChild Then
      MarkAsChild()
    End If
    Import(accounts, True)
  End Sub

  ''' <summary>
  ''' Keeps only accounts whose ParentId equals parentId. A Nothing source gives an empty list.
  ''' </summary>
  Private Sub New(ByVal data As IEnumerable(Of Account), ByVal parentId As Guid)
    MarkAsChild()
    StartFetch()
    If data IsNot Nothing Then
      For Each item As Account In data
        If item.ParentId.Equals(parentId) Then
          Add(item)
        End If
      Next
    End If
    EndFetch()
  End Sub

  Public Sub AddItem(ByVal item As Account)

    item.MarkChild()
    Add(item)

  End Sub
#End Region

#Region " Data Access "
  Public Shared Function GetAccounts() As Accounts

    ' Nothing as criteria routes to the untyped DataPortal_Fetch.
    Return DataPortal.Fetch(Of Accounts)(Nothing)

  End Function
  Public Shared Function GetAccounts(ByVal crit As AccountListCrit) As Accounts
    Return DataPortal.Fetch(Of Accounts)(crit)
  End Function

#Region " Command "

  ''' <summary>
  ''' Maps grid search input to AdvancedFindCriteria. Full-text ids are set only for a non-empty
  ''' IdList, and lead ids are considered only when IdList itself is not Nothing.
  ''' </summary>
  Public Shared Function FindAccounts(ByVal search As FindAccountsCriteria, ByVal host As IAsyncOpHost) As Accounts
    Dim critObject As New AdvancedFindCriteria(search.Account, Nothing, Nothing, Nothing, Nothing, search.Types, search.Products)
    With critObject
      .AsyncOpHost = host
      .SearchText = search.Search
      .SortOrder = GetSortOrder(search.Cond)
      If search.IdList IsNot Nothing Then
        If search.IdList.Count > 0 Then
          .AccountIds = search.IdList.ToArray
        End If
        If search.LeadList IsNot Nothing AndAlso search.LeadList.Count > 0 Then
          .LeadIds = search.LeadList.ToArray
        End If
      End If
    End With

    Return DataPortal.Fetch(Of Accounts)(critObject)
  End Function

  ''' <summary>
  ''' Maps grid column keys to account sort fields and ignores unknown keys. If columns exist but
  ''' none map, an empty order is returned rather than Nothing, so the fetch's default name sort
  ''' does not apply.
  ''' </summary>
  Private Shared Function GetSortOrder(ByVal cond As ExtendedConditions) As AccountSortOrder
    If cond IsNot Nothing AndAlso cond.SortedColumns IsNot Nothing AndAlso cond.SortedColumns.Any Then
      Dim Result As New AccountSortOrder
      For Each c In cond.SortedColumns
        Dim Mode As FieldSortMode
        If c.SortedAscending Then Mode = FieldSortMode.Ascending Else Mode = FieldSortMode.Descending
        Select Case c.ColumnKey
          Case "Name", "AccountName", "Account"
            Result.Add(AccountField.Name, Mode)
          Case "CompanyPhone"
            Result.Add(AccountField.CompanyPhone, Mode)
          Case "Website"
            Result.Add(AccountField.Website, Mode)
        End Select
      Next
      Return Result
    End If
    Return Nothing
  End Function

  Public Shared Function FindAccounts(ByVal searchAccount As AccountFullInfo, ByVal city As String, ByVal state As String, ByVal address As String, ByVal zipcode As String, ByVal types As List(Of Guid), ByVal products As List(Of Guid)) As Accounts
    Return DataPortal.Fetch(Of Accounts)(New AdvancedFindCriteria(searchAccount, city, state, address, zipcode, types, products))
  End Function

  Public Shared Function FindAccounts(ByVal searchAccount As AccountFullInfo) As Accounts
    Return DataPortal.Fetch(Of Accounts)(New AdvancedFindCriteria(searchAccount, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
  End Function

  ''' <summary>
  ''' Search criteria. Explicit address arguments win over the search account's values. If(a, b)
  ''' falls back only when a is Nothing, so an empty string still overrides.
  ''' </summary>
  <Serializable()> _
  Private Class AdvancedFindCriteria
    Inherits AdvancedFindCriteriaBase

    Private _AccountIds As Guid()
    Private _LeadIds As Guid()
    ''' <summary>
    ''' The account values to match (its empty parts match everything).
    ''' </summary>
    Public SearchAccount As AccountFullInfo
    Public SearchText As String
    Private _city As String
    Private _State As String
    Private _Address1 As String
    Private _zipCode As String

    Public Property AccountIds() As Guid()
      Get
        Return _AccountIds
      End Get
      Set(ByVal Value As Guid())
        _AccountIds = Value
      End Set
    End Property

    Public Property LeadIds() As Guid()
      Get
        Return _LeadIds
      End Get
      Set(ByVal Value As Guid())
        _LeadIds = Value
      End Set
    End Property


    Public ReadOnly Property City() As String
      Get
        Return If(_city, SearchAccount.Info.City)
      End Get
    End Property

    Public ReadOnly Property State() As String
      Get
        Return If(_State, SearchAccount.Info.State)
      End Get
    End Property
    Public ReadOnly Property Address1() As String
      Get
        Return If(_Address1, SearchAccount.Info.Address1)
      End Get
    End Property
    Public ReadOnly Property Address2() As String
      Get
        Return If(_Address1, SearchAccount.Info.Address2)
      End Get
    End Property
    Public ReadOnly Property ZipCode() As String
      Get
        Return If(_zipCode, SearchAccount.Info.Zipcode)
      End Get
    End Property

    ''' <summary>
    ''' Detail data is copied into the criteria only for a non-empty search account. searchAccount
    ''' must not be Nothing, since IsEmpty is called on it.
    ''' </summary>
    Public Sub New(ByVal searchAccount As AccountFullInfo, ByVal city As String, ByVal state As String, ByVal address As String, ByVal zipcode As String, ByVal types As IEnumerable(Of Guid), ByVal products As IEnumerable(Of Guid))
      Me.SearchAccount = searchAccount

      If Not searchAccount.IsEmpty _
          AndAlso searchAccount.DetailDatas IsNot Nothing Then
        Dim dict As AccountDetailFieldList = GlobalCache.Instance.GetAccountDetailFieldList()
        For Each detailData In searchAccount.DetailDatas
          AddDetailData(detailData)
        Next
      End If

      _city = city
      _State = state
      _Address1 = address
      _zipCode = zipcode
      If types IsNot Nothing Then
        Me.Types = types.ToArray
      End If
      If products IsNot Nothing Then
        Me.Products = products.ToArray
      End If
    End Sub

  End Class
#End Region

  ''' <summary>
  ''' Returns False if any row from SelectOne(name, id) has a Name equal to name, ignoring case
  ''' under the current culture. No matching row gives True.
  ''' </summary>
  Public Shared Function CheckIsFreeName(ByVal name As String, ByVal id As Guid) As Boolean
    Using dr As New SafeExclusiveDataReader(TAccounts.SelectOne(name, id))
      While dr.Read
        If String.Equals(name, dr.GetString("Name"), StringComparison.CurrentCultureIgnoreCase) Then
          Return False
        End If
      End While
    End Using
    Return True
  End Function

#End Region

End Class
