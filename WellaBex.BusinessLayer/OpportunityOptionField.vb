Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

''' <summary>
''' OpportunityOptionField (editable child object).<br/>
''' This is a generated <see cref="OpportunityOptionField"/> business object.
''' This class is an item of <see cref="OpportunityOptionFieldList"/> collection.
''' </summary>
<Serializable()> _
Public Class OpportunityOptionField
    Inherits CslaBusinessBase(Of OpportunityOptionField)
    Implements ICustomField
    Implements IHasAuditInfo

#Region " Business Methods "

    Private _opportunityOptionFieldId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    ''' <summary>
    ''' New fields start enabled with order 0.
    ''' </summary>
    Private _enabled As Boolean = True
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    Private _dropDownValues As String = String.Empty

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _opportunityOptionFieldId
        End Get
    End Property

    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

#Region " Properties "
    ''' <summary>
    ''' Gets any property of <see cref="OpportunityOptionField"/> which is flagged as <see cref="DataObjectFieldAttribute"/> of type <see cref="Object"/>.
    ''' If data binding is used changes need to be done differently to ensure correct validation and suport INotifyPropertyChanged
    ''' </summary>
    ''' <value>
    ''' <para>
    ''' Optional Parameters:
    ''' OpportunityOptionFieldId
    ''' </para>
    ''' <para>
    ''' Required Parameters:
    ''' </para>
    ''' </value>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public Property OpportunityOptionFieldId() As Guid
        Get
            Return _opportunityOptionFieldId
        End Get
        Set(ByVal Value As Guid)
            ' Changing the id does not call PropertyHasChanged, so it neither marks the object
            ' dirty nor reruns validation.
            If Not _opportunityOptionFieldId.Equals(Value) Then
                _opportunityOptionFieldId = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Name value
    ''' </summary>
    ''' <value>String</value>
    Public Property Name() As String Implements ICustomField.Name
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _name <> Value Then
                _name = Value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the DataType value
    ''' </summary>
    ''' <value>String</value>
    Public Property DataType() As String Implements ICustomField.DataType
        Get
            Return _dataType
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _dataType <> Value Then
                _dataType = Value
                PropertyHasChanged("DataType")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the DataFormat value
    ''' </summary>
    ''' <value>String</value>
    Public Property DataFormat() As String Implements ICustomField.DataFormat
        Get
            Return _dataFormat
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _dataFormat <> Value Then
                _dataFormat = Value
                PropertyHasChanged("DataFormat")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the DropDownValues value
    ''' </summary>
    ''' <value>String</value>
    Public Property DropDownValues() As String Implements ICustomField.DropDownValues
        Get
            Return _dropDownValues
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _dropDownValues <> Value Then
                _dropDownValues = Value
                PropertyHasChanged("DropDownValues")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Description value
    ''' </summary>
    ''' <value>String</value>
    Public Property Description() As String Implements IOrderedEditableDetail.Description
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _description <> Value Then
                _description = Value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Order value
    ''' </summary>
    ''' <value>Integer</value>
    Public Property [Order]() As Integer Implements IOrderedEditableDetail.Order
        Get
            Return _order
        End Get
        Set(ByVal Value As Integer)
            If _order <> Value Then
                _order = Value
                PropertyHasChanged("Order")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and sets the Enabled value
    ''' </summary>
    ''' <value>Boolean</value>
    Public Property Enabled() As Boolean Implements IOrderedEditableDetail.Enabled
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            If _enabled <> Value Then
                _enabled = Value
                PropertyHasChanged("Enabled")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the properties key value.
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function GetIdValue() As Object

        Return _opportunityOptionFieldId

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

        ' Name is required and limited to 32 characters. An empty name or a 33-character name
        ' leaves the object invalid.
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))

        ' DataType is required and limited to 25 characters. DataFormat allows up to 50 characters
        ' and Description up to 1024, and both may stay empty. DropDownValues, Order and Enabled
        ' have no rule here.
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "DataType")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataType", 25))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataFormat", 50))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))

    End Sub

    Protected Overrides Sub AddBusinessRules()

        ' add shared rules
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub


#End Region

#Region " Factory Methods "

    'Needed for serialization 
    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' Marked as a child, so a loaded field is saved through its list rather than on its own.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Factory method. Creates a new <see cref="OpportunityOptionField"/> object.
    ''' </summary>
    ''' <returns>A reference to the created <see cref="OpportunityOptionField"/> object.</returns>
    Public Shared Function NewOpportunityOptionField() As OpportunityOptionField
        ' The criteria is Nothing; DataPortal_Create does not read it.
        Return DataPortal.Create(Of OpportunityOptionField)(Nothing)
    End Function

    ''' <summary>
    ''' Factory method. Loads a <see cref="OpportunityOptionField"/> object from the given SafeDataReader.
    ''' </summary>
    ''' <returns>A reference to the fetched <see cref="OpportunityOptionField"/> object.</returns>
    Friend Shared Function GetOpportunityOptionField(ByVal reader As SafeDataReader) As OpportunityOptionField
        Return New OpportunityOptionField(reader)
    End Function

    ''' <summary>
    ''' Factory method. Fetches a <see cref="OpportunityOptionField"/> object by its Id.
    ''' </summary>
    ''' <returns>A reference to the fetched <see cref="OpportunityOptionField"/> object.</returns>
    Public Shared Function GetOpportunityOptionField(ByVal opportunityOptionFieldId As Guid) As OpportunityOptionField
        Return DataPortal.Fetch(Of OpportunityOptionField)(New Criteria(opportunityOptionFieldId))
    End Function

    ''' <summary>
    ''' Factory method. Deletes a <see cref="OpportunityOptionField"/> object.
    ''' </summary>
    ''' <param name="opportunityOptionFieldId">OpportunityOptionFieldId of the object to be deleted.</param>
    Public Shared Sub DeleteOpportunityOptionField(ByVal opportunityOptionFieldId As Guid)
        DataPortal.Delete(New Criteria(opportunityOptionFieldId))
    End Sub

    ''' <summary>
    ''' Initialize values for a new object.
    ''' </summary>
    ''' <param name="criteria">Not used.</param>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        ' Runs locally because of RunLocal. A new id is generated only if none is set, so the
        ' object has its key before its first insert.
        If _opportunityOptionFieldId = Guid.Empty Then
            _opportunityOptionFieldId = Guid.NewGuid
        End If
        ' Rules run on the fresh object, so it starts invalid until Name and DataType are filled
        ' in.
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' Fetches an object.
    ''' </summary>
    ''' <param name="criteria">The criteria to fetch by.</param>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using exclusiveReader As New SafeExclusiveDataReader(TOpportunityOptionFields.SelectOne(criteria.OpportunityOptionFieldId))
            If Not exclusiveReader.Read() Then
                Throw New System.Collections.Generic.KeyNotFoundException("OpportunityOptionField not found: " & criteria.OpportunityOptionFieldId.ToString())
            End If
            FetchObject(exclusiveReader)
            ValidationRules.CheckRules()
        End Using

    End Sub
    ''' <summary>
    ''' Gets the Creation Date of the object.
    ''' </summary>
    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' Gets the Last Edit Date of the object.
    ''' </summary>
    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
#End Region

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

#Region " Data Access "
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _opportunityOptionFieldId = dr.GetGuid("OpportunityOptionFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        ' Order is read as a 16-bit value and widened to Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        ' Audit dates are read as UTC.
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        ' Marks the loaded object as existing and clean, so saving it goes through
        ' DataPortal_Update, which writes only after an edit.
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Inserts a new <see cref="OpportunityOptionField"/> object in the database.
    ''' </summary>
    Protected Overloads Overrides Sub DataPortal_Insert()
        Dim optionFieldTable As New TOpportunityOptionFields
        FillParameters(optionFieldTable)
        optionFieldTable.Insert(Me)
        ' The id is taken from the table object after Insert rather than kept from before the
        ' call.
        _opportunityOptionFieldId = optionFieldTable.OpportunityOptionFieldId
    End Sub

    ''' <summary>
    ''' Updates in the database all changes made to the <see cref="OpportunityOptionField"/> object.
    ''' </summary>
    Protected Overloads Overrides Sub DataPortal_Update()
        ' A clean field is not written.
        If IsDirty Then
            Dim optionFieldTable As New TOpportunityOptionFields
            FillParameters(optionFieldTable)
            optionFieldTable.Update(Me)
        End If

    End Sub

    ''' <summary>
    ''' Self deletes the <see cref="OpportunityOptionField"/> object from database.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Deletes by this object's own id through the same path as DeleteOpportunityOptionField.
        DataPortal_Delete(New Criteria(_opportunityOptionFieldId))
    End Sub

    ''' <summary>
    ''' Deletes the <see cref="OpportunityOptionField"/> object from database based on Id.
    ''' </summary>
    ''' <param name="criteria"><see cref="Criteria"/> object of <see cref="OpportunityOptionField"/> to be deleted.</param>
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        TOpportunityOptionFields.Delete(criteria.OpportunityOptionFieldId, Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub
    ''' <summary>
    ''' Fill the insert/update parameters for <see cref="OpportunityOptionField"/> object.
    ''' </summary>
    ''' <param name="optionFieldTable">TOpportunityOptionFields object.</param>
    Private Sub FillParameters(ByVal optionFieldTable As TOpportunityOptionFields)

        optionFieldTable.Name = _name
        optionFieldTable.DataType = _dataType
        optionFieldTable.DataFormat = _dataFormat
        optionFieldTable.DropDownValues = _dropDownValues
        optionFieldTable.Description = _description
        optionFieldTable.Order = _order
        optionFieldTable.Enabled = _enabled
        optionFieldTable.OpportunityOptionFieldId = _opportunityOptionFieldId
    End Sub
#End Region

#Region "Criteria"

    <Serializable()> _
    Private Class Criteria

        Public OpportunityOptionFieldId As Guid

        Public Sub New(ByVal opportunityOptionFieldId As Guid)
            Me.OpportunityOptionFieldId = opportunityOptionFieldId

        End Sub
    End Class

#End Region
End Class

''' <summary>
''' Field definitions loaded together from TOpportunityOptionFields.SelectAll.
''' </summary>
<Serializable()> _
Public Class OpportunityOptionFieldList
    Inherits CslaBusinessCollectionBase(Of OpportunityOptionFieldList, OpportunityOptionField)

#Region " Business Methods "

    Public Function Contains(ByVal Id As Guid) As Boolean

        ' Linear scan by id, so each call costs time in proportion to the list length.
        For Each child As OpportunityOptionField In Me
            If child.OpportunityOptionFieldId = Id Then
                Return True
            End If
        Next

        Return False

    End Function

    Public Function GetItem(ByVal Id As Guid) As OpportunityOptionField

        ' Returns the first item with the id, or Nothing when none matches.
        For Each child As OpportunityOptionField In Me
            If child.OpportunityOptionFieldId = Id Then
                Return child
            End If
        Next

        Return Nothing

    End Function

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' require use of factory methods
    End Sub

    Private Sub New(ByVal list As IList(Of OpportunityOptionField))
        For Each child As OpportunityOptionField In list
            Me.Add(child)
        Next
    End Sub

    ''' <summary>
    ''' Factory method. Loads a List of <see cref="OpportunityOptionField"/> collection.
    ''' </summary>
    ''' <returns>A reference to the loaded <see cref="OpportunityOptionFieldList"/> object.</returns>
    Public Shared Function GetOptionFieldList() As OpportunityOptionFieldList
        Return DataPortal.Fetch(Of OpportunityOptionFieldList)(Nothing)
    End Function

    Public Function GetSortedOptionFieldList(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As OpportunityOptionFieldList

        Dim sortedList As New SortedBindingList(Of OpportunityOptionField)(Me)

        sortedList.ApplySort(propertyName, direction)

        ' Returns a new list built from the sorted view; this list keeps its own order.
        Return New OpportunityOptionFieldList(sortedList)

    End Function

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Loads a collection of <see cref="OpportunityOptionField"/> objects.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Object)

        ' The reader is disposed when loading ends, whether or not it fails.
        Using exclusiveReader As New SafeExclusiveDataReader(TOpportunityOptionFields.SelectAll())
            Fetch(exclusiveReader)
        End Using
    End Sub

    ''' <summary>
    ''' Loads all <see cref="OpportunityOptionField"/> collection items from the given SafeDataReader.
    ''' </summary>
    ''' <param name="reader">The SafeDataReader to use.</param>
    Private Sub Fetch(ByVal reader As SafeDataReader)

        StartFetch()

        While reader.Read()
            ' Each row becomes a child item through the Friend constructor.
            Add(New OpportunityOptionField(reader))
        End While

        EndFetch()
    End Sub

#End Region

End Class
