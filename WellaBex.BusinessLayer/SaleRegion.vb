' Business object for one sale region (name, description, display order and enabled flag), backed
' by a DataLayer.TSaleRegion record, with audit dates held alongside. Instances come from the
' factory methods: a new one through DataPortal_Create, a root one fetched by id, or a child one
' read from a caller's data reader. Refresh copies state from another instance. Saving goes
' through the data portal to the record's Insert, Update or Delete, and ordering moves pass
' straight to the data layer.
Option Explicit On
Option Strict On

Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData

<Serializable()> _
Public Class SaleRegion
  Inherits CslaBusinessBase(Of SaleRegion)
  Implements IRefreshableObject
  Implements IHasAuditInfo

#Region "Business Methods"

#Region "Properties"

#Region " Persisted "

  Private _sourceObj As DataLayer.TSaleRegion

  <System.ComponentModel.DataObjectField(True, True)> _
  Public ReadOnly Property SaleRegionID() As System.Guid
    Get
      Return _sourceObj.SaleRegionID
    End Get
  End Property
  Public Overrides ReadOnly Property Id() As System.Guid
    Get
      Return SaleRegionID
    End Get
  End Property

  Public Property Name() As String
    Get
      Return _sourceObj.SaleRegion
    End Get
    Set(ByVal value As String)
      ' Nothing is stored as an empty string, so the StringRequired rule and the change test both
      ' see "", and setting Nothing over "" does not mark the object changed.
      If value Is Nothing Then value = String.Empty
      If _sourceObj.SaleRegion <> value Then
        _sourceObj.SaleRegion = value
        PropertyHasChanged()
      End If
    End Set
  End Property

  Public Property Description() As String
    Get
      Return _sourceObj.Description
    End Get
    Set(ByVal value As String)
      If value Is Nothing Then value = String.Empty
      If _sourceObj.Description <> value Then
        _sourceObj.Description = value
        PropertyHasChanged()
      End If
    End Set
  End Property

  Public Property Order() As Integer
    Get
      Return _sourceObj.Order
    End Get
    Set(ByVal value As Integer)
      If _sourceObj.Order <> value Then
        _sourceObj.Order = value
        PropertyHasChanged()
      End If
    End Set
  End Property

  Public Property Enabled() As Boolean
    Get
      Return _sourceObj.Enabled
    End Get
    Set(ByVal value As Boolean)
      If _sourceObj.Enabled <> value Then
        _sourceObj.Enabled = value
        PropertyHasChanged()
      End If
    End Set
  End Property

#End Region

#End Region

  Protected Overrides Function GetIdValue() As Object
    Return SaleRegionID
  End Function

  Private Sub AddCustomRules()
  End Sub

  Private Sub AddSharedCustomRules()
  End Sub

  ' WARNING!!! PITFALL AHEAD!!!
  ' There are two similar functions doing very similar things: 
  ' - AddInstanceBusinessRules
  ' - AddSharedCommonRules
  ' They differ in scope. Instance rules work with non-static data, 
  ' while shared rules are reusable in this and child classes.
  ' WARNING!!! PITFALL AHEAD!!!

  Protected Overrides Sub AddInstanceBusinessRules()
    ' Add any rules that involve multiple properties here
    AddCustomRules()
  End Sub

  Private Sub AddSharedCommonRules()
    ' Name must be non-empty and at most 32 characters long; Description may be empty but is
    ' limited to 1024 characters.
    ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Name")
    ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, _
        New Csla.Validation.CommonRules.MaxLengthRuleArgs("Name", 32))

    ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, _
        New Csla.Validation.CommonRules.MaxLengthRuleArgs("Description", 1024))
  End Sub

  Protected Overrides Sub AddBusinessRules()
    AddSharedCommonRules()
    AddSharedCustomRules()
  End Sub

  Private Sub New()
    ' Require use of Factory Methods 
  End Sub

  Public Shared Function Empty() As SaleRegion
    Dim region As New SaleRegion
    ' Returns a blank region that is marked old, so it is not treated as new.
    region.MarkOld(True)
    Return region
  End Function

  Private Sub New(ByVal reader As SafeDataReader)
    ' Require use of Factory Methods 
    MarkAsChild()
    FetchObject(reader, Nothing)
  End Sub

#End Region

#Region "Factory Methods"

  Public Shared Function NewSaleRegion() As SaleRegion
    Return DataPortal.Create(Of SaleRegion)(Nothing)
  End Function

  Public Shared Function NewSaleRegion(ByVal id As System.Guid) As SaleRegion
    Return DataPortal.Create(Of SaleRegion)(id)
  End Function

  Friend Shared Function GetSaleRegion(ByVal reader As SafeDataReader) As SaleRegion
    Return New SaleRegion(reader)
  End Function

  Public Shared Function GetSaleRegion(ByVal SaleRegionId As System.Guid) As SaleRegion
    ' An empty id returns Nothing without a data portal call.
    If SaleRegionId.Equals(Guid.Empty) Then
      Return Nothing
    Else
      Return DataPortal.Fetch(Of SaleRegion)(New Criteria(SaleRegionId))
    End If
  End Function

  Public Shared Sub DeleteSaleRegion(ByVal SaleRegionId As System.Guid)
    DataPortal.Delete(New Criteria(SaleRegionId))
  End Sub

  Public Shared Function CanMoveUp(ByVal SaleRegionId As System.Guid) As Boolean
    Return DataLayer.TSaleRegion.CanMoveUp(SaleRegionId)
  End Function

  Public Shared Function CanMoveDown(ByVal SaleRegionId As System.Guid) As Boolean
    Return DataLayer.TSaleRegion.CanMoveDown(SaleRegionId)
  End Function

  Public Shared Sub MoveDown(ByVal SaleRegionId As System.Guid)
    DataLayer.TSaleRegion.MoveDown(SaleRegionId)
  End Sub

  Public Shared Sub MoveUp(ByVal SaleRegionId As System.Guid)
    DataLayer.TSaleRegion.MoveUp(SaleRegionId)
  End Sub

#End Region

#Region "Data Access"

  <RunLocal()> _
  Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
    ' For example, NewSaleRegion(g) keeps g as the id, while NewSaleRegion() or an empty Guid gets
    ' a freshly generated one.
    If TypeOf criteria Is System.Guid Then
      _sourceObj.SaleRegionID = CType(criteria, System.Guid)
    End If
    If _sourceObj.SaleRegionID = Guid.Empty Then
      _sourceObj.SaleRegionID = System.Guid.NewGuid()
    End If
  End Sub

  Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
    Using dr As New SafeExclusiveDataReader(DataLayer.TSaleRegion.SelectOne(criteria.SaleRegionId))
      dr.Read()
      FetchObject(dr, Nothing)
      ' Rules are checked after loading, so the broken-rule state reflects the stored values.
      ValidationRules.CheckRules()
    End Using
  End Sub

#Region " Audit Info "

  ''' <summary>
  ''' Audit dates are set only by FetchObject, either from the database or from a refresh source; a
  ''' newly created region keeps default dates until it is reloaded.
  ''' </summary>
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

#End Region

  Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal copyFrom As SaleRegion)
    ' With a source instance, the record and audit dates come from it, which is the path Refresh
    ' uses. Otherwise each column is read from the reader's current row, with Order read as a
    ' 16-bit value and the dates as UTC. Both paths end with the object marked old.
    If copyFrom IsNot Nothing Then
      ' Copying fields from another object instance.
      _sourceObj = copyFrom._sourceObj
      _lastEditDate = copyFrom._lastEditDate
      _creationDate = copyFrom._creationDate
    Else
      ' Filling in fields from database
      _sourceObj.SaleRegionID = dr.GetGuid("SaleRegionID")
      _sourceObj.SaleRegion = dr.GetString("Name")
      _sourceObj.Description = dr.GetString("Description")
      _sourceObj.Order = dr.GetInt16("Order")
      _sourceObj.Enabled = dr.GetBoolean("Enabled")
      _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
      _creationDate = dr.GetDateTimeUtc("CreationDate")
    End If
    MarkOld(True)
  End Sub

  Protected Overrides Sub DataPortal_Insert()
    _sourceObj.Insert(Me)
  End Sub

  Protected Overrides Sub DataPortal_Update()
    ' An unchanged object causes no database write.
    If IsDirty Then
      _sourceObj.Update(Me)
    End If
  End Sub

  Protected Overrides Sub DataPortal_DeleteSelf()
    DataPortal_Delete(New Criteria(SaleRegionID))
  End Sub

  Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
    ' The delete arguments are looked up for the sale region object type.
    DataLayer.TSaleRegion.Delete(criteria.SaleRegionId, Settings.DelArgs(ObjectTypeID.SaleRegionID))
  End Sub

  Friend Overloads Sub DeleteSelf()
    ' Only an unchanged, already saved region is deleted; afterwards it is marked new, so saving
    ' it again would insert it.
    If Me.IsDirty Then Exit Sub

    If Me.IsNew Then Exit Sub

    DataPortal_DeleteSelf()
    MarkNew()
  End Sub

  <Serializable()> _
  Private Class Criteria
    Public SaleRegionId As System.Guid
    Public Sub New(ByVal SaleRegionId As System.Guid)
      Me.SaleRegionId = SaleRegionId
    End Sub
  End Class

#End Region

  Public Overrides Function ToString() As String
    Return Name
  End Function

#Region " IRefreshableObject "

  Public Function Refresh(ByVal sourceCopy As Object, ByVal options As RefreshObjectOptions) As Boolean Implements IRefreshableObject.Refresh
    ' The options argument is ignored.
    Return Refresh(sourceCopy)
  End Function

  Private Function Refresh(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.Refresh
    ' Returns True only when the source is a SaleRegion, in which case this object takes over its
    ' record and audit dates.
    If sourceCopy IsNot Nothing AndAlso TypeOf sourceCopy Is SaleRegion Then
      Me.FetchObject(Nothing, DirectCast(sourceCopy, SaleRegion))
      Return True
    End If
    Return False
  End Function

  Private Function IRefreshableObject_RefreshSubObject(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.RefreshSubObject
    ' Always reports False.
    Return False
  End Function

#End Region

End Class
