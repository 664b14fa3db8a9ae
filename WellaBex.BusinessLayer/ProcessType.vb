' Editable process type record holding a name, description, display order, enabled flag and audit
' dates. NewProcessType creates one locally with a fresh Guid. GetProcessType loads one by id, or
' from a reader when ProcessTypes loads them as children. Saving copies the fields into a
' TProcessTypes row through FillParameters, and deleting funnels into DataPortal_Delete. The
' setters raise PropertyHasChanged only on a real change, which drives CSLA dirty tracking and
' re-checks that property's rules.
Option Explicit On
Option Strict On

Imports Csla

Imports Csla.Security
Imports Csla.Data
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

<Serializable()> _
Public Class ProcessType
  Inherits CslaBusinessBase(Of ProcessType)
  Implements IHasAuditInfo
#Region " Business Methods "

  Private _processTypeId As Guid = Guid.Empty
  <System.ComponentModel.DataObjectField(True, True)> _
  Public ReadOnly Property ProcessTypeId() As Guid
    Get
      Return _processTypeId
    End Get
  End Property

  ''' <summary>
  ''' Returns the same value as ProcessTypeId, exposed through the base class's Id.
  ''' </summary>
  Public Overloads Overrides ReadOnly Property Id() As Guid
    Get
      Return _processTypeId
    End Get
  End Property

  Private _name As String = String.Empty
  Public Property Name() As String
    Get
      Return _name
    End Get
    Set(ByVal Value As String)
      ' Nothing is stored as an empty string, so the field is never null and the StringRequired
      ' rule sees "".
      If Value Is Nothing Then
        Value = String.Empty
      End If
      ' Assigning the current value again leaves the object clean.
      If _name <> Value Then
        _name = Value
        PropertyHasChanged("Name")
      End If
    End Set
  End Property

  Private _description As String = String.Empty
  Public Property Description() As String

    Get
      Return _description
    End Get

    Set(ByVal Value As String)
      If Value Is Nothing Then
        Value = String.Empty
      End If
      If _description <> Value Then
        _description = Value
        PropertyHasChanged("Description")
      End If
    End Set
  End Property

  Private _order As Integer = 0
  Public Property Order() As Integer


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

  Private _enabled As Boolean = True
  Public Property Enabled() As Boolean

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

  Protected Overloads Overrides Function GetIdValue() As Object
    Return _processTypeId
  End Function

#End Region

#Region " ValidationRules "
  Private Sub AddCustomRules()

    'Apply any custom rules

  End Sub
  Private Sub AddSharedCustomRules()

    'Apply any shared custom rules

  End Sub
  Protected Overrides Sub AddInstanceBusinessRules()
    AddCustomRules()
  End Sub
  Private Sub AddSharedCommonRules()
    'Apply common rules here

    ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Name")

    ' Name must be non-empty and at most 32 characters. Description may be empty but is capped at
    ' 1024, so a 33-character name marks the object invalid.
    ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Name", 32))
    ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Description", 1024))

  End Sub

  ''' <summary>
  ''' Rules added here form the type-wide set, while AddInstanceBusinessRules adds per-instance
  ''' rules and adds none.
  ''' </summary>
  Protected Overrides Sub AddBusinessRules()

    AddSharedCommonRules()
    AddSharedCustomRules()

  End Sub
#End Region

#Region " Factory Methods "

  Private Sub New()
    ' require use of factory method
  End Sub

  Private Sub New(ByVal reader As SafeDataReader)

    ' Marked as a child so that it is saved through its parent collection rather than on its own.
    MarkAsChild()
    FetchObject(reader)

  End Sub

  Public Shared Function NewProcessType() As ProcessType

    Return DataPortal.Create(Of ProcessType)()

  End Function
  Friend Shared Function GetProcessType(ByVal reader As SafeDataReader) As ProcessType

    Return New ProcessType(reader)

  End Function
  Public Shared Function GetProcessType(ByVal processtypeId As Guid) As ProcessType

    Return DataPortal.Fetch(Of ProcessType)(New Criteria(processtypeId))
  End Function
  Public Shared Sub DeleteProcessType(ByVal processtypeId As Guid)

    DataPortal.Delete(New Criteria(processtypeId))

  End Sub
#End Region

#Region " Data Access "

  <Serializable()> _
   Private Class Criteria
    Public ProcessTypeId As Guid
    Public Sub New(ByVal processtypeId As Guid)
      Me.ProcessTypeId = processtypeId
    End Sub
  End Class

  <RunLocal()> _
  Protected Sub DataPortal_Create(ByVal criteria As Object)

    ' Only an empty id is replaced. No rules are checked here, so a new object has no broken rules
    ' even though its Name is empty.
    If _processTypeId = Guid.Empty Then
      _processTypeId = Guid.NewGuid
    End If

  End Sub
  Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
    Using dr As New SafeExclusiveDataReader(TProcessTypes.SelectOne(criteria.ProcessTypeId))
      dr.Read()
      FetchObject(dr)
      ' Rules run against the loaded data, so a stored name longer than 32 characters leaves the
      ' object invalid right after fetching.
      ValidationRules.CheckRules()
    End Using
  End Sub
  Private _creationDate As Date
  Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
    Get
      Return _creationDate
    End Get
  End Property
  Private _lastEditDate As Date
  Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
    Get
      Return _lastEditDate
    End Get
  End Property
  Private Sub FetchObject(ByVal dr As SafeDataReader)

    _processTypeId = dr.GetGuid("ProcessTypeId")

    _name = dr.GetString("Name")

    _description = dr.GetString("Description")

    _order = dr.GetInt16("Order")

    _enabled = dr.GetBoolean("Enabled")
    ' Audit dates come only from storage, because FillParameters never sends them back.
    _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
    _creationDate = dr.GetDateTimeUtc("CreationDate")

    MarkOld(True) 'don't raise an event!!!
  End Sub

  Protected Overrides Sub DataPortal_Insert()

    Dim processtypeTb As New TProcessTypes()
    FillParameters(processtypeTb)
    processtypeTb.Insert(Me)
    ' The id is read back from the table object after the insert, so the object keeps whatever id
    ' was stored.
    _processTypeId = processtypeTb.ProcessTypeId

  End Sub

  Protected Overrides Sub DataPortal_Update()

    ' A clean object is not written at all.
    If Not Me.IsDirty Then
      Exit Sub
    End If

    Dim processtypeTb As New TProcessTypes()
    FillParameters(processtypeTb)
    processtypeTb.Update(Me)

  End Sub

  Protected Overrides Sub DataPortal_DeleteSelf()

    ' Reuses the criteria-based delete with the object's own id, so both delete paths run the same
    ' table call.
    DataPortal_Delete(New Criteria(_processTypeId))

  End Sub

  Private Sub DataPortal_Delete(ByVal criteria As Criteria)

    TProcessTypes.Delete(criteria.ProcessTypeId, Settings.DelArgs(ObjectTypeID.Unknown))

  End Sub

  Friend Sub DeleteSelf(ByVal processtypes As ProcessTypes)
    ' An object with unsaved edits, or one that was never stored, is left alone. Otherwise its row
    ' is deleted and the object is marked new, so a later save would insert it again instead of
    ' updating a missing row.
    If Me.IsDirty Then Exit Sub
    If Me.IsNew Then Exit Sub
    DataPortal_DeleteSelf()
    MarkNew()
  End Sub

  Private Sub FillParameters(ByVal processTypeTable As TProcessTypes)
    processTypeTable.Name = _name
    processTypeTable.Description = _description
    processTypeTable.Order = _order
    processTypeTable.Enabled = _enabled
    processTypeTable.ProcessTypeId = _processTypeId

  End Sub
#End Region


End Class
