' Represents one stored custom-field value for an opportunity as a CSLA child object, with its
' field name, type, format and drop-down choices copied from the field definition. An instance is
' built in one of three ways: from a reader row, where FetchObject looks the definition up in an
' OpportunityDetailFieldList; from metadata passed to the Friend constructor, as either a new or
' an existing row; or fetched alone through the DataPortal by its row id. Saving goes through
' DoSave, which writes a TOpportunityDetailData built by FillParameters only when the object is
' dirty. Clone copies the value under a different parent opportunity.
Imports Csla.Data
Imports WellaBex.DataLayer
Imports Csla
Imports WellaBex.CommonData

<Serializable()> _
Partial Public Class OpportunityDetailData
    Inherits DetailDataBase(Of OpportunityDetailData)
    Implements IHasAuditInfo

#Region " Business Methods "

#Region " DetailDataBase "

    ''' <summary>
    ''' The owning opportunity is used as the parent reference.
    ''' </summary>
    Protected Overrides ReadOnly Property ObjectRefParentId() As System.Guid
        Get
            Return Me.OpportunityID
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


    ''' <summary>
    ''' Keeps the stamp of the update scope and calls PropertyHasChanged on Data, so the object
    ''' counts as changed even when its value was not edited.
    ''' </summary>
    Public Overrides Sub SetUpdated(ByVal scope As UpdateScope)
        Me._detailsStamp = scope.Stamp
        Me.PropertyHasChanged("Data")
    End Sub

#End Region

    ''' <summary>
    ''' Marks this as the primary-key, identity column for data-bound controls.
    ''' </summary>
    <ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property DetailDataFieldId() As Guid
        Get
            Return _detailDataId
        End Get
    End Property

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

    Public ReadOnly Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
    End Property

    ''' <summary>
    ''' Id is the id of the stored value row, not of the field definition; FieldId holds the
    ''' definition's id.
    ''' </summary>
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

    ''' <summary>
    ''' Sets the row id and the whole value without change tracking, through SetFieldValue.
    ''' </summary>
    Friend Overloads Sub SetIDandData(ByVal id As Guid, ByVal data As FieldValue)
        _detailDataId = id
        SetFieldValue(data)
    End Sub

#End Region

#Region " Business Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    ''' <summary>
    ''' This rule hook and the one below only call helper methods, and those helpers are empty.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()

        'add instance rules
        AddCustomRules()

    End Sub

    Private Sub AddSharedCommonRules()

    End Sub

    Protected Overrides Sub AddBusinessRules()

        'add shared common rules
        AddSharedCommonRules()

        'add shared custom rules
        AddSharedCustomRules()

    End Sub

#End Region

#Region "Constructors"

    Private Sub New()
        ' require use of factory methods
    End Sub

#Region "Creating from current"

    ''' <summary>
    ''' Marks the object as a child, then loads it from the current reader row; FetchObject marks it
    ''' old.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader, ByVal list As OpportunityDetailFieldList)

        MarkAsChild()
        FetchObject(reader, list)

    End Sub

    ''' <summary>
    ''' With modeNew the object is marked new; otherwise it is marked old, as a row that already
    ''' exists.
    ''' </summary>
    Friend Sub New(ByVal OpportunityId As Guid, ByVal fieldId As Guid, ByVal fieldName As String, ByVal fieldType As String, _
    ByVal fieldFormat As String, ByVal fieldDDV As String, ByVal sortOrder As Integer, ByVal enabled As Boolean, ByVal modeNew As Boolean)
        MarkAsChild()

        _opportunityId = OpportunityId
        _detailFieldId = fieldId

        _fieldName = fieldName
        _fieldType = fieldType
        _fieldFormat = fieldFormat
        _fieldDropDownValues = fieldDDV
        _sortOrder = sortOrder
        _enabled = enabled

        If modeNew Then
            MarkNew()
        Else
            MarkOld(True)
        End If

    End Sub


    Friend Shared Function GetOpportunityDetailData(ByVal reader As SafeDataReader, ByVal list As OpportunityDetailFieldList) As OpportunityDetailData

        Return New OpportunityDetailData(reader, list)

    End Function

#End Region


    ''' <summary>
    ''' Returns Nothing when no row was found: the id then stays Guid.Empty and does not match the
    ''' requested id, unless the requested id was itself Guid.Empty.
    ''' </summary>
    Public Shared Function GetOpportunityDetailData(ByVal detailDataFieldId As Guid) As OpportunityDetailData

        Dim odd As OpportunityDetailData = DataPortal.Fetch(Of OpportunityDetailData)(New Criteria(detailDataFieldId))

        If odd.DetailDataFieldId <> detailDataFieldId Then Return Nothing

        Return odd

    End Function


    ''' <summary>
    ''' Always builds the object as an existing row (modeNew is False).
    ''' </summary>
    Friend Shared Function GetOpportunityDetailData(ByVal OpportunityId As Guid, ByVal fieldId As Guid, ByVal fieldName As String, ByVal fieldType As String, _
   ByVal fieldFormat As String, ByVal fieldDDV As String, ByVal sortOrder As Integer, ByVal enabled As Boolean) As OpportunityDetailData
        Return New OpportunityDetailData(OpportunityId, fieldId, fieldName, fieldType, fieldFormat, fieldDDV, sortOrder, enabled, False)
    End Function

#End Region

#Region " Data Access "

    ' used to get meld criteria 
#Region " Criteria "
    <Serializable()> _
    Protected Class Criteria

        Public Property OpportunityDetailDataFieldId() As Guid

        Public Sub New(ByVal detailDataFieldId As Guid)
            Me.OpportunityDetailDataFieldId = detailDataFieldId
        End Sub

    End Class
#End Region

#Region " Root Criteria "
    Protected Class RootCriteria

        Public Property OpportunityId() As Guid
        Public Property OpportunityDetailFieldId() As Guid

        Public Sub New(ByVal opportunityId As Guid, ByVal opportunityDetailFieldId As Guid)
            Me.OpportunityId = opportunityId
            Me.OpportunityDetailFieldId = opportunityDetailFieldId
        End Sub

    End Class

#End Region

#Region " Client-side DataPortal "

    ''' <summary>
    ''' The field definitions come from the global cache, and the rules are checked only when a row
    ''' was read.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Dim fields As OpportunityDetailFieldList = GlobalCache.Instance.GetOpportunitiesDetailFieldList(False)

        Using dr As New SafeExclusiveDataReader(TOpportunityDetailData.SelectOne(criteria.OpportunityDetailDataFieldId))
            If dr.Read() Then
                FetchObject(dr, fields)
                ValidationRules.CheckRules()
            End If
        End Using

    End Sub

#End Region

#Region " Data Access "

#Region " Dates "

    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

#End Region

#Region " Fetch "

    ''' <summary>
    ''' If the field definition is not in the list, the metadata stays at its defaults and the value
    ''' columns are not read, but the object is still marked old.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal list As OpportunityDetailFieldList)
        _detailDataId = dr.GetGuid("OpportunityDetailDataId")
        _opportunityId = dr.GetGuid("OpportunityId")
        _detailFieldId = dr.GetGuid("OpportunityDetailFieldId")

        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        Dim detailField As OpportunityDetailFieldInfo
        detailField = list.Find(_detailFieldId)

        If detailField IsNot Nothing Then
            _fieldName = detailField.Name
            _fieldType = detailField.DataType
            _fieldFormat = detailField.DataFormat
            _fieldDropDownValues = detailField.DropDownValues

            _sortOrder = detailField.SortOrder
            _enabled = detailField.Enabled

            ReadFieldValue(dr)
        End If

        MarkOld(True)
    End Sub

#End Region

#Region " Insert and Update "

    ''' <summary>
    ''' Builds a data-layer row from the current state through FillParameters.
    ''' </summary>
    Friend Function ToDbData() As TOpportunityDetailData

        Dim data As New TOpportunityDetailData

        FillParameters(data)

        Return data

    End Function

    Protected Overrides Sub DataPortal_Update()

        DoSave()

    End Sub

    ''' <summary>
    ''' Insert and update share this path, and only dirty objects are written. A new row whose id
    ''' was Guid.Empty takes the id the data row holds after Update, and ObjectFeatures.Update runs
    ''' only after a write.
    ''' </summary>
    Private Sub DoSave()

        If Me.IsDirty Then

            Dim data = ToDbData()
            data.Update(Me)

            If _detailDataId = Guid.Empty Then
                _detailDataId = data.OpportunityDetailDataId
            End If

            ObjectFeatures.Update(Of OpportunityDetailData)(Me)

        End If

    End Sub

    Protected Overrides Sub DataPortal_Insert()

        DoSave()

    End Sub

    ''' <summary>
    ''' Only the parent opportunity id is taken from the opportunity.
    ''' </summary>
    Friend Sub SetParent(ByVal opportunity As Opportunity)
        _opportunityId = opportunity.OpportunityID
    End Sub

#End Region

    ''' <summary>
    ''' In explicit mode, the text, numeric and date columns are filled from Value. Otherwise only
    ''' Data is filled, converted for the database according to the field type, and the numeric and
    ''' date columns are not set.
    ''' </summary>
    Private Sub FillParameters(ByVal detailalDataTable As TOpportunityDetailData)
        With detailalDataTable
            .OpportunityDetailDataId = _detailDataId
            .OpportunityDetailFieldId = _detailFieldId

            If ConnectionManager.CustomFieldsExplicit Then
                .Data = Me.Value.Data
                .NumericData = Me.Value.Numeric
                .DateData = Me.Value.Date
            Else
                .Data = UserFieldsHelper.GetDbValue(_fieldType, Value.Data)
            End If
            .OpportunityId = _opportunityId
        End With
    End Sub

#End Region

    ''' <summary>
    ''' MemberwiseClone copies every field, including the row id and the value; only the parent
    ''' opportunity id is changed afterwards.
    ''' </summary>
    Public Overrides Function Clone(ByVal newParentId As Guid) As OpportunityDetailData

        Dim clonedChild As OpportunityDetailData = DirectCast(MemberwiseClone, OpportunityDetailData)

        'Changing parent id
        clonedChild._opportunityId = newParentId

        Return clonedChild

    End Function

#End Region

End Class
