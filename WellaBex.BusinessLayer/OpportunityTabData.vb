' Holds one editable row of tab data for one owning object: TabId points at the tab definition,
' ObjectID at the owner, and Data1 is a list of Data serialized to text. Every instance is marked
' as a child, so its owning collection saves it: OpportunityTabDatas.Update stamps the owner id
' through SetParent and then saves each item. FetchObject parses the stored Data1 text into the
' list, and FillParameters turns it back into text through the Data1 getter, using
' TOpportunityTabsData for reads and writes. ITabData exposes the tab id, the owner id and the
' Data list to generic code.
Imports Csla
Imports Csla.Validation
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
<Serializable()> _
Public Class OpportunityTabData
    Inherits CslaBusinessBase(Of OpportunityTabData)
    Implements ITabData, IHasAuditInfo

#Region " Scalar properties "

    ''' <summary>
    ''' Gets a fresh Guid when constructed; FetchObject and DataPortal_Insert overwrite it with
    ''' stored values.
    ''' </summary>
    Private _tabDataId As Guid = Guid.NewGuid
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _tabDataId
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property TabDataId() As Guid
        Get
            Return _tabDataId
        End Get
    End Property

    Private _data1 As String = String.Empty
    Property Data1() As String
        Get
            ' Data1 is computed from the Data list on every read; if the list has been set to
            ' Nothing it yields "".
            If _data Is Nothing Then
                Return ""
            End If
            Return WellaBex.BusinessLayer.Data.GetDataString(_data)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private _tabId As Guid = Guid.Empty
    Property TabId() As Guid Implements ITabData.TabId
        Get
            Return _tabId
        End Get
        Set(ByVal value As Guid)
            ' Only a real change marks the object dirty and reruns rules.
            If _tabId <> value Then
                _tabId = value
                PropertyHasChanged("TabId")
            End If
        End Set
    End Property

    Private _data2 As String = String.Empty
    Property Data2() As String
        Get
            Return _data2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _data2 <> value Then
                _data2 = value
                PropertyHasChanged("Data2")
            End If
        End Set
    End Property

    Private _data3 As String = String.Empty
    Property Data3() As String
        Get
            Return _data3
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _data3 <> value Then
                _data3 = value
                PropertyHasChanged("Data3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty list so Data1 and GetData work on a new instance before any data is set.
    ''' </summary>
    Private _data As List(Of Data) = New List(Of Data)
    Property Data() As List(Of Data)
        Get
            Return _data
        End Get
        Set(ByVal value As List(Of Data))
            _data = value
            ' The change is raised for "Data1" because that property is computed from this list,
            ' so setting the list marks the object dirty.
            PropertyHasChanged("Data1")
        End Set
    End Property
    ''' <summary>
    ''' Returns the field itself, so callers see later changes made to the list.
    ''' </summary>
    Private Function GetData() As IEnumerable(Of Data) Implements ITabData.GetData
        Return _data
    End Function
    Private Sub SetData(ByVal value As IEnumerable(Of Data)) Implements ITabData.SetData
        ' Copies the sequence into a new list and uses the Data setter so the Data1 change is
        ' raised. A Nothing argument makes the List constructor throw.
        Data = New List(Of Data)(value)
    End Sub

    Private _objectId As Guid = Guid.Empty
    Property ObjectID() As Guid Implements ITabData.ObjectID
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

#End Region

#Region " Get Id Value "

    Protected Overrides Function GetIdValue() As Object
        Return _tabDataId
    End Function

#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

        ' The Data1 limit applies to the serialized list text; Data2 and Data3 allow 1024
        ' characters each.
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Data1", 500000))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Data2", 1024))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Data3", 1024))

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Children "

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Used by GetNewOpportunityTabData with no data-portal create step, so a new instance keeps
    ''' the initial values of its fields.
    ''' </summary>
    Private Sub New()
        MarkAsChild()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        ' The caller must already have moved the reader onto a row.
        MarkAsChild()
        FetchObject(reader)
    End Sub

#End Region

#Region " Factory Methods "

    Friend Shared Function GetOpportunityTabData(ByVal reader As Csla.Data.SafeDataReader) As OpportunityTabData
        Return New OpportunityTabData(reader)
    End Function

    Public Shared Function GetOpportunityTabData(ByVal tabDataId As Guid) As OpportunityTabData
        Return DataPortal.Fetch(Of OpportunityTabData)(New Criteria(tabDataId))
    End Function

    Public Shared Function GetNewOpportunityTabData() As OpportunityTabData
        Return New OpportunityTabData
    End Function

#End Region

#Region " Data Access Methods "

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

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' Loads the single row for the id and then checks rules against the stored values.
        Using dr As New SafeExclusiveDataReader(TOpportunityTabsData.SelectOne(criteria.TabDataId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using

    End Sub

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' The Data1 text is parsed into the Data list, the dates are read as UTC, and MarkOld makes a
    ''' later save an update.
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

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)

        TOpportunityTabsData.Delete(criteria.TabDataId, Settings.DelArgs(ObjectTypeID.Unknown))

    End Sub

    ''' <summary>
    ''' An object that was never inserted has no row, so deletion is skipped for it; otherwise the
    ''' row is deleted immediately through the data layer.
    ''' </summary>
    Friend Sub DeleteSelf()

        If Me.IsNew Then Exit Sub
        DataPortal_DeleteSelf()

    End Sub

    Protected Overrides Sub DataPortal_Insert()

        Dim taDataTable As New DataLayer.TOpportunityTabsData

        FillParameters(taDataTable)
        taDataTable.Insert(Me)
        ' The data layer's id replaces the local one so the object matches the stored row.
        _tabDataId = taDataTable.TabDataId

    End Sub
    ''' <summary>
    ''' Writes the owner id without PropertyHasChanged, so stamping the parent does not by itself
    ''' mark the object dirty.
    ''' </summary>
    Friend Sub SetParent(ByVal opportunity As Opportunity)
        _objectId = opportunity.OpportunityID
    End Sub

    Protected Overrides Sub DataPortal_Update()

        ' A clean object is not written.
        If IsDirty Then

            Dim taDataTable As New DataLayer.TOpportunityTabsData

            FillParameters(taDataTable)
            taDataTable.Update(Me)
        End If

    End Sub

    Private Sub FillParameters(ByVal taDataTable As DataLayer.TOpportunityTabsData)

        taDataTable.TabDataId = _tabDataId
        taDataTable.TabId = _tabId
        taDataTable.ObjectId = _objectId
        ' Read through the property so the Data list is serialized here.
        taDataTable.Data1 = Data1
        taDataTable.Data2 = _data2
        taDataTable.Data3 = _data3
    End Sub

#End Region

End Class
