' Edits the product list in a grid and can undo every change made while it is open. The
' constructor snapshots the products into _oldProducts and loads the grid, which also fills
' _currentProducts. The item form builds its name list from _currentProducts. AddNew, Edit and
' Delete save at once and reload, and Cancel rereads the products and restores them against the
' snapshot.
Imports WellaBex.BusinessLayer

Public Class ProductItemsEditorControl
    Inherits ItemsEditorControl
    Private _oldProducts As Products
    ''' <summary>
    ''' The list last loaded into the grid. RefreshData replaces it, and CreateItemForm builds its
    ''' names from it, so RefreshData must run before any form is made.
    ''' </summary>
    Private _currentProducts As Products

    ' called in case of deny create of product by BL
    Private Sub HandleEx(ByVal ex As Exception, ByVal form As CreateItemForm)
        GCF.LogService.ShowEx(NotifyUserException.Create(ex, "Unable to create new product with name '{0}': name can be too long or invalid", form.ItemName))
    End Sub

    Public Overrides Sub RefreshData()
        _currentProducts = Products.GetProducts()
        Me.dgvItems.DataSource = _currentProducts
    End Sub

    Public Sub New()
        InitializeComponent()
        If Not Me.DesignMode Then
            _oldProducts = Products.GetProducts()
            RefreshData()
        End If
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            Product.DeleteProduct(CType(obj, Product).ProductId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        RefreshData()
    End Sub


    Private Function CreateItemForm() As CreateItemForm
        Dim itemForm As New CreateItemForm

        itemForm.NameValidator.Mode = FieldNameValidatorMode.Custom
        itemForm.NameValidator.CustomNames = (From x As Product In _currentProducts Select New NameWithId(x.Name, x.ID)).ToArray()

        Return itemForm
    End Function

    Public Overrides Sub AddNew()
        Using itemForm = CreateItemForm()
            itemForm.Text = "New Product"
            If itemForm.ShowDialog = DialogResult.OK Then
                Dim newProduct = Product.NewProduct
                Try
                    newProduct.Name = itemForm.ItemName
                    newProduct.Description = itemForm.Description
                    ' Every new product gets Order 1, whatever the orders of the existing products
                    ' are.
                    newProduct.Order = 1
                    newProduct.Enabled = itemForm.IsEnabled
                    newProduct.Save()
                Catch ex As Exception
                    HandleEx(ex, itemForm)
                End Try
                ' Reloads even when the save threw, so the grid matches the stored products.
                RefreshData()
            End If
        End Using
    End Sub


    Public Overrides Sub Edit(ByVal obj As Object)
        Using itemForm = CreateItemForm()
            itemForm.Text = "Edit Product"
            Dim editedProduct = Product.GetProduct(CType(obj, Product).ProductId)
            ' The validator gets the edited product's ID, which matches one of the pairs in its
            ' CustomNames list.
            itemForm.NameValidator.ValueId = editedProduct.ID
            itemForm.ItemName = editedProduct.Name
            itemForm.Description = editedProduct.Description
            itemForm.IsEnabled = editedProduct.Enabled
            If itemForm.ShowDialog = DialogResult.OK Then
                Try
                    editedProduct.Name = itemForm.ItemName
                    editedProduct.Description = itemForm.Description
                    editedProduct.Enabled = itemForm.IsEnabled

                    ' When IsValid is false, nothing is saved, the grid is not reloaded and no
                    ' message is shown.
                    If editedProduct.IsValid Then
                        editedProduct.Save()
                        RefreshData()
                    End If
                Catch ex As Exception
                    HandleEx(ex, itemForm)
                End Try
            End If
        End Using
    End Sub


    Public Overrides Sub Cancel()
        Dim productsList As Products = Products.GetProducts
        For Each productInfo As Product In productsList
            ' Example: snapshot {A, B}, store {B, C}. B is reset to its snapshot values, C is
            ' deleted, and the second loop recreates A.
            If _oldProducts.Contains(productInfo.ProductId) Then
                Dim currentProduct As Product = Product.GetProduct(productInfo.ProductId)
                Dim oldproduct As Product = _oldProducts.GetItem(productInfo.ProductId)
                currentProduct.Name = oldproduct.Name
                currentProduct.Description = oldproduct.Description
                currentProduct.Order = oldproduct.Order
                currentProduct.Enabled = oldproduct.Enabled
                currentProduct.Save()
            Else
                Product.DeleteProduct(productInfo.ProductId)
            End If
        Next

        For Each productInfo As Product In _oldProducts
            If Not productsList.Contains(productInfo.ProductId) Then
                ' Only Name, Description, Order and Enabled are copied onto the new product. Its
                ' ProductId is not taken from the snapshot.
                Dim restoredProduct As Product = Product.NewProduct

                restoredProduct.Name = productInfo.Name
                restoredProduct.Description = productInfo.Description
                restoredProduct.Order = productInfo.Order
                restoredProduct.Enabled = productInfo.Enabled
                restoredProduct.Save()
            End If
        Next

    End Sub

End Class
