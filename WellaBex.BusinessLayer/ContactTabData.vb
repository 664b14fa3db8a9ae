' Holds one tab's stored values for a single owning object, linked by TabId and ObjectID: a list
' of Data entries persisted as the Data1 text, plus two short strings. Every constructor marks the
' object as a child, and a contact saves it by calling Insert or Update with itself as the owner,
' which first copies the owner's ContactId into ObjectID. FetchObject parses Data1 into the Data
' list, and FillParameters serializes the list back through the Data1 getter, so callers edit the
' list rather than the text. ITabData reaches the same list through GetData and SetData.
Imports Csla
Imports Csla.Validation
Imports WellaBex.CommonData

<Serializable()> _
Public Class ContactTabData
    Inherits CslaBusinessBase(Of ContactTabData)
    Implements WellaBex.IDetailData
    Implements ITabData
    Implements IHasAuditInfo

    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _tabDataId
        End Get
    End Property

#Region " Business Methods "

    ''' <summary>
    ''' A new object gets its own Guid at construction, so it has a usable id before any save; a
    ''' fetch or an insert replaces it with the stored id.
    ''' </summary>
    Private _tabDataId As Guid = Guid.NewGuid
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property TabDataId() As Guid
        Get
            Return _tabDataId
        End Get
    End Property

    Private _tabId As Guid = Guid.Empty
    ''' <summary>
    ''' TabId and ObjectID raise a change only when the Guid differs. ObjectID is also overwritten
    ''' from the owner in Insert and Update.
    ''' </summary>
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

    Private _objectId As Guid = Guid.Empty
    Public Property ObjectID() As Guid Implements ITabData.ObjectID
        Get
            Return _objectId
        End Get
        Set(ByVal value As Guid)
            If _objectId <> value Then
                _objectId = value
                PropertyHasChanged("ObjectId")
            End If
        End Set
     End Property


    Private _data1 As String = String.Empty
    ''' <summary>
    ''' Data1 is derived from the Data list on each read, and the setter ignores its value. The
    ''' 500000-character rule applies to this serialized text.
    ''' </summary>
    Public Property Data1() As String
        Get
            If _data Is Nothing Then Return ""
            Return WellaBex.BusinessLayer.Data.GetDataString(_data)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private _data2 As String = String.Empty
    Public Property Data2() As String
        Get
            Return _data2
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, and a change is raised only on a real
            ' difference; Data2 and Data3 are each capped at 1024 characters.
            If value Is Nothing Then value = String.Empty
            If Not _data2.Equals(value) Then
                _data2 = value
                MyBase.PropertyHasChanged("Data2")
            End If
        End Set
    End Property

    Private _data3 As String = String.Empty
    Public Property Data3() As String
        Get
            Return _data3
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If Not _data3.Equals(value) Then
                _data3 = value
                MyBase.PropertyHasChanged("Data3")
            End If
        End Set
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _tabDataId
    End Function

    Private _data As New List(Of Data)
    ''' <summary>
    ''' Replacing the list raises a change for Data1, so its length rule runs and the object becomes
    ''' dirty. Edits made inside the current list raise nothing.
    ''' </summary>
    Public Property Data() As List(Of Data)
        Get
            Return _data
        End Get
        Set(ByVal value As List(Of Data))
            _data = value
            PropertyHasChanged("Data1")
        End Set
    End Property

    Private Function GetData() As System.Collections.Generic.IEnumerable(Of Data) Implements ITabData.GetData
        Return _data
    End Function

    Private Sub SetData(ByVal value As System.Collections.Generic.IEnumerable(Of Data)) Implements ITabData.SetData
        ' Copies the incoming sequence into a new list and assigns it through Data, so the
        ' caller's collection is not shared and the change is recorded.
        Data = New List(Of Data)(value)
    End Sub

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub
#End Region

#Region " Validation Rules "

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Data1", 500000))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Data2", 1024))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Data3", 1024))

    End Sub

#End Region

#Region " Object Factory Methods "

    Protected Overrides Sub AddBusinessRules()
      AddSharedCommonRules()
      AddSharedCustomRules()
    End Sub

    ''' <summary>
    ''' Every constructor marks the object as a child, so it is saved only through its owner's
    ''' Insert and Update calls.
    ''' </summary>
    Private Sub New()
        MarkAsChild()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Friend Shared Function GetContactTabData(ByVal reader As Csla.Data.SafeDataReader) As ContactTabData
        Return New ContactTabData(reader)
    End Function

    Public Shared Function GetContactTabData(ByVal tabDataId As Guid) As ContactTabData
        Return DataPortal.Fetch(Of ContactTabData)(New Criteria(tabDataId))
    End Function

    ''' <summary>
    ''' Built directly rather than through the data portal, so no create step runs and no rules are
    ''' checked until a property changes.
    ''' </summary>
    Public Shared Function GetNewContactTabData() As ContactTabData
        Return New ContactTabData
    End Function
    Private Shadows Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' Loads the single row for the criteria id, copies it in and rechecks every rule.
        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TContactTabsData.SelectOne(criteria.TabDataId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub

#End Region

#Region " Data Access Methods "

    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Fills the fields directly, so no change events fire. The Data1 text is parsed into the Data
    ''' list, dates are read as UTC, and MarkOld marks the object as stored and clean.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _tabDataId = dr.GetGuid("TabDataId")
        _tabId = dr.GetGuid("TabId")
        _objectId = dr.GetGuid("ObjectId")
        _data = WellaBex.BusinessLayer.Data.GetDataList(dr.GetString("Data1"))
        _data2 = dr.GetString("Data2")
        _data3 = dr.GetString("Data3")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_tabDataId))
    End Sub

    Private Shadows Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' The delete arguments use ObjectTypeID.Unknown, whereas the tab itself passes its own
        ' type id.
        WellaBex.DataLayer.TContactTabsData.Delete(criteria.TabDataId, Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub
    Friend Sub DeleteSelf()
        ' A new object has no stored row, so there is nothing to delete.
        If IsNew Then Exit Sub
        DataPortal_DeleteSelf()
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim contacttabdataTable As New DataLayer.TContactTabsData
        FillParameters(contacttabdataTable)
        contacttabdataTable.Insert(Me)
        ' Takes the id back from the table object so this instance matches the inserted row.
        _tabDataId = contacttabdataTable.TabDataId
    End Sub

    Friend Sub Insert(ByVal owner As Contact)
        ' Stamps the owner's id before saving, so the row is linked to that contact.
        _objectId = owner.ContactId

        SaveObject()
    End Sub

    Protected Overrides Sub DataPortal_Update()
        Dim contacttabdataTable As New DataLayer.TContactTabsData

        ' A clean object skips the write; the table object above is created either way.
        If Not IsDirty Then Return
        FillParameters(contacttabdataTable)

        contacttabdataTable.Update(Me)
    End Sub

    Friend Sub Update(ByVal owner As Contact)
        _objectId = owner.ContactId

        ' Calls the update directly in the owner's save rather than through the portal, then
        ' MarkOld clears the dirty state even when the update was skipped, so a repeated save
        ' writes nothing.
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Private Sub FillParameters(ByVal taDataTable As DataLayer.TContactTabsData)
        taDataTable.TabDataId = _tabDataId
        taDataTable.TabId = _tabId
        taDataTable.ObjectId = _objectId
        ' Data1 is read through the property, so the current Data list is serialized at save time.
        taDataTable.Data1 = Data1
        taDataTable.Data2 = _data2
        taDataTable.Data3 = _data3
    End Sub

#End Region

#Region "Data Access Methods"

    ''' <summary>
    ''' Builds an in-memory entry holding one Data item made from Guid.Empty, 0 and the given text.
    ''' It is marked as a child and as already stored and clean, and it is the only constructor that
    ''' sets IsLoading to True.
    ''' </summary>
    Friend Sub New(ByVal dataValue As String)
        _data.Add(New Data(Guid.Empty, 0, dataValue))
        _isLoading = True

        MarkAsChild()

        MarkOld(True)

    End Sub


#End Region

#Region " Private Classes "

    <Serializable()> _
    Protected Class Criteria
        ''' <summary>
        ''' Serializable so the criteria can travel through the data portal.
        ''' </summary>
        Public TabDataId As Guid
        Public Sub New(ByVal dataId As Guid)
            Me.TabDataId = dataId
        End Sub
    End Class

    Protected Class RootCriteria

        ''' <summary>
        ''' Pairs an owning object id with a tab id.
        ''' </summary>
        Public ObjectId As Guid
        Public TabId As Guid

        Public Sub New(ByVal objectGuid As Guid, ByVal tabGuid As Guid)
            Me.ObjectId = objectGuid
            Me.TabId = tabGuid
        End Sub
    End Class
#End Region

    Private _isLoading As Boolean
    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

End Class
