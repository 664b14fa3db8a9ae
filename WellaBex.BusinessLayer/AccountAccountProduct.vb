Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports Csla.Validation

''' <summary>
''' Links one account product to an account as a child of AccountAccountProducts. Only the pair
''' of ids is written to the database; Name, Description, Order and Enabled are copies taken from
''' the product.
''' </summary>
<Serializable()> _
Public Class AccountAccountProduct
    Inherits CslaBusinessBase(Of AccountAccountProduct)
    Implements WellaBex.IHasName

#Region " Fields "
    Private _accountProductId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _accountProductId
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property AccountProductId() As Guid
        Get
            Return _accountProductId
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements WellaBex.IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Order() As Integer
        Get
            Return _order
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
    End Property
#End Region

    Protected Overrides Function GetIdValue() As Object
        Return _accountProductId
    End Function

#Region " Construction "
    ''' <summary>
    ''' Every instance is a child, saved only through its collection's Update.
    ''' </summary>
    Private Sub New()
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' Copies the product; the item counts as an existing assignment until marked new.
    ''' </summary>
    Friend Sub New(ByVal product As AccountProductInfo)
        Me.New()
        With product
            _accountProductId = .AccountProductId
            _name = .Name
            _description = .Description
            _order = .Order
            _enabled = .Enabled
        End With
        MarkOld(True)
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        Me.New()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' A new assignment of the product. A product unknown to the cache gives an item with only
    ''' its id.
    ''' </summary>
    Friend Shared Function NewAccountAccountProduct(ByVal accountProductId As Guid) As AccountAccountProduct
        Dim result As AccountAccountProduct
        Dim product As AccountProductInfo = GlobalCache.Instance.GetAccountProductList().Find(accountProductId)
        If product Is Nothing Then
            result = New AccountAccountProduct()
            result._accountProductId = accountProductId
        Else
            result = New AccountAccountProduct(product)
        End If
        result.MarkNew()
        Return result
    End Function

    Friend Shared Function GetAccountAccountProduct(ByVal reader As Csla.Data.SafeDataReader) As AccountAccountProduct
        Return New AccountAccountProduct(reader)
    End Function
#End Region

#Region " Data Access "
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _accountProductId = dr.GetGuid("AccountProductId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Assigns the product to the account in the database; nothing when unchanged.
    ''' </summary>
    Friend Sub Insert(ByVal account As Account)
        If Not IsDirty Then Exit Sub
        AccountAssignment.AddAccountProduct(account.AccountId, _accountProductId)
        MarkOld(True)
    End Sub

    Friend Sub Update(ByVal account As Account)
        If Not IsDirty Then Exit Sub
        AccountAssignment.AddAccountProduct(account.AccountId, _accountProductId)
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Removes the product from the account in the database. A never saved item has no row.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal account As Account)
        If IsNew Then Exit Sub
        AccountAssignment.RemoveAccountProduct(account.AccountId, _accountProductId)
        MarkNew()
    End Sub
#End Region

End Class
