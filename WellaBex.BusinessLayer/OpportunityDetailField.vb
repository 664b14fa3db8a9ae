' Holds the editable definition of one custom opportunity field (name, data type, format,
' drop-down values, description, order and enabled flag) and saves it through the CSLA data portal
' to TOpportunityDetailFields. NewOpportunityDetailField runs DataPortal_Create locally to assign
' a fresh Guid and run the validation rules. An existing field is fetched by Id through Criteria,
' or built as a child straight from a reader that a parent supplies. Both load paths end in
' FetchObject, which marks the object old so a later save updates instead of inserting. Saving
' copies the private fields into a table object in FillParameters, and both kinds of delete end in
' DataPortal_Delete.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

<Serializable()> _
Public Class OpportunityDetailField
    Inherits CslaBusinessBase(Of OpportunityDetailField)
    Implements ICustomField, WellaBex.CommonData.IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' Backs both Id and DetailFieldId and is what GetIdValue returns, so CSLA identity and the
    ''' delete criteria all key on this one Guid.
    ''' </summary>
    Private _opportunityDetailFieldId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    ''' <summary>
    ''' Accepts any Integer through the property, but FetchObject reads it with GetInt16, so values
    ''' loaded back from the table fit the Int16 range.
    ''' </summary>
    Private _order As Integer = 0
    ''' <summary>
    ''' New fields start out enabled until a caller turns them off.
    ''' </summary>
    Private _enabled As Boolean = True
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    Private _dropDownValues As String = String.Empty

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _opportunityDetailFieldId
        End Get
    End Property

    ''' <summary>
    ''' Marks the property as primary key and identity for data-bound designers that read
    ''' DataObjectField.
    ''' </summary>
    <DataObjectField(True, True)> _
    Public Property DetailFieldId() As Guid
        Get
            Return Me._opportunityDetailFieldId
        End Get
        Set(ByVal Value As Guid)
            _opportunityDetailFieldId = Value
        End Set
    End Property

    Public Property Name() As String Implements ICustomField.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Turns Nothing into an empty string so the comparison and the StringRequired rule
            ' always see a string; assigning the current value again leaves IsDirty untouched
            ' because PropertyHasChanged runs only on a real change.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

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
    ''' Explicit IHasName implementation that reads the same backing field as Name, but read-only
    ''' through that interface.
    ''' </summary>
    Private ReadOnly Property IHasName_Name() As String Implements WellaBex.IHasName.Name
        Get
            Return _name
        End Get
    End Property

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

    Public Property Order() As Integer Implements IOrderedEditableDetail.Order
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

    Public Property Enabled() As Boolean Implements IOrderedEditableDetail.Enabled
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

#Region " Validation Rules "

    ''' <summary>
    ''' CSLA uses this value for object identity, so two instances with the same Guid count as the
    ''' same field.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _opportunityDetailFieldId
    End Function

    Private Sub AddCustomRules()
        'add object specific custom rules here
    End Sub

    Private Sub AddSharedCustomRules()
        'add shared custom rules here
    End Sub

    ''' <summary>
    ''' Per-instance rules come only from AddCustomRules, which adds nothing at present.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' Name and DataType are required and length-capped, while DataFormat and Description are only
    ''' capped; for example a 33-character Name or an empty DataType makes the object invalid,
    ''' whereas DropDownValues has no limit here.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))

        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "DataType")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataType", 25))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataFormat", 50))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Data Access "

#Region " Criteria "

    ''' <summary>
    ''' Carries only the field's Guid and is serializable so it can cross the data portal to the
    ''' fetch and delete handlers.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public OpportunityDetailFieldId As Guid
        Public Sub New(ByVal opportunityDetailFieldId As Guid)
            Me.OpportunityDetailFieldId = opportunityDetailFieldId
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Private so callers go through the shared factory methods; the data portal still creates
    ''' instances itself.
    ''' </summary>
    Private Sub New()
    End Sub     'use factory methods

    ''' <summary>
    ''' Marks the object as a child before loading, so it is saved through its parent rather than on
    ''' its own; unlike a fetch by id, this path runs no CheckRules.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub
    Public Shared Function NewOpportunityDetailField() As OpportunityDetailField
        ' Passing Nothing as criteria routes to DataPortal_Create(Object).
        Return DataPortal.Create(Of OpportunityDetailField)(Nothing)
    End Function

    ''' <summary>
    ''' Friend so that only code in this assembly can hand in a reader already positioned on a row.
    ''' </summary>
    Friend Shared Function GetOpportunityDetailField(ByVal reader As SafeDataReader) As OpportunityDetailField
        Return New OpportunityDetailField(reader)
    End Function

    Public Shared Function GetOpportunityDetailField(ByVal opportunityDetailFieldId As Guid) As OpportunityDetailField
        Return DataPortal.Fetch(Of OpportunityDetailField)(New Criteria(opportunityDetailFieldId))
    End Function

    ''' <summary>
    ''' Deletes directly by id, without loading the object first, through the private
    ''' DataPortal_Delete overload.
    ''' </summary>
    Public Shared Sub DeleteOpportunityDetailField(ByVal opportunityDetailFieldId As Guid)
        DataPortal.Delete(New Criteria(opportunityDetailFieldId))
    End Sub

    ''' <summary>
    ''' RunLocal keeps creation in the calling process; the Guid check keeps any id already set and
    ''' fills in a new one only when it is still empty.
    ''' </summary>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        'load default values
        'skip values set in constructor
        If _opportunityDetailFieldId = Guid.Empty Then _opportunityDetailFieldId = Guid.NewGuid

        ' Checking rules at once makes a fresh object report invalid from the start, because Name
        ' and DataType are still empty.
        ValidationRules.CheckRules()
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' The Using block disposes the reader even when the not-found exception is thrown.
        Using reader As New SafeExclusiveDataReader(TOpportunityDetailFields.SelectOne(criteria.OpportunityDetailFieldId))
            ' A missing row raises KeyNotFoundException with the requested Guid in the message
            ' instead of returning an empty object.
            If Not reader.Read() Then
                Throw New System.Collections.Generic.KeyNotFoundException("OpportunityDetailField not found: " & criteria.OpportunityDetailFieldId.ToString())
            End If
            FetchObject(reader)
            ValidationRules.CheckRules()
        End Using
    End Sub

    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Columns are read by name into the backing fields directly, bypassing the setters, so no
    ''' change notifications fire; the audit dates are loaded only here and are never written back
    ''' by FillParameters.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _opportunityDetailFieldId = dr.GetGuid("OpportunityDetailFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")

        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        ' Marks the object as existing and clean so that the next save takes the update path.
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Copies the fields into a new table object and inserts the row, then takes the id back from
    ''' the table object so any key the insert set replaces the client-side Guid.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim detailFieldTable As New TOpportunityDetailFields
        FillParameters(detailFieldTable)

        detailFieldTable.Insert(Me)

        _opportunityDetailFieldId = detailFieldTable.OpportunityDetailFieldId
    End Sub

    Protected Overrides Sub DataPortal_Update()
        Dim detailFieldTable As New TOpportunityDetailFields

        ' A clean object issues no update at all; only dirty objects are written.
        If IsDirty Then
            FillParameters(detailFieldTable)
            detailFieldTable.Update(Me)
        End If
    End Sub

    ''' <summary>
    ''' Used when a deleted object is saved; it reuses the same handler as the shared
    ''' DeleteOpportunityDetailField, so both paths delete the same way.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_opportunityDetailFieldId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        TOpportunityDetailFields.Delete(criteria.OpportunityDetailFieldId, Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub

    ''' <summary>
    ''' Copies the seven editable values plus the id; creation and edit dates are left to the table
    ''' layer.
    ''' </summary>
    Private Sub FillParameters(ByVal detailFieldTable As TOpportunityDetailFields)
        detailFieldTable.Name = _name
        detailFieldTable.DataType = _dataType
        detailFieldTable.DataFormat = _dataFormat
        detailFieldTable.DropDownValues = _dropDownValues
        detailFieldTable.Description = _description
        detailFieldTable.Order = _order
        detailFieldTable.Enabled = _enabled
        detailFieldTable.OpportunityDetailFieldId = _opportunityDetailFieldId
    End Sub


#End Region

End Class
