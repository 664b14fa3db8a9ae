' Holds the values that one opportunity stores for its custom option fields, one item per field.
' Each item loads from a reader row that carries both the stored value and the field's definition:
' its name, type, format and drop-down choices. The collection's Fetch builds one item per row. On
' save, the collection's Update first gives every item the parent opportunity's id and then calls
' SaveAllItems. An item's DataPortal_Update writes through TOpportunityOptionData with the values
' from FillParameters. Reads of Data and FormatedData clear a drop-down value that is not among
' the field's choices, and UserFieldsHelper converts the raw value to its view, object or database
' form by field type.
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

''' <summary>
''' OpportunityOptionData (editable child object).<br/>
''' This is a generated <see cref="OpportunityOptionData"/> business object.
''' This class is an item of <see cref="OpportunityOptionDatas"/> collection.
''' </summary>
<Serializable()> _
Public Class OpportunityOptionData
    Inherits CslaBusinessBase(Of OpportunityOptionData)
    Implements ILegacyDetailData
    Implements IBusinessDetailData, IDetailData
    Implements IObjectRef
    Implements ICustomFieldRef
    Implements IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' Key of the stored value row. Id, OpportunityOptionDataFieldId and GetIdValue all report it,
    ''' and DataPortal_Update replaces it with the key that the table object reports after writing.
    ''' </summary>
    Private _optionDataId As Guid = Guid.Empty
    Private _optionFieldId As Guid = Guid.Empty
    Private _opportunityId As Guid = Guid.Empty
    Private _data As String = String.Empty
    ''' <summary>
    ''' These field definition values come only from the loaded row, and FillParameters never writes
    ''' them back.
    ''' </summary>
    Private _fieldName As String = String.Empty
    Private _fieldType As String = String.Empty
    Private _fieldFormat As String = String.Empty
    ''' <summary>
    ''' Raw choice text with one choice per line, parsed anew on every read of FieldDropDownValues.
    ''' </summary>
    Private _fieldDropDownValues As String = String.Empty
    Private _detailsStamp As DateTime

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _optionDataId
        End Get
    End Property

    ''' <summary>
    ''' Stores the scope's stamp and raises a change for Data. Through PropertyHasChanged this marks
    ''' the item dirty even when its value is unchanged, so the IsDirty check in DataPortal_Update
    ''' lets the write through.
    ''' </summary>
    Public Overrides Sub SetUpdated(ByVal scope As UpdateScope)
        _detailsStamp = scope.Stamp
        PropertyHasChanged("Data")
    End Sub

    ''' <summary>
    ''' Keyed by the option field id rather than this row's id, so a detail is matched to its field
    ''' definition.
    ''' </summary>
    Private ReadOnly Property DetailKey() As String Implements IBusinessDetailData.DetailKey
        Get
            Return _optionFieldId.ToString()
        End Get
    End Property

    Private ReadOnly Property FormattedData() As Object Implements IBusinessDetailData.FormattedData
        Get
            ' IsLoading returns False here, so the value comes from GetObjValue, which is given
            ' the field type, the filtered Data value and the field id.
            If IsLoading Then Return _data
            Return UserFieldsHelper.GetObjValue(FieldType, Me.Data, _optionFieldId)
        End Get
    End Property

    Private ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return False
        End Get
    End Property

#Region " Properties "
    ''' <summary>
    ''' Gets any property of <see cref="OpportunityOptionData"/> which is flagged as <see cref="DataObjectFieldAttribute"/> of type <see cref="Object"/>.
    ''' If data binding is used changes need to be done differently to ensure correct validation and suport INotifyPropertyChanged
    ''' </summary>
    ''' <value>
    ''' <para>
    ''' Optional Parameters:
    ''' OpportunityOptionDataFieldId
    ''' </para>
    ''' <para>
    ''' Required Parameters:
    ''' </para>
    ''' </value>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property OpportunityOptionDataFieldId() As Guid
        Get
            Return _optionDataId
        End Get
    End Property

    Public ReadOnly Property FieldName() As String Implements IBusinessDetailData.FieldName, ILegacyDetailData.FieldName
        Get
            Return _fieldName
        End Get
    End Property

    Public ReadOnly Property FieldType() As String Implements IBusinessDetailData.FieldType, ILegacyDetailData.FieldType
        Get
            Return _fieldType
        End Get
    End Property

    Public ReadOnly Property FieldFormat() As String Implements IBusinessDetailData.FieldFormat, ILegacyDetailData.FieldFormat
        Get
            Return _fieldFormat
        End Get
    End Property

    Public ReadOnly Property FieldDropDownValues() As List(Of String) Implements IBusinessDetailData.FieldDropDownValues, ILegacyDetailData.FieldDropDownValues
        Get
            ' The leading empty entry makes an empty value a valid choice. For example,
            ' "Red\r\nGreen\n" is split on CR and LF separately with empty pieces dropped, giving
            ' "", "Red", "Green".
            Dim result As New List(Of String)
            result.Add("")
            result.AddRange(_fieldDropDownValues.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Gets and sets the OpportunityOptionData value
    ''' </summary>
    ''' <value>String</value>
    Public Property Data() As String Implements ILegacyDetailData.Data
        Get
            ' For a DropDown field, a value missing from the choices (for example "Blue" against
            ' "", "Red", "Green") is overwritten in the field itself with "". This write raises no
            ' change. An empty value always passes because "" is always a choice.
            If _fieldType = "DropDown" AndAlso Not FieldDropDownValues.Contains(_data) Then
                _data = ""
            End If

            Return _data
        End Get
        Set(ByVal Value As String)
            ' Nothing becomes an empty string. A change is raised only when the value differs, so
            ' assigning the same value leaves the item clean.
            If Value Is Nothing Then Value = String.Empty
            If _data <> Value Then
                _data = Value
                PropertyHasChanged("Data")
            End If
        End Set
    End Property

    Public Property FormatedData() As String
        Get
            If _fieldType = "DropDown" AndAlso Not FieldDropDownValues.Contains(_data) Then
                _data = ""
            End If

            ' Builds the display form from the field type, the format, the filtered raw value and
            ' the field id.
            Return UserFieldsHelper.GetViewValue(_fieldType, _fieldFormat, _data, _optionFieldId)
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            ' The new text is compared with the current display form, not the raw value, so
            ' entering the shown text again does nothing. Any other text is stored raw in _data
            ' and raises a change for FormatedData.
            If Not FormatedData.Equals(Value) Then
                _data = Value
                PropertyHasChanged("FormatedData")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets the Opportunity Parent Id
    ''' </summary>
    Public ReadOnly Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
    End Property

    ''' <summary>
    ''' Called by the collection's Update before saving, so FillParameters sends the correct
    ''' opportunity id.
    ''' </summary>
    Friend Sub SetParent(ByVal id As Guid)
        _opportunityId = id
    End Sub

    Public ReadOnly Property OpportunityOptionFieldId() As Guid
        Get
            Return _optionFieldId
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object

        Return _optionDataId

    End Function
#End Region

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()

        ' add instance rules
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()


    End Sub

    Protected Overrides Sub AddBusinessRules()

        ' add shared rules
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub


#End Region

#Region " Factory Methods "

    Private Sub New()
        ' require use of factory methods
    End Sub

    Private Sub New(ByVal reader As SafeDataReader)
        ' The object is marked as a child before loading, so it is saved through its parent
        ' collection rather than on its own.
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Friend Shared Function GetOpportunityOptionData(ByVal reader As SafeDataReader) As OpportunityOptionData
        Return New OpportunityOptionData(reader)
    End Function

    Public Shared Function GetOpportunityOptionData(ByVal optionDataFieldId As Guid) As OpportunityOptionData
        Return DataPortal.Fetch(Of OpportunityOptionData)(New Criteria(optionDataFieldId))
    End Function

    ''' <summary>
    ''' Loads the object from the database.
    ''' </summary>
    ''' <param name="criteria">The Id of the object to fetch.</param>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' Loads the row by its id through the same FetchObject used for collection rows, then runs
        ' the validation rules on the loaded values.
        Using exclusiveReader As New SafeExclusiveDataReader(TOpportunityOptionData.SelectOne(criteria.OpportunityOptionDataFieldId))
            exclusiveReader.Read()
            FetchObject(exclusiveReader)
            ValidationRules.CheckRules()
        End Using

    End Sub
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
#End Region

    'Fetches an Opportunity optional data DR
#Region "Private Methods"

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

    ''' <summary>
    ''' Reads columns by name. The row must join the stored value with the field definition columns
    ''' Name, DataType, DataFormat and DropDownValues. MarkOld(True) at the end leaves a freshly
    ''' loaded item existing and clean, so it is not written until it changes.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)

        ' If any read in this block throws, the exception is passed on to the caller and loading
        ' stops, so the object is not marked as existing and clean.
        Try

            _optionDataId = dr.GetGuid("OpportunityOptionDataId")
            _opportunityId = dr.GetGuid("OpportunityId")
            _data = dr.GetString("Data")
            _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
            _creationDate = dr.GetDateTimeUtc("CreationDate")

        Catch ex As Exception
            Throw
        End Try

        ' Field definition columns, read after the stored value columns.
        _optionFieldId = dr.GetGuid("OpportunityOptionFieldId")

        _fieldName = dr.GetString("Name")
        _fieldType = dr.GetString("DataType")
        _fieldFormat = dr.GetString("DataFormat")
        _fieldDropDownValues = dr.GetString("DropDownValues")

        MarkOld(True)
    End Sub

    Public Sub ImportData(ByVal source As ILegacyDetailData) Implements ILegacyDetailData.ImportData
        ' Only the value is copied, through the setter, so a change is raised only when it
        ' differs. The source's own getter may already have cleared a drop-down value that is not
        ' among the choices.
        Data = source.Data
    End Sub

    Protected Overloads Overrides Sub DataPortal_Update()
        ' Clean items are skipped. After the table update, this item takes the key that the table
        ' object reports, then ObjectFeatures.Update runs for it.
        If IsDirty Then
            Dim optionalDataTable As New TOpportunityOptionData
            FillParameters(optionalDataTable)
            optionalDataTable.Update(Me)
            _optionDataId = optionalDataTable.OpportunityOptionDataId

            ' update child objects
            ObjectFeatures.Update(Of OpportunityOptionData)(Me)
        End If

    End Sub

    Friend Sub Update(ByVal opportunity As Opportunity)

        ' Takes the parent id straight from the opportunity, writes, then marks the item clean so
        ' the next save skips it unless it changes again.
        _opportunityId = opportunity.OpportunityID
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Private Sub FillParameters(ByVal optionalDataTable As TOpportunityOptionData)

        optionalDataTable.OpportunityOptionDataId = _optionDataId
        optionalDataTable.OpportunityOptionFieldId = _optionFieldId
        ' The stored text is converted by field type before it is written. The field definition
        ' values are not sent.
        optionalDataTable.Data = UserFieldsHelper.GetDbValue(_fieldType, _data)
        optionalDataTable.OpportunityId = _opportunityId
    End Sub

    ''' <summary>
    ''' FieldId and ParentId expose the option field id and the opportunity id to code that works
    ''' through the interfaces.
    ''' </summary>
    Private ReadOnly Property FieldId() As Guid Implements ICustomFieldRef.FieldId
        Get
            Return OpportunityOptionFieldId
        End Get
    End Property

    Private ReadOnly Property ParentId() As Guid Implements IObjectRef.ParentId
        Get
            Return OpportunityId
        End Get
    End Property

#End Region

#Region "Criteria"

    ''' <summary>
    ''' Carries the row id for the public GetOpportunityOptionData(Guid) fetch. It is serializable
    ''' so it can travel through DataPortal.
    ''' </summary>
    <Serializable()> _
    Protected Class Criteria

        Public OpportunityOptionDataFieldId As Guid

        Public Sub New(ByVal optionDataFieldId As Guid)
            OpportunityOptionDataFieldId = optionDataFieldId
        End Sub
    End Class

    ''' <summary>
    ''' Pairs an opportunity id with an option field id.
    ''' </summary>
    Protected Class RootCriteria

        Public OpportunityId As Guid
        Public OpportunityOptionFieldId As Guid

        Public Sub New(ByVal opportunityId As Guid, ByVal opportunityOptionFieldId As Guid)
            Me.OpportunityId = opportunityId
            Me.OpportunityOptionFieldId = opportunityOptionFieldId
        End Sub
    End Class

#End Region

End Class

''' <summary>
''' Child collection of an opportunity's option values. Every constructor marks it as a child, so it
''' is loaded and saved through its owning opportunity.
''' </summary>
<Serializable()> _
Public Class OpportunityOptionDatas
    Inherits CslaBusinessCollectionBase(Of OpportunityOptionDatas, OpportunityOptionData)

#Region " Factory Methods "

    Friend Shared Function NewOpportunityOptionDatas() As OpportunityOptionDatas
        Return New OpportunityOptionDatas()
    End Function

    Friend Shared Function GetOpportunityOptionDatas(ByVal dr As SafeDataReader) As OpportunityOptionDatas
        Return New OpportunityOptionDatas(dr)
    End Function

    Private Sub New()
        ' require use of factory methods
        MarkAsChild()

    End Sub

    Private Sub New(ByVal dr As SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

    Private Sub New(ByVal list As IList(Of OpportunityOptionData))
        MarkAsChild()
        Import(list, False)
    End Sub

    ''' <summary>
    ''' Sorts a SortedBindingList view over this collection by the named property and direction,
    ''' then builds a new child collection from that view through Import. This collection keeps its
    ''' own order.
    ''' </summary>
    Public Function GetSortedOpportunityOptionDatas(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As OpportunityOptionDatas

        Dim sortedList As New SortedBindingList(Of OpportunityOptionData)(Me)

        sortedList.ApplySort(propertyName, direction)

        Return New OpportunityOptionDatas(sortedList)

    End Function

#End Region

    Private Sub Fetch(ByVal dr As SafeDataReader)

        ' Loading is bracketed by StartFetch and EndFetch, and each row read becomes one item
        ' through the reader factory.
        StartFetch()

        While dr.Read
            Me.Add(OpportunityOptionData.GetOpportunityOptionData(dr))
        End While

        EndFetch()

    End Sub

#Region " Data Access "

    ''' <summary>
    ''' Every item gets the opportunity's id before SaveAllItems runs, so new items are written
    ''' under the right parent.
    ''' </summary>
    Friend Sub Update(ByVal opportunity As Opportunity)
        Dim optionData As OpportunityOptionData
        For Each optionData In Me
            optionData.SetParent(opportunity.OpportunityID)
        Next

        SaveAllItems()
    End Sub
#End Region
End Class
