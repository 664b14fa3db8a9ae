' Defines an action plan type as an editable CSLA object with a name, description, display order,
' enabled flag and audit dates, plus a lazily loaded collection of activities. Rows are loaded
' through FetchObject, either by the DataPortal fetch for one id or by the reader constructor used
' for list children. Inserts and updates write the type row through FillParameters and then save
' any loaded activities. Validation requires a name of at most 32 characters and limits the
' description to 1024.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Validation

<Serializable()> Public Class ActionPlanType
    Inherits CslaBusinessBase(Of ActionPlanType)
    Implements IOrderedEditableDetail
    Implements IOrderedSelection
    Implements IHasAuditInfo
#Region " Public Interface "
    ''' <summary>
    ''' Criteria carrying a type id, used for both Fetch and Delete through the data portal.
    ''' </summary>
    <Serializable()> Private Class Criteria
        Public Sub New(ByVal actionPlantypeId As Guid)
            Me.ActionPlanTypeId = actionPlantypeId
        End Sub
        Public ActionPlanTypeId As Guid
    End Class
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _actionPlanTypeId
        End Get
    End Property
#End Region
#Region " Business Properties & Methods "
    Private _actionPlanTypeId As Guid = Guid.Empty
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ActionPlanTypeId() As Guid
        Get
            Return _actionPlanTypeId
        End Get
    End Property
    Private _name As String = String.Empty
    Public Property Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string, so the field is never Nothing and the Equals
            ' call on it cannot fail. An unchanged value doesn't mark the object dirty;
            ' Description follows the same rule.
            If Value Is Nothing Then Value = String.Empty
            If Not _name.Equals(Value) Then
                _name = Value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property
    Private _description As String = String.Empty
    Public Property Description() As String Implements IOrderedEditableDetail.Description
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not _description.Equals(Value) Then
                _description = Value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property
    Private _order As Integer = 0
    Public Property Order() As Integer Implements IOrderedEditableDetail.Order, IOrderedSelection.Order
        Get
            Return _order
        End Get
        Set(ByVal Value As Integer)
            ' Equal values are ignored, so re-assigning the same order doesn't mark the object
            ' dirty.
            If Not _order.Equals(Value) Then
                _order = Value
                PropertyHasChanged("Order")
            End If
        End Set
    End Property
    Private _enabled As Boolean = True
    Public Property Enabled() As Boolean _
            Implements IOrderedEditableDetail.Enabled, IOrderedSelection.Enabled
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            If Not _enabled.Equals(Value) Then
                _enabled = Value
                PropertyHasChanged("Enabled")
            End If
        End Set
    End Property
    Private _actionPlanTypeActivities As ActionPlanTypeActivities = Nothing
    Public ReadOnly Property ActionPlanTypeActivities() As ActionPlanTypeActivities
        Get
            ' Activities load on first read with their own query. They count toward IsValid and
            ' IsDirty only once loaded.
            If _actionPlanTypeActivities Is Nothing Then
                FetchActionPlanTypeActivities()
            End If
            Return _actionPlanTypeActivities
        End Get
    End Property
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then Return False
            If _actionPlanTypeActivities IsNot Nothing Then
                If Not _actionPlanTypeActivities.IsValid Then Return False
            End If
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If MyBase.IsDirty Then Return True
            If _actionPlanTypeActivities IsNot Nothing Then
                If _actionPlanTypeActivities.IsDirty Then Return True
            End If
            Return False
        End Get
    End Property
    Protected Overrides Function GetIdValue() As Object
        Return _actionPlanTypeId
    End Function
#End Region
#Region " Validation Rules "
    Private Sub AddCustomRules()
        'you can add more instance level custom rules here
    End Sub
    Private Sub AddSharedCustomRules()
        'you can share them with children by adding them here
    End Sub
    Protected Overrides Sub AddInstanceBusinessRules()
        ''Auto Generated Code (DO NOT Change manually)
        AddCustomRules()
    End Sub
    Private Sub AddSharedCommonRules()
        ' These shared rules run for every instance. Name must be non-empty and at most 32
        ' characters; Description may be empty but no longer than 1024.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub
    Protected Overrides Sub AddBusinessRules()
        'Auto Generated Code (DO NOT Change manually)
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub
#End Region
#Region " Constructors "
    Private Sub New()
        ' Prevent direct creation
    End Sub
    ''' <summary>
    ''' Used when a parent list reads types in bulk. The object is a child and is loaded from the
    ''' reader's current row.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub
#End Region
#Region " Public Shared Factory Methods "
    Public Shared Function NewActionPlanType() As ActionPlanType
        ' Passes Nothing as the criteria, which the Object overload of DataPortal_Create accepts.
        Return DataPortal.Create(Of ActionPlanType)(Nothing)
    End Function
    Friend Shared Function GetActionPlanType(ByVal reader As Csla.Data.SafeDataReader) As ActionPlanType
        Return New ActionPlanType(reader)
    End Function
    Public Shared Function GetActionPlanType(ByVal actionPlantypeId As Guid) As ActionPlanType
        Return DataPortal.Fetch(Of ActionPlanType)(New Criteria(actionPlantypeId))
    End Function
    Public Shared Sub DeleteActionPlanType(ByVal actionPlantypeId As Guid)
        DataPortal.Delete(New Criteria(actionPlantypeId))
    End Sub
#End Region
#Region " Data Access Portal "
    <RunLocal()> Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ' A fresh object starts with Guid.Empty, so creation always assigns a new id here.
        If _actionPlanTypeId = Guid.Empty Then _actionPlanTypeId = Guid.NewGuid()
    End Sub
    ''' <summary>
    ''' Reads the one row for the id, loads it and runs the validation rules.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using safeReader = New SafeExclusiveDataReader(TActionPlanTypes.SelectOne(criteria.ActionPlanTypeId))
            safeReader.Read()
            FetchObject(safeReader)
            ValidationRules.CheckRules()
        End Using
    End Sub
#Region "Audit Properties"
    Private _creationDate As Date
    Private _lastEditDate As Date
    Public ReadOnly Property CreationDate() As System.DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate() As System.DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _LastEditDate
        End Get
    End Property
#End Region
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _actionPlanTypeId = dr.GetGuid("ActionPlanTypeId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' The column is read as a 16-bit value and widened to Integer. Audit dates are read as
        ' UTC, and MarkOld marks the loaded state as saved and clean.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub
    Private Sub FetchActionPlanTypeActivities()
        ' The reader is disposed right after the collection is built, so the collection is filled
        ' from it within GetActionPlanTypeActivities.
        Using safeReader = New SafeExclusiveDataReader(TActionPlanTypeActivities.SelectAllByActionPlanType(_actionPlanTypeId))
            _actionPlanTypeActivities = ActionPlanTypeActivities.GetActionPlanTypeActivities(safeReader)
        End Using
    End Sub
    Protected Overrides Sub DataPortal_Insert()
        Dim actionPlanTypeTable As New TActionPlanTypes()
        FillParameters(actionPlanTypeTable)
        actionPlanTypeTable.Insert(Me)
        ' The id is read back after the insert, then the activities are saved with this type as
        ' their parent.
        _actionPlanTypeId = actionPlanTypeTable.ActionPlanTypeId
        UpdateChildren()
    End Sub
    Protected Overrides Sub DataPortal_Update()
        Dim actionPlanTypeTable As New TActionPlanTypes()
        ' IsDirty includes loaded activities, so edits limited to the activities also rewrite the
        ' type row.
        If Me.IsDirty Then
            FillParameters(actionPlanTypeTable)
            actionPlanTypeTable.Update(Me)
        End If
        UpdateChildren()
    End Sub
    Private Sub UpdateChildren()
        If Not _actionPlanTypeActivities Is Nothing Then
            _actionPlanTypeActivities.Update(Me)
        End If
    End Sub
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_actionPlanTypeId))
    End Sub
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Deletes by id, passing the deletion arguments configured for the action plan type object
        ' type.
        TActionPlanTypes.Delete(criteria.ActionPlanTypeId, Settings.DelArgs(ObjectTypeID.ActionPlanTypeId))
    End Sub
    Friend Sub DeleteSelf(ByVal actionPlantypes As ActionPlanTypes)
        ' Types with unsaved edits and types never stored are left alone. After a delete, MarkNew
        ' flags the object as not stored, so a later save would insert it again.
        If Me.IsDirty = True Then Exit Sub
        If Me.IsNew Then Exit Sub
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Only the editable fields and the id go to the table object; the audit dates are not passed.
    ''' </summary>
    Private Sub FillParameters(ByVal actionPlanTypeTable As TActionPlanTypes)
        actionPlanTypeTable.Name = _name
        actionPlanTypeTable.Description = _description
        actionPlanTypeTable.Order = _order
        actionPlanTypeTable.Enabled = _enabled
        actionPlanTypeTable.ActionPlanTypeId = _actionPlanTypeId
    End Sub
#End Region

    Public Overrides Function toString() As String
        ' Returns the name, so bound lists display it.
        Return _name
    End Function
End Class
