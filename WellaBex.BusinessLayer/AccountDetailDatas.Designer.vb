<Serializable()> _
Partial Public Class AccountDetailData
    Inherits DetailDataBase(Of AccountDetailData)
    Implements CommonData.IAccountRefObject, CommonData.IHasAuditInfo

    Public Overrides Sub SetUpdated(ByVal scope As UpdateScope)
        Me._detailsStamp = scope.Stamp
        Me.PropertyHasChanged("Data")
    End Sub

#Region " ID Schema "

    Private _detailDataId As Guid = Guid.Empty
    Private _detailFieldId As Guid = Guid.Empty
    Public Overrides Function Clone(ByVal newAccountID As Guid) As AccountDetailData
        Dim copy As AccountDetailData = DirectCast(Me.MemberwiseClone(), AccountDetailData)
        copy._accountId = newAccountID
        Return copy
    End Function
    Protected Overrides ReadOnly Property ObjectRefParentId() As Guid
        Get
            Return AccountId
        End Get
    End Property
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
    End Property
    Public Overrides ReadOnly Property SortOrder() As Integer
        Get
            Return _sortOrder
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property DetailDataFieldId() As Guid
        Get
            Return _detailDataId
        End Get
    End Property

#End Region


#Region " Fields "

    Private _accountId As Guid = Guid.Empty
    Private _fieldName As String = String.Empty
    Private _fieldType As String = String.Empty
    Private _fieldFormat As String = String.Empty
    Private _fieldDropDownValues As String = String.Empty
    Private _splitDDV As String()
    Private _sortOrder As Integer
    Private _enabled As Boolean
    ''' <summary>
    ''' The scope stamp of the last save of the owning account.
    ''' </summary>
    Private _detailsStamp As Date
    ''' <summary>
    ''' While an account saves this value (Update), the row written is kept in _lastDetailData.
    ''' </summary>
    <NonSerialized()> Private _collectDetailData As Boolean
    <NonSerialized()> Private _lastDetailData As DataLayer.TAccountDetailData

    Public Overrides ReadOnly Property FieldName() As String
        Get
            Return _fieldName
        End Get
    End Property
    Public Overrides ReadOnly Property FieldType() As String
        Get
            Return _fieldType
        End Get
    End Property
    Public Overrides ReadOnly Property FieldFormat() As String
        Get
            Return _fieldFormat
        End Get
    End Property
    Protected Overrides ReadOnly Property FieldDropDownValuesString() As String
        Get
            Return _fieldDropDownValues
        End Get
    End Property

    Public ReadOnly Property LegacyData() As String
        Get
            Return Me.Data
        End Get
    End Property

    Public Sub ImportValue(ByVal fieldValue As CommonData.FieldValue)
        Me.Value = fieldValue
    End Sub

    Public ReadOnly Property AccountId() As Guid Implements CommonData.IAccountRefObject.AccountId
        Get
            Return _accountId
        End Get
    End Property

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _detailDataId
        End Get
    End Property

    Public Overrides ReadOnly Property FieldId() As Guid
        Get
            Return _detailFieldId
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _detailDataId
    End Function

    Friend Sub SetIDandData(ByVal id As Guid, ByVal data As CommonData.FieldValue)
        _detailDataId = id
        SetFieldValue(data)
    End Sub

#End Region

#Region " Constructors "

    Private Sub AddCustomRules()
    End Sub

    Private Sub AddSharedCustomRules()
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

    Private Sub New()
        ' Use factory methods and do not use directly.
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader, ByVal list As AccountDetailFieldList)
        Me.MarkAsChild()
        FetchObject(reader, list)
    End Sub

    Friend Sub New(ByVal AccountId As Guid, ByVal fieldId As Guid, _
        ByVal fieldName As String, ByVal fieldType As String, ByVal fieldFormat As String, ByVal fieldDDV As String, ByVal splitDDV() As String, ByVal sortOrder As Integer, ByVal enabled As Boolean)
        Me.MarkAsChild()
        _accountId = AccountId
        _detailFieldId = fieldId
        _fieldName = fieldName
        _fieldType = fieldType
        _fieldFormat = fieldFormat
        _fieldDropDownValues = fieldDDV
        _splitDDV = splitDDV
        _sortOrder = sortOrder
        _enabled = enabled
        MarkOld(True)
    End Sub

#End Region

#Region " Factory Methods "

    Friend Shared Function GetAccountDetailData(ByVal reader As Csla.Data.SafeDataReader, ByVal list As AccountDetailFieldList) As AccountDetailData
        Return New AccountDetailData(reader, list)
    End Function
    Friend Shared Function GetAccountDetailData(ByVal AccountId As Guid, ByVal fieldId As Guid, ByVal fieldName As String, ByVal fieldType As String, ByVal fieldFormat As String, ByVal fieldDDV As String, ByVal SplitDDV() As String, ByVal sortOrder As Integer, ByVal enabled As Boolean) As AccountDetailData
        Return New AccountDetailData(AccountId, fieldId, fieldName, fieldType, fieldFormat, fieldDDV, SplitDDV, sortOrder, enabled)
    End Function

    Public Shared Function GetAccountDetailData(ByVal detailDataFieldId As Guid) As AccountDetailData
        Dim item As AccountDetailData = Csla.DataPortal.Fetch(Of AccountDetailData)(New Criteria(detailDataFieldId))
        If item.DetailDataFieldId <> detailDataFieldId Then
            Return Nothing
        End If
        Return item
    End Function


#End Region

#Region " Data Access "

    <Serializable()> _
    Protected Class Criteria

        Public AccountDetailDataFieldId As Guid
        Public Sub New(ByVal detailDataFieldId As Guid)
            AccountDetailDataFieldId = detailDataFieldId
        End Sub
    End Class

    Protected Class RootCriteria
        Public AccountId As Guid
        Public AccountDetailFieldId As Guid
        Public Sub New(ByVal accountId As Guid, ByVal accountDetailFieldId As Guid)
            Me.AccountId = accountId
            Me.AccountDetailFieldId = accountDetailFieldId
        End Sub
    End Class

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Dim fields As AccountDetailFieldList = GlobalCache.Instance.GetAccountDetailFieldList()
        Using dr As New SafeExclusiveDataReader(DataLayer.TAccountDetailData.SelectOne(criteria.AccountDetailDataFieldId))
            If dr.Read Then
                FetchObject(dr, fields)
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub

    ''' <summary>Gets the date the account detail data was created.</summary>
    ''' <remarks>Date is stored in UTC.</remarks>
    Public ReadOnly Property CreationDate() As Date Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Private _creationDate As Date
    ''' <summary>Gets the date the account detail data was last modified.</summary>
    ''' <remarks>Date is stored in UTC.</remarks>
    Public ReadOnly Property LastEditDate() As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Private _lastEditDate As Date

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, ByVal fields As AccountDetailFieldList)
        _detailDataId = dr.GetGuid("AccountDetailDataId")
        _accountId = dr.GetGuid("AccountId")
        _detailFieldId = dr.GetGuid("AccountDetailFieldId")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        Dim field As AccountDetailFieldInfo = fields.Find(_detailFieldId)
        If field IsNot Nothing Then
            _fieldName = field.Name
            _fieldType = field.DataType
            _fieldFormat = field.DataFormat
            _fieldDropDownValues = field.DropDownValues
            _sortOrder = field.SortOrder
            _enabled = field.Enabled
            ReadFieldValue(dr, False)
        End If
        Me.MarkOld(True)
    End Sub

#Region " Save Methods "

    Protected Overrides Sub DataPortal_Update()
        UpdateDetailData()
    End Sub
    Private Function UpdateDetailData() As DataLayer.TAccountDetailData
        Dim dto As DataLayer.TAccountDetailData = CreateDetailData()
        If IsDirty() Then
            If dto.AccountDetailDataId = Guid.Empty OrElse Me.IsNew Then
                dto.Insert(Me)
                _detailDataId = dto.AccountDetailDataId
            Else
                dto.Update(Me)
            End If
            ObjectFeatures.Update(Of AccountDetailData)(Me)
        End If
        If _collectDetailData Then
            _lastDetailData = dto
        End If
        Return dto
    End Function

    Friend Function Update(ByVal account As Account) As DataLayer.TAccountDetailData
        _accountId = account.AccountId
        Dim dto As DataLayer.TAccountDetailData = Nothing
        Try
            _collectDetailData = True
            SaveObject()
            dto = _lastDetailData
        Finally
            _collectDetailData = False
            _lastDetailData = Nothing
        End Try
        If dto Is Nothing Then
            dto = CreateDetailData()
        End If
        Return dto
    End Function

    Private Function CreateDetailData() As DataLayer.TAccountDetailData
        Dim dto As New DataLayer.TAccountDetailData()
        dto.AccountDetailDataId = _detailDataId
        dto.AccountDetailFieldId = _detailFieldId
        If ConnectionManager.CustomFieldsExplicit Then
            dto.Data = Value.Data
            dto.NumericData = Value.Numeric
            dto.DateData = Value.Date
        Else
            dto.Data = UserFieldsHelper.GetDbValue(_fieldType, Value.Data)
        End If
        dto.AccountId = _accountId
        Return dto
    End Function

#End Region

#End Region

#Region " Data Access - Partial "

#End Region

End Class
