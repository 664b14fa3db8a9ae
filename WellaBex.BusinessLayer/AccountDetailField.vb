' Holds one editable account detail field definition (name, data type, format, drop-down values,
' description, order, enabled flag) along with read-only creation and last-edit dates. A new
' object comes from NewAccountDetailField, which gets a new Guid. A stored object is loaded by id
' through DataPortal_Fetch, or as a child from a reader the caller has already placed on a row.
' FetchObject is the only place that maps columns to fields, and it marks the object old so the
' next save goes to DataPortal_Update, not DataPortal_Insert. Saving copies the fields into a
' TAccountDetailFields table object through FillParameters.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports Csla.Validation
Imports WellaBex.DataLayer

<Serializable()> _
Public Class AccountDetailField
    Inherits CslaBusinessBase(Of AccountDetailField)
    Implements CommonData.IHasAuditInfo
    Implements ICustomField

#Region " Business Methods "

    ''' <summary>
    ''' Backing field shared by Id, DetailFieldId and GetIdValue. It stays Guid.Empty until
    ''' DataPortal_Create, FetchObject or an insert assigns it.
    ''' </summary>
    Private _accountDetailFieldId As Guid = Guid.Empty
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _accountDetailFieldId
        End Get
    End Property
    ''' <summary>
    ''' Flagged as primary key and identity for data-bound designers. Its setter writes the same
    ''' field Id reads but calls no PropertyHasChanged, so changing it does not make the object
    ''' dirty.
    ''' </summary>
    <DataObjectField(True, True)> _
    Public Property DetailFieldId() As Guid
        Get
            Return _accountDetailFieldId
        End Get
        Set(ByVal value As Guid)
            _accountDetailFieldId = value
        End Set
    End Property

    Private _name As String = String.Empty
    Public Property Name() As String Implements ICustomField.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing is turned into an empty string so the comparison and the StringRequired rule
            ' see a single "no name" value. Setting Nothing on an already empty name raises no
            ' change.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Explicit IHasName implementation that returns the same name without adding a second public
    ''' member.
    ''' </summary>
    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Private _dataType As String = String.Empty
    Public Property DataType() As String Implements ICustomField.DataType
        Get
            Return _dataType
        End Get
        Set(ByVal value As String)
            If (value Is Nothing) Then value = String.Empty
            If _dataType <> value Then
                _dataType = value
                PropertyHasChanged("DataType")
            End If
        End Set
    End Property

    Private _dataFormat As String = String.Empty
    Public Property DataFormat() As String Implements ICustomField.DataFormat
        Get
            Return _dataFormat
        End Get
        Set(ByVal value As String)
            If (value Is Nothing) Then value = String.Empty
            If _dataFormat <> value Then
                _dataFormat = value
                PropertyHasChanged("DataFormat")
            End If
        End Set
    End Property

    Private _dropDownValues As String = String.Empty
    Public Property DropDownValues() As String Implements ICustomField.DropDownValues
        Get
            Return _dropDownValues
        End Get
        Set(ByVal value As String)
            If (value Is Nothing) Then value = String.Empty
            If _dropDownValues <> value Then
                _dropDownValues = value
                PropertyHasChanged("DropDownValues")
            End If
        End Set
    End Property

    Private _description As String = String.Empty
    Public Property Description() As String Implements ICustomField.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If (value Is Nothing) Then value = String.Empty
            If _description <> value Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held as Integer but loaded with GetInt16, so stored orders come from a 16-bit column and
    ''' widen without loss.
    ''' </summary>
    Private _order As Integer = 0
    Public Property Order() As Integer Implements ICustomField.Order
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

    Private _enabled As Boolean = True
    Public Property Enabled() As Boolean Implements ICustomField.Enabled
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

    ''' <summary>
    ''' CSLA uses this value as the object's identity, so two instances with the same Guid are
    ''' treated as the same field.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _accountDetailFieldId
    End Function

    ''' <summary>
    ''' Empty per-instance rule hook, called from AddInstanceBusinessRules; rules added here would
    ''' apply to each instance separately.
    ''' </summary>
    Private Sub AddCustomRules()
    End Sub


    Private Sub AddSharedCustomRules()
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' Shared rules: Name is required and at most 32 characters, DataType is required and at most
    ''' 25, DataFormat at most 50, Description at most 1024. DropDownValues has no limit, so a
    ''' 33-character name breaks a rule while a drop-down list of any length does not.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "DataType")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataType", 25))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataFormat", 50))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    ''' <summary>
    ''' Registers the rules shared by every instance; the custom hook is currently empty, so only
    ''' the common string rules take effect.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Validation Rules "

#End Region

#Region " Factory Methods "
    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' Child path: the caller has already moved the reader onto a row. MarkAsChild makes CSLA treat
    ''' the object as part of a parent rather than as a root saved on its own.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Passing Nothing as criteria routes to DataPortal_Create(Object), which RunLocal keeps on the
    ''' calling side.
    ''' </summary>
    Public Shared Function NewAccountDetailField() As AccountDetailField
        Return DataPortal.Create(Of AccountDetailField)(Nothing)
    End Function

    Friend Shared Function GetAccountDetailField(ByVal reader As SafeDataReader) As AccountDetailField
        Return New AccountDetailField(reader)
    End Function

    ''' <summary>
    ''' Root fetch by id. DataPortal_Fetch throws KeyNotFoundException when no row matches, and the
    ''' data portal may wrap that exception before it reaches the caller.
    ''' </summary>
    Public Shared Function GetAccountDetailField(ByVal accountDetailFieldId As Guid) As AccountDetailField
        Return DataPortal.Fetch(Of AccountDetailField)(New Criteria(accountDetailFieldId))
    End Function
    ''' <summary>
    ''' Deletes by id without loading the object, using the same DataPortal_Delete and delete
    ''' arguments as DeleteSelf.
    ''' </summary>
    Public Shared Sub DeleteAccountDetailField(ByVal accountDetailFieldId As Guid)
        DataPortal.Delete(New Criteria(accountDetailFieldId))
    End Sub

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ' The id is set before rules run, so a new object has an id at once but starts invalid
        ' because Name and DataType are still empty.
        _accountDetailFieldId = Guid.NewGuid()
        ValidationRules.CheckRules()
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As New SafeExclusiveDataReader(TAccountDetailFields.SelectOne(criteria.AccountDetailFieldId))
            ' A missing row throws instead of leaving a blank object that would look like a valid
            ' field with Guid.Empty.
            If Not reader.Read() Then
                Throw New System.Collections.Generic.KeyNotFoundException("AccountDetailField not found: " & criteria.AccountDetailFieldId.ToString())
            End If
            FetchObject(reader)
            ' Rules are rechecked after loading so stored data that breaks current limits, such as
            ' a 40-character name, shows up as broken rules.
            ValidationRules.CheckRules()
        End Using
    End Sub

    Private _lastEditDate As Date
    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Private _creationDate As Date
    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' Audit dates are read with GetDateTimeUtc and are never written back by FillParameters, so
    ''' only the data layer sets them.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        With dr
            _accountDetailFieldId = .GetGuid("AccountDetailFieldId")
            _name = .GetString("Name")
            _dataType = .GetString("DataType")
            _dataFormat = .GetString("DataFormat")
            _dropDownValues = .GetString("DropDownValues")
            _description = .GetString("Description")
            _order = .GetInt16("Order")
            _enabled = .GetBoolean("Enabled")
            _lastEditDate = .GetDateTimeUtc("LastEditDate")
            _creationDate = .GetDateTimeUtc("CreationDate")
        End With

        ' Marks the object as existing and not new, so a later save chooses DataPortal_Update.
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim detailFieldTable As New TAccountDetailFields
        FillParameters(detailFieldTable)
        detailFieldTable.Insert(Me)
        ' The id is read back from the table object after Insert, so whatever id the table holds
        ' after inserting becomes this object's id.
        _accountDetailFieldId = detailFieldTable.AccountDetailFieldId

    End Sub

    Protected Overrides Sub DataPortal_Update()
        Dim detailFieldTable As New TAccountDetailFields
        ' A clean object skips the write; the table object created above is simply discarded.
        If Not IsDirty Then Exit Sub
        FillParameters(detailFieldTable)
        detailFieldTable.Update(Me)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Self-delete reuses the criteria-based delete with the current id, so both delete paths
        ' end in the same TAccountDetailFields.Delete call.
        DataPortal_Delete(New Criteria(_accountDetailFieldId))
    End Sub

    ''' <summary>
    ''' Serializable because criteria travel through the data portal, possibly across a process
    ''' boundary.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public ReadOnly AccountDetailFieldId As Guid
        Public Sub New(ByVal accountDetailFieldId As Guid)
            Me.AccountDetailFieldId = accountDetailFieldId
        End Sub
    End Class

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Delete arguments come from settings keyed by this object's type id.
        TAccountDetailFields.Delete(criteria.AccountDetailFieldId, Settings.DelArgs(ObjectTypeID.AccountDetailFieldID))
    End Sub

    ''' <summary>
    ''' Copies every stored column except the audit dates; the id is copied too, so an insert sends
    ''' the Guid made in DataPortal_Create.
    ''' </summary>
    Private Sub FillParameters(ByVal detailFieldTable As TAccountDetailFields)
        With detailFieldTable
            .Name = _name
            .DataType = _dataType
            .DataFormat = _dataFormat
            .DropDownValues = _dropDownValues
            .Description = _description
            .Order = _order
            .Enabled = _enabled

            .AccountDetailFieldId = _accountDetailFieldId
        End With
    End Sub
#End Region

End Class
