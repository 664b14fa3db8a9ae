' Holds one account's values for one tab: the owning object's id, the tab id and three data
' strings, persisted in TAccountTabsData. As with AccountTab, Data1 lives in memory as a list of
' Data items and becomes text only when read or saved. Every AccountTabData is constructed as a
' child; the AccountTabDatas collection loads them from a reader one row per item and, in its
' Update, deletes removed items, then inserts new ones and updates dirty ones. Each write receives
' the owning Account so the item takes that account's id as its ObjectID first. The ITabData
' members give other code the data list and both ids without the concrete type.
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Validation

<Serializable()> _
Public Class AccountTabData
    Inherits CslaBusinessBase(Of AccountTabData)
    Implements ITabData, IHasAuditInfo

#Region " Business Methods "

#Region "Properties"

    <System.ComponentModel.DataObjectField(True, True)> _
     Public ReadOnly Property TabDataId() As Guid
        Get
            Return _tabDataId
        End Get
    End Property
    ''' <summary>
    ''' A new key is generated on construction, so an unsaved item already has a usable Id and
    ''' GetIdValue; FetchObject replaces it with the stored key.
    ''' </summary>
    Private _tabDataId As Guid = Guid.NewGuid()

    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _tabDataId
        End Get
    End Property


    Public Property Data1() As String
        Get
            If _data Is Nothing Then Return ""
            ' The type is reached through its full Global path because inside this class the bare
            ' name Data means the Data property below; the text is rebuilt from the list on every
            ' read.
            Return Global.WellaBex.BusinessLayer.Data.GetDataString(_data)
        End Get
        Set(ByVal value As String)
            ' Do nothing.
        End Set
    End Property
    Private _data1 As String = String.Empty

    Public Property Data2() As String
        Get
            Return _data2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _data2 <> value Then
                _data2 = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    Private _data2 As String = String.Empty

    Public Property Data3() As String
        Get
            Return _data3
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _data3 <> value Then
                _data3 = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    Private _data3 As String = String.Empty

    Public Property Data() As List(Of Data)
        Get
            Return _data
        End Get
        Set(ByVal value As List(Of Data))
            _data = value
            ' Change is reported under Data1 because that text is derived from this list, so the
            ' Data1 length rule reruns and the item is marked dirty; edits inside the list without
            ' reassigning it raise nothing.
            PropertyHasChanged("Data1")
        End Set
    End Property
    Private _data As New List(Of Data)

    Private Function GetData() As System.Collections.Generic.IEnumerable(Of Data) Implements ITabData.GetData
        Return _data
    End Function

    Private Sub SetData(ByVal value As System.Collections.Generic.IEnumerable(Of Data)) Implements ITabData.SetData
        ' Copies the given sequence into a new list and assigns it through the Data property, so
        ' the change notification fires and later changes to the caller's sequence do not reach
        ' this item.
        Data = New List(Of Data)(value)
    End Sub

    Public Property ObjectID() As Guid Implements ITabData.ObjectID
        Get
            Return _objectId
        End Get
        Set(ByVal value As Guid)
            ' Setting the same id again raises no change, so the item stays clean.
            If _objectId <> value Then
                _objectId = value
                PropertyHasChanged("ObjectId")
            End If
        End Set
    End Property
    Private _objectId As Guid = Guid.Empty


    Public Property TabId() As Guid Implements ITabData.TabId
        Get
            Return _tabId
        End Get
        Set(ByVal value As Guid)
            If _tabId <> value Then
                _tabId = value
                PropertyHasChanged("TabId")
            End If
        End Set
    End Property
    Private _tabId As Guid = Guid.Empty


#End Region    ' Properties

#Region " Validation Rules and Shared Business Methods "

    Protected Overrides Function GetIdValue() As Object

        Return _tabDataId

    End Function

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    ' Instance validation rules
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' Data1's serialised text may reach 500000 characters and Data2 and Data3 1024 each; no
        ' field is required.
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Data1", 500000))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Data2", 1024))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Data3", 1024))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region "Initialisation"

    ' default ctor for DataPortal
    Private Sub New()
        ' Even the parameterless constructor marks the item as a child, so items from
        ' GetNewAccountTabData are saved through their parent collection.
        MarkAsChild()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Friend Shared Function GetAccountTabData(ByVal reader As Csla.Data.SafeDataReader) As AccountTabData
        Return New AccountTabData(reader)
    End Function

    Public Shared Function GetAccountTabData(ByVal tabDataId As Guid) As AccountTabData
        Return DataPortal.Fetch(Of AccountTabData)(New Criteria(tabDataId))
    End Function

    Public Shared Function GetNewAccountTabData() As AccountTabData

        ' Built directly rather than through DataPortal.Create, so no create-time rule check runs
        ' before the item is used.
        Return New AccountTabData

    End Function

#End Region

#Region " Fetch/Insert/Update/Delete Overrides "

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader(TAccountTabsData.SelectOne(criteria.TabDataId))
            dr.Read()
            FetchObject(dr)
            ' Rules are checked after loading so broken rules in stored data show on the fetched
            ' item.
            ValidationRules.CheckRules()
        End Using
    End Sub

    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Private _creationDate As Date

    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Private _lastEditDate As Date

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _tabDataId = dr.GetGuid("TabDataId")
        _tabId = dr.GetGuid("TabId")
        ' ObjectId ties the row to its owner; Insert and Update overwrite it with the account's id
        ' before each write.
        _objectId = dr.GetGuid("ObjectId")
        _data = Global.WellaBex.BusinessLayer.Data.GetDataList(dr.GetString("Data1"))
        _data2 = dr.GetString("Data2")
        _data3 = dr.GetString("Data3")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        ' Marks the loaded item as existing so the collection's Update treats it as an update
        ' rather than an insert.
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_tabDataId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' The extra delete arguments are looked up in Settings by this object type's id.
        TAccountTabsData.Delete(criteria.TabDataId, Settings.DelArgs(ObjectTypeID.AccountTabDataID))
    End Sub

    Friend Sub DeleteSelf()
        ' A new item has no stored row yet, so there is nothing to delete.
        If Me.IsNew Then
            Exit Sub
        End If
        DataPortal_DeleteSelf()
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim tadata As New TAccountTabsData
        FillParameters(tadata)

        tadata.Insert(Me)
        ' The key is read back from the table object after the insert, so the item keeps whatever
        ' key the insert stored.
        _tabDataId = tadata.TabDataId
    End Sub

    Friend Sub Insert(ByVal account As Account)
        ' The owner id is set directly, without change notification, just before saving so the row
        ' is written under the given account.
        _objectId = account.AccountId
        Me.SaveObject()
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' This method lets you save your object hierarchy by issuing Insert / Update / Delete statements to your database
        ' So your method needs to work out what is new, existing or must be deleted and take the appropriate data access action
        If IsDirty Then
            Dim tadata As New TAccountTabsData
            FillParameters(tadata)

            tadata.Update(Me)
        End If
    End Sub

    Friend Sub Update(ByVal account As Account)
        _objectId = account.AccountId
        ' Calls DataPortal_Update directly, which writes only when the item is dirty, then MarkOld
        ' clears the new and dirty state so the next collection save skips the item until it
        ' changes again.
        DataPortal_Update()
        MarkOld()
    End Sub

    Private Sub FillParameters(ByVal taDataTable As TAccountTabsData)
        taDataTable.TabDataId = _tabDataId
        taDataTable.TabId = _tabId
        taDataTable.ObjectId = _objectId
        ' Uses the Data1 property so the text written is serialised from the current Data list.
        taDataTable.Data1 = Me.Data1
        taDataTable.Data2 = _data2
        taDataTable.Data3 = _data3
    End Sub

#End Region ' Fetch/Insert/Update/Delete Overrides

#Region " Child Classes/Enumerations "

    <Serializable()> _
    Protected Class Criteria
        Public TabDataId As Guid
        Public Sub New(ByVal tabDataId As Guid)
            Me.TabDataId = tabDataId
        End Sub
    End Class

    Protected Class RootCriteria
        Public ObjectId As Guid
        Public TabId As Guid
        Public Sub New(ByVal objectId As Guid, ByVal tabId As Guid)
            Me.ObjectId = objectId
            Me.TabId = tabId
        End Sub
    End Class

#End Region ' Child Classes

#End Region ' Business and Validation Rules

End Class

''' <summary>
''' Editable child collection of AccountTabData items for one account, filled from a reader and
''' saved by Update.
''' </summary>
<Serializable()> _
Public Class AccountTabDatas
    Inherits CslaBusinessCollectionBase(Of AccountTabDatas, AccountTabData)

#Region " Factory Methods "

    Friend Shared Function NewAccountTabDatas() As AccountTabDatas

        Return New AccountTabDatas

    End Function

    Friend Shared Function GetAccountTabDatas(ByVal dr As Csla.Data.SafeDataReader) As AccountTabDatas

        Return New AccountTabDatas(dr)

    End Function

    Private Sub New()
        MarkAsChild()
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()

        While dr.Read()
            ' Rows are read from the reader's current position to its end, one child item per row.
            Add(AccountTabData.GetAccountTabData(dr))
        End While

        EndFetch()
    End Sub

#End Region

    Friend Sub Update(ByVal account As Account)

        ' List-changed events are off during the save so inserts and updates raise no binding
        ' notifications; the Finally block turns them back on even when a write throws.
        RaiseListChangedEvents = False
        Try

        ' Removed items are deleted first; items that were never saved are skipped inside
        ' DeleteSelf.
        For Each item As AccountTabData In DeletedList
            item.DeleteSelf()
        Next
        ' Clearing the deleted list keeps the same rows from being deleted again on the next save.
        DeletedList.Clear()

        For Each item As AccountTabData In Me
            ' New items are inserted and dirty existing items updated, each taking the account's
            ' id; clean existing items are left untouched.
            If item.IsNew Then
                item.Insert(account)
            ElseIf item.IsDirty Then
                item.Update(account)
            End If
        Next

        Finally
            RaiseListChangedEvents = True
        End Try

    End Sub

End Class
