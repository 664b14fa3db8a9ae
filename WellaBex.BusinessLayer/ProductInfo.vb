' Lightweight product view used for display and text search, with no audit dates or change
' tracking. GetProductInfo fetches one by id and returns Nothing when the id is empty or no
' matching row exists. Lists build instances straight from a reader positioned on a row.
' ContainsText lets a filter match against the name and description.
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
<Serializable()> _
Public Class ProductInfo
  Inherits ReadOnlyBase(Of ProductInfo)
  Implements ITextFilterable

  Public Function ContainsText(ByVal text As String) As Boolean Implements ITextFilterable.ContainsText
    ' Delegates to BizUtils.ContainsText, with the name and description as the fields to search.
    Return BizUtils.ContainsText(text, _name, _description)
  End Function

#Region " Business Methods "

  ''' <summary>
  ''' Each call returns a new blank instance: Guid.Empty id, empty name and description, order 0 and
  ''' enabled True.
  ''' </summary>
  Public Shared ReadOnly Property Empty() As ProductInfo
    Get
      Return New ProductInfo()
    End Get
  End Property

  Private _productId As Guid = Guid.Empty
  <System.ComponentModel.DataObjectField(True, True)> _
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
      ' The setters only normalize and store the value. Unlike Product, nothing records the
      ' change, since this read-only object keeps no dirty state.
      If Value Is Nothing Then
        Value = String.Empty
      End If
      If _name <> Value Then
        _name = Value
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
      End If
    End Set

  End Property

  Protected Overloads Overrides Function GetIdValue() As Object
    Return _productId
  End Function

#End Region

#Region " Shared Factory Methods "

  Public Shared Function GetProductInfo(ByVal productId As Guid) As ProductInfo

    ' An empty id short-circuits to Nothing without touching the database.
    If productId.Equals(Guid.Empty) Then
      Return Nothing
    End If

    Dim info As ProductInfo

    info = DataPortal.Fetch(Of ProductInfo)(New Criteria(productId))

    ' When the query returns no row, DataPortal_Fetch leaves the id at Guid.Empty. For any
    ' non-empty requested id, this check therefore turns a missing product into Nothing.
    If info IsNot Nothing AndAlso info.ProductId <> productId Then
      'This is NOT expected behaviour, so return NO information...
      Return Nothing
    End If

    'Now return the result...
    Return info

  End Function
#End Region

#Region " Constructor "

  Friend Sub New(ByVal dr As SafeDataReader)
    FetchObject(dr)
  End Sub

  Private Sub New()
    ' prevent direct creation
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

  Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

    Using dr As New SafeExclusiveDataReader(TProducts.SelectOne(criteria.ProductId))
      ' A missing row is tolerated here, and the object simply stays blank.
      If dr.Read() Then
        FetchObject(dr)
      End If
    End Using

  End Sub

  Private Sub FetchObject(ByVal dr As SafeDataReader)
    _name = dr.GetString("Name")

    _productId = dr.GetGuid("ProductId")

    _description = dr.GetString("Description")

    _order = dr.GetInt16("Order")

    _enabled = dr.GetBoolean("Enabled")

  End Sub

#End Region

#Region " ToString "
  Public Overrides Function ToString() As String
    Return _name
  End Function
#End Region

End Class
