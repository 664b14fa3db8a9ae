Imports WellaBex.DataLayer

''' <summary>
''' The products assigned to one account.
''' </summary>
<Serializable()> _
Public Class AccountAccountProducts
    Inherits CslaBusinessCollectionBase(Of AccountAccountProducts, AccountAccountProduct)
    Implements ITypeList

    ''' <summary>
    ''' The item with that product id, or Nothing.
    ''' </summary>
    Public Function GetItem(ByVal accountProductId As Guid) As AccountAccountProduct
        Return Me.FirstOrDefault(Function(x) x.AccountProductId = accountProductId)
    End Function

    ''' <summary>
    ''' The product ids of the current items (removed ones not included).
    ''' </summary>
    Public Function GetIds() As IEnumerable(Of Guid) Implements ITypeList.GetIds
        Return From x In Me Select x.AccountProductId
    End Function

    Protected Overrides Sub ClearItems()
        ' One by one, so each removed item goes to DeletedList and is unassigned on Update.
        For Each child In Me.ToArray()
            Me.Remove(child)
        Next
        MyBase.ClearItems()
    End Sub

    ''' <summary>
    ''' Adds the product unless it is already assigned.
    ''' </summary>
    Public Sub Assign(ByVal accountProductId As Guid) Implements ITypeList.Assign
        If Not Contains(accountProductId) Then
            Add(AccountAccountProduct.NewAccountAccountProduct(accountProductId))
        End If
    End Sub

    Public Overloads Sub Remove(ByVal accountProductId As Guid) Implements ITypeList.Remove
        Dim child = GetItem(accountProductId)
        If child IsNot Nothing Then MyBase.Remove(child)
    End Sub

    Public Overloads Function Contains(ByVal accountProductId As Guid) As Boolean Implements ITypeList.Contains
        Return GetItem(accountProductId) IsNot Nothing
    End Function

#Region " Factory Methods "
    Friend Shared Function NewAccountAccountProducts() As AccountAccountProducts
        Return New AccountAccountProducts()
    End Function

    Friend Shared Function GetAccountAccountProducts(ByVal dr As Csla.Data.SafeDataReader) As AccountAccountProducts
        Dim result As New AccountAccountProducts()
        result.StartFetch()
        While dr.Read
            result.Add(AccountAccountProduct.GetAccountAccountProduct(dr))
        End While
        result.EndFetch()
        Return result
    End Function

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The given products as existing assignments.
    ''' </summary>
    Friend Sub New(ByVal list As IEnumerable(Of AccountProductInfo))
        StartFetch()
        For Each product In list
            Add(New AccountAccountProduct(product))
        Next
        EndFetch()
    End Sub
#End Region

#Region " Update "
    ''' <summary>
    ''' Writes the changes: removed products first, then new ones.
    ''' </summary>
    Friend Overloads Sub Update(ByVal account As Account)
        StartFetch()
        Try
        For Each child As AccountAccountProduct In DeletedList
            child.DeleteSelf(account)
        Next
        DeletedList.Clear()

        For Each child As AccountAccountProduct In Me
            If child.IsNew Then
                child.Insert(account)
            ElseIf child.IsDirty Then
                child.Update(account)
            End If
        Next

        If DataSyncHelper.Enabled Then
            DataSyncHelper.RegisterSubObject("AccountAccountProducts", account.Id, GetIds().ToArray())
        End If
        Finally
            EndFetch()
        End Try
    End Sub
#End Region

End Class
