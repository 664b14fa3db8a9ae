' Editable product record holding a name, description, display order, enabled flag and audit
' dates. NewProduct creates one locally with a fresh Guid. GetProduct loads one by id, or from a
' reader as a child of a Products collection, and Refresh overwrites the fields from another
' Product. FetchObject is the single loader for both the database and the copy paths, and it
' always ends by marking the object as stored. Saves copy the fields into a TProducts row through
' FillParameters, and every delete funnels into DataPortal_Delete.
Option Explicit On
Option Strict On
Imports Csla
Imports Csla.Validation
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
<Serializable()> _
Public Class Product
  Inherits CslaBusinessBase(Of Product)
  Implements IOrderedEditableDetail, IRefreshableObject, IHasAuditInfo

#Region " Business Methods "

  Private _productId As Guid = Guid.Empty
  <ComponentModel.DataObjectField(True, True)> _
  Public ReadOnly Property ProductId() As Guid
    Get
      Return _productId
    End Get
  End Property

  Private _name As String = String.Empty
  Public Property Name() As String

    Get
      Return _name
    End Get

    Set(ByVal Value As String)
      ' A null name becomes an empty string, and the change is raised only when the value differs,
      ' so repeating the current value keeps the object clean.
      If Value Is Nothing Then
        Value = String.Empty
      End If
      If _name <> Value Then
        _name = Value
        PropertyHasChanged("Name")
      End If
    End Set

  End Property

  Private _description As String = String.Empty
  ''' <summary>
  ''' Also serves IOrderedEditableDetail, so code working through that interface edits this same
  ''' field.
  ''' </summary>
  Public Property Description() As String Implements IOrderedEditableDetail.Description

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

  Private _enabled As Boolean = True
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

  Protected Overloads Overrides Function GetIdValue() As Object
    Return _productId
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

    ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")

    ' Name is required and capped at 32 characters, and Description at 1024, so for example a
    ' 40-character name breaks the length rule.
    ValidationRules.AddRule _
    (AddressOf CommonRules.StringMaxLength, _
     New CommonRules.MaxLengthRuleArgs("Name", 32))

    ValidationRules.AddRule _
    (AddressOf CommonRules.StringMaxLength, _
     New CommonRules.MaxLengthRuleArgs("Description", 1024))

  End Sub

  Protected Overrides Sub AddBusinessRules()

    AddSharedCommonRules()
    AddSharedCustomRules()

  End Sub
#End Region

#Region " Factory Methods "

  Private Sub New()
    ' require use of factory method
  End Sub

  ''' <summary>
  ''' Loaded as a child row with no source copy, so FetchObject reads every column from the reader.
  ''' </summary>
  Private Sub New(ByVal reader As SafeDataReader)
    MarkAsChild()
    FetchObject(reader, Nothing)
  End Sub

  Public Shared Function NewProduct() As Product
    Return DataPortal.Create(Of Product)()
  End Function

  Friend Shared Function GetProduct(ByVal reader As SafeDataReader) As Product
    Return New Product(reader)

  End Function

  Public Shared Function GetProduct(ByVal productId As Guid) As Product
    Return DataPortal.Fetch(Of Product)(New Criteria(productId))
  End Function

  Public Shared Sub DeleteProduct(ByVal productId As Guid)

    DataPortal.Delete(New Criteria(productId))

  End Sub

#End Region

#Region " Data Access "

  <Serializable()> _
  Private Class Criteria
    Public ProductId As Guid
    Public Sub New(ByVal productId As Guid)
      Me.ProductId = productId
    End Sub
  End Class

  <RunLocal()> _
  Protected Sub DataPortal_Create(ByVal criteria As Object)

    If _productId = Guid.Empty Then
      _productId = Guid.NewGuid
    End If
    ' Rules run right after creation, so a new product is invalid at once: its Name is still empty
    ' and StringRequired fails until a name is set.
    ValidationRules.CheckRules()

  End Sub

  Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

    Using dr As New SafeExclusiveDataReader(TProducts.SelectOne(criteria.ProductId))

      dr.Read()
      FetchObject(dr, Nothing)
      ' Checking after the load exposes stored values that break the rules, such as an over-long
      ' name.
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
  Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal sourceObject As Product)
    ' Either reads every column from the current row or copies every field from sourceObject,
    ' including the id and audit dates, so a refresh makes this object a field-for-field copy.
    If sourceObject Is Nothing Then  'A clean fetch, get the values from the data base table
      _name = dr.GetString("Name")

      _productId = dr.GetGuid("ProductId")

      _description = dr.GetString("Description")

      _order = dr.GetInt16("Order")

      _enabled = dr.GetBoolean("Enabled")
      _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
      _creationDate = dr.GetDateTimeUtc("CreationDate")
    Else 'a refresh of the object from an existing copy

      _name = sourceObject._name

      _productId = sourceObject._productId

      _description = sourceObject._description

      _order = sourceObject._order

      _enabled = sourceObject._enabled


      _lastEditDate = sourceObject._lastEditDate
      _creationDate = sourceObject._creationDate

    End If

    ' On either path the object ends up marked as existing, so a later save updates rather than
    ' inserts.
    MarkOld(True) 'don't raise an event!!!

  End Sub

  Protected Overrides Sub DataPortal_Insert()

    Dim productTable As New TProducts
    FillParameters(productTable)
    productTable.Insert(Me)
    ' The id stored by the insert is read back, replacing the one set at creation.
    _productId = productTable.ProductId

  End Sub

  Protected Overrides Sub DataPortal_Update()

    ' A clean object is not written.
    If Not Me.IsDirty Then
      Return
    End If

    Dim productTable As New TProducts
    FillParameters(productTable)
    productTable.Update(Me)

  End Sub

  Protected Overrides Sub DataPortal_DeleteSelf()
    DataPortal_Delete(New Criteria(_productId))
  End Sub

  Private Sub DataPortal_Delete(ByVal criteria As Criteria)
    TProducts.Delete(criteria.ProductId, Settings.DelArgs(ObjectTypeID.Unknown))
  End Sub

  Friend Sub DeleteSelf(ByVal products As Products)
    ' Skips objects with unsaved edits or ones never stored. After deleting, the object is marked
    ' new, so a later save would insert it again.
    If Me.IsDirty Then Exit Sub
    If Me.IsNew Then Exit Sub

    DataPortal_DeleteSelf()
    MarkNew()
  End Sub

  Private Sub FillParameters(ByVal productTable As TProducts)
    productTable.ProductId = _productId

    productTable.Name = _name

    productTable.Description = _description

    productTable.Order = _order

    productTable.Enabled = _enabled

  End Sub

#End Region

#Region " Misc. Overrides "
  ''' <summary>
  ''' The name is the display text, so anything that formats the object shows the product's name.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return _name
  End Function

  Public Overloads Overrides ReadOnly Property Id() As Guid
    Get
      Return ProductId
    End Get
  End Property

  Public Overloads Function Refresh(ByVal sourceCopy As Object, ByVal options As RefreshObjectOptions) As Boolean Implements IRefreshableObject.Refresh
    ' Anything other than a Product, including Nothing, is refused with False and leaves the
    ' object unchanged. The options argument is not used.
    If (Not sourceCopy Is Nothing) AndAlso (TypeOf sourceCopy Is Product) Then
      FetchObject(Nothing, DirectCast(sourceCopy, Product))
      Return True
    End If
    Return False
  End Function

  Public Overloads Function Refresh(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.Refresh
    ' Passes Nothing as the options, which the overload above ignores anyway.
    Return Refresh(sourceCopy, Nothing)
  End Function

  Private Function RefreshSubObject(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.RefreshSubObject
    'This object has no sub-objects
    Return False
  End Function


#End Region

End Class
