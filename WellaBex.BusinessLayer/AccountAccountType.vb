Imports WellaBex.DataLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData
Imports Csla.Validation

''' <summary>
''' Links one account type to an account as a child of AccountAccountTypes. Only the pair of ids
''' is ever written to the database. Name, Description, Order and Enabled are copies taken from
''' the type and are never saved by this class.
''' </summary>
<Serializable()> _
Public Class AccountAccountType
    Inherits CslaBusinessBase(Of AccountAccountType)
    Implements WellaBex.IHasName


#Region "Business Methods"

#Region " Fields "
    Private _accountTypeId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _accountTypeId
        End Get
    End Property
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property AccountTypeId() As Guid
        Get
            Return _accountTypeId
        End Get
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            'Call this method ALWAYS at the beginning of your property setters.
            'OR set title to either the max length of the field in the DB 
            'ORomit this call, but just make sure you disable the method AdjustValue in
            'the PropertyMngr. This would drop an exception if you pass a long string.
            BizUtils.AdjustValue(value, 32)
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            'Call this method ALWAYS at the beginning of your property setters.
            'OR set title to either the max length of the field in the DB 
            'OR omit this call, but just make sure you disable the method AdjustValue in
            'the PropertyMngr. This would drop an exception if you pass a long string.
            BizUtils.AdjustValue(value, 1024)
            If _description <> value Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property
    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            If _order <> value Then
                _order = value
                PropertyHasChanged("Order")
            End If
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            If _enabled <> value Then
                _enabled = value
                PropertyHasChanged("Enabled")
            End If
        End Set
    End Property
#End Region

#End Region

#Region " IBusinessObject - Base functionality (boilerplate)."
    Protected Overrides Function GetIdValue() As Object
        Return _accountTypeId
    End Function
    Public Function GetId() As Object
        Return _accountTypeId
    End Function
#End Region

#Region " Custom Business Rules "
    Private Sub AddCustomRules()
    End Sub
    Private Sub AddSharedCustomRules()
    End Sub
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub
#End Region

#Region " Common Formatting Rules "
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Description")
    End Sub
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub
#End Region

#Region " Construction (when implementing composite, or abstract root). "
#Region "Construction"

    ''' <summary>
    ''' Every instance is a child, so it is saved only through its collection's Update, never on
    ''' its own.
    ''' </summary>
    Private Sub New()
        MarkAsChild()
        Me.DisableIEditableObject = True
    End Sub
    ''' <summary>
    ''' After an undo an existing item is marked old again. A new item stays new, so the
    ''' collection's Update still sends it to Insert.
    ''' </summary>
    Protected Overrides Sub UndoChangesComplete()
        MyBase.UndoChangesComplete()
        If Not IsNew Then MarkOld(True)
    End Sub
    ''' <summary>
    ''' Copying the fields and then marking the item old makes it count as an existing
    ''' assignment. A factory that needs an insert must call MarkNew afterwards.
    ''' </summary>
    Friend Sub New(ByVal accountType As AccountType)
        Me.New()
        With accountType
            Me._accountTypeId = .AccountTypeId
            Me._name = .Name
            Me._description = .Description
            Me._order = .Order
            Me._enabled = .Enabled
        End With
        MarkOld(True)
    End Sub
    ''' <summary>
    ''' Same copy as the AccountType overload. The item is old unless the caller marks it new.
    ''' </summary>
    Friend Sub New(ByVal accountType As AccountTypeInfo)
        Me.New()
        With accountType
            Me._accountTypeId = .AccountTypeId
            Me._name = .Name
            Me._description = .Description
            Me._order = .Order
            Me._enabled = .Enabled
        End With
        MarkOld(True)
    End Sub
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        Me.New()
        FetchObject(reader)
    End Sub
#End Region
#End Region

#Region "FACTO"
    Friend Shared Function NewAccountAccountType(ByVal accountTypeId As Guid) As AccountAccountType
        Dim accountAccountType As AccountAccountType
        ' The type is looked up in the global cache. An id that is not found there still
        ' yields an item, but it carries only that id and has an empty Name and Description.
        Dim accountType As AccountTypeInfo = GlobalCache.Instance.GetAccountTypeList()(accountTypeId)
        If accountType Is Nothing Then
            accountAccountType = New AccountAccountType()
            accountAccountType._accountTypeId = accountTypeId
        Else
            accountAccountType = New AccountAccountType(accountType)
        End If
        ' MarkNew overrides the MarkOld done by the constructors, so Update inserts this
        ' assignment.
        accountAccountType.MarkNew()
        Return accountAccountType
    End Function
    Friend Shared Function GetAccountAccountType(ByVal reader As Csla.Data.SafeDataReader) As AccountAccountType
        Return New AccountAccountType(reader)
    End Function
#End Region

#Region " Data Access Portal "
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _accountTypeId = dr.GetGuid("AccountTypeId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' Order is read as a 16-bit column and widened to Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Assigns the account type to the account in the DB.
    ''' Does nothing if the object is not dirty.
    ''' </summary>
    Friend Sub Insert(ByVal account As Account)
        If Not IsDirty Then Exit Sub
        ' Only the account id and this type id reach the database.
        AccountAssignment.AddAccountType(account.AccountId, _accountTypeId)
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Assigns the account type to the account in the DB.
    ''' Does nothing if the object is not dirty.
    ''' </summary>
    Friend Sub Update(ByVal account As Account)
        If Not IsDirty Then Exit Sub
        AccountAssignment.AddAccountType(account.AccountId, _accountTypeId)
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Removes the account type from the account in the DB.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal account As Account)
        If Not IsDirty Then Exit Sub
        ' An item that was never saved has no assignment row to remove.
        If IsNew Then Exit Sub
        AccountAssignment.RemoveAccountType(account.AccountId, _accountTypeId)
        ' Marking it new afterwards means a repeated call exits at the IsNew check instead of
        ' removing the row twice.
        MarkNew()
    End Sub
#End Region

#Region "Interfaces"
    ''' <summary>
    ''' Exposes Name through IHasName under a private member, so Name itself stays the public
    ''' property.
    ''' </summary>
    Private ReadOnly Property Name1() As String Implements WellaBex.IHasName.Name
        Get
            Return Name
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Represents a self sufficient list of subobjects.
''' </summary>
<Serializable()> _
Public Class AccountAccountTypes
    Inherits CslaBusinessCollectionBase(Of AccountAccountTypes, AccountAccountType)
    Implements ITypeList


    ''' <summary>
    ''' Returns the first item with that type id, or Nothing when there is none.
    ''' </summary>
    Public Function GetItem(ByVal accountTypeId As Guid) As AccountAccountType
        For Each account As AccountAccountType In Me
            If account.AccountTypeId = accountTypeId Then
                Return account
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Yields the type ids of the current items. Items waiting in DeletedList are not included.
    ''' </summary>
    Public Function GetIds() As System.Collections.Generic.IEnumerable(Of System.Guid) Implements ITypeList.GetIds
        Return From x In Me _
            Select CType(x.GetId(), System.Guid)
    End Function

    Protected Overrides Sub ClearItems()
        ' Items are removed one at a time from a copy of the list. Each removal then goes
        ' through the normal removal path that fills DeletedList, and the collection is not
        ' changed while it is being enumerated.
        For Each acc In ToArray()
            Me.Remove(acc)
        Next
        MyBase.ClearItems()
    End Sub

    Public Sub Assign(ByVal accountTypeId As Guid) Implements ITypeList.Assign
        ' Assigning an id that is already present does nothing, so this method never adds the
        ' same type twice. A type that is only in DeletedList is added again as a new item.
        If Not Contains(accountTypeId) Then
            Add(AccountAccountType.NewAccountAccountType(accountTypeId))
        End If
    End Sub
    Public Overloads Sub Remove(ByVal accountTypeId As Guid) Implements ITypeList.Remove
        For Each account As AccountAccountType In Me
            If account.AccountTypeId = accountTypeId Then
                ' Only the first match is removed. The loop exits at once because the
                ' collection has just changed under the For Each.
                MyBase.Remove(account)
                Exit Sub
            End If
        Next
    End Sub
    Public Overloads Function Contains(ByVal accountTypeId As Guid) As Boolean Implements ITypeList.Contains
        For Each account As AccountAccountType In Me
            If account.AccountTypeId = accountTypeId Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Checks items removed since the last save, which stay in DeletedList until Update runs.
    ''' </summary>
    Public Function ContainsDeleted(ByVal accountTypeId As Guid) As Boolean
        For Each account As AccountAccountType In DeletedList
            If account.AccountTypeId = accountTypeId Then Return True
        Next
        Return False
    End Function

#Region " Factory Methods "

    Friend Shared Function NewAccountAccountTypes() As AccountAccountTypes
        Return New AccountAccountTypes()
    End Function

    Friend Shared Function GetAccountAccountTypes(ByVal dr As Csla.Data.SafeDataReader) As AccountAccountTypes
        Return New AccountAccountTypes(dr)
    End Function

    Private Sub New()
        ' require use of factory methods 
    End Sub

    Friend Sub New(ByVal list As System.Collections.Generic.IEnumerable(Of AccountAccountType))
        Import(list, False)
    End Sub

    ''' <summary>
    ''' Items built from existing types are marked old, so Update does not insert them unless
    ''' they later become dirty.
    ''' </summary>
    Friend Sub New(ByVal list As System.Collections.Generic.IEnumerable(Of AccountType))
        StartFetch()
        For Each obj In list
            Add(New AccountAccountType(obj))
        Next
        EndFetch()
    End Sub

    Friend Sub New(ByVal list As System.Collections.Generic.IEnumerable(Of AccountTypeInfo))
        StartFetch()
        For Each obj In list
            ' Each info is wrapped in an AccountType first, so it goes through the same
            ' constructor path.
            Add(New AccountAccountType(New AccountType(obj)))
        Next
        EndFetch()
    End Sub

#End Region

#Region " Data Access "
    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        ' Workaround - shared function can't be overriden to
        ' call from the base class, if you won't override it, it will call
        '(New ArticleTags(dr)) instead of (New Tags(dr)).
        Fetch(dr)
    End Sub

    ''' <summary>
    ''' Loads a collection of child objects from the database.
    ''' </summary>
    Private Overloads Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()
        ' Reads every remaining row of the reader and creates one item per row.
        While dr.Read
            Me.Add(AccountAccountType.GetAccountAccountType(dr))
        End While
        EndFetch()
    End Sub
#End Region

#Region " Update and Save to the Database "
    Friend Overloads Sub Update(ByVal account As Account)
        StartFetch()
        Try

        ' Deletions run before inserts. A type that was removed and then re-assigned before
        ' saving therefore ends up assigned: the delete removes the old row and the new item
        ' inserts it again.
        For Each child As AccountAccountType In DeletedList
            child.DeleteSelf(account)
        Next

        DeletedList.Clear()
        Dim updatedIds As HashSet(Of Guid)
        ' Ids are collected only when synchronisation is on. Otherwise updatedIds stays
        ' Nothing and nothing is registered.
        If DataSyncHelper.Enabled Then
            updatedIds = New HashSet(Of Guid)()
        Else
            updatedIds = Nothing
        End If

        For Each child As AccountAccountType In Me
            If child.IsNew Then
                child.Insert(account)
            ElseIf child.IsDirty Then
                child.Update(account)
            End If
            ' Every current item's id is added, changed or not, so the registered list is the
            ' full set of assigned types. For example, three items give three ids even if only
            ' one of them was inserted.
            If updatedIds IsNot Nothing Then updatedIds.Add(child.AccountTypeId)
        Next

        If updatedIds IsNot Nothing Then
            ' This also runs when the list is empty, in which case an empty array is
            ' registered for the account.
            DataSyncHelper.RegisterSubObject("AccountAccountTypes", account.Id, updatedIds.ToArray())
        End If

        Finally
            EndFetch()
        End Try
    End Sub


#End Region

End Class

''' <summary>
''' This class used for assigning account types and products to accounts
''' </summary>
Friend Class AccountAssignment
    Public Shared Sub AddAccountType(ByVal accountId As Guid, ByVal accountTypeId As Guid)
        TAccounts.SetType(accountId, accountTypeId)
    End Sub
    Public Shared Sub AddAccountProduct(ByVal accountId As Guid, ByVal accountProductId As Guid)
        TAccounts.SetProduct(accountId, accountProductId)
    End Sub
    Public Shared Sub RemoveAccountType(ByVal accountId As Guid, ByVal accountTypeId As Guid)
        TAccounts.UnSetType(accountId, accountTypeId)
    End Sub
    Public Shared Sub RemoveAccountProduct(ByVal accountId As Guid, ByVal accountProductId As Guid)
        TAccounts.UnSetProduct(accountId, accountProductId)
    End Sub
End Class
