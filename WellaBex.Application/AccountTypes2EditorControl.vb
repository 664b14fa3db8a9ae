' Account products are edited here, along with the display name of the AccountType2 user-defined
' field. The control follows the same pattern as the AccountType1 editor: each add, edit or delete
' goes straight to storage through AccountProduct and is followed by Rebind. The snapshot taken in
' the constructor drives Cancel. Save writes only TypeText to the field, after the validator
' created in OnLoad passes. Validators here are bound to the multi-type "products" property
' instead of "types".
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class AccountTypes2EditorControl
    Inherits TypesEditorControl

    ''' <summary>
    ''' Holds account products despite its name. It is the snapshot used by Cancel.
    ''' </summary>
    Private _oldAccountTypes As AccountProducts
    ''' <summary>
    ''' Set in OnLoad and used by Save, so Save needs the control to be loaded first.
    ''' </summary>
    Private nameValidator As FieldNameValidator

    Protected Overrides Sub Rebind()
        BindGrid(AccountProducts.GetAccountProducts)
    End Sub

    Public Sub New()
        ' Nothing is loaded in the designer, so the snapshot and TypeText stay unset.
        If DesignMode Then Return

        _oldAccountTypes = AccountProducts.GetAccountProducts()
        Rebind()
        Dim uf As UserDefinedField = UserDefinedField.GetUserDefinedField(UserDefinedFieldId.AccountType2)
        TypeText = uf.Name
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            AccountProduct.DeleteAccountProduct(DirectCast(obj, AccountProduct).AccountProductId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        Rebind()
    End Sub

    Private Function CreateItemForm() As CreateItemForm
        Dim f As New CreateItemForm()
        InitNameValidator(f.NameValidator, FieldNameValidatorMode.DropDownValue)
        Return f
    End Function

    ''' <summary>
    ''' Configures a validator for account objects against the products property. The mode chooses
    ''' between checking the field caption and checking item names.
    ''' </summary>
    Private Shared Sub InitNameValidator(ByVal nameValidator As FieldNameValidator, ByVal mode As FieldNameValidatorMode)
        nameValidator.Mode = mode
        nameValidator.Init(ObjectTypeID.AccountID)
        nameValidator.FieldId = AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS
    End Sub


    Public Overrides Sub AddNew()

        Using f As CreateItemForm = CreateItemForm()
            f.Text = "New Type"

            If f.ShowDialog = DialogResult.OK Then
                Dim newProduct As AccountProduct = AccountProduct.NewAccountProduct(False)
                newProduct.Name = f.ItemName
                newProduct.Description = f.Description
                ' Every new product is saved with Order 1, and editing never changes Order.
                newProduct.Order = 1
                newProduct.Enabled = f.IsEnabled
                newProduct.Save()

                Rebind()
            End If
        End Using

    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)

        Using f As CreateItemForm = CreateItemForm()
            f.Text = "Edit Type"
            Dim curItem As AccountProduct = AccountProduct.GetAccountProduct(DirectCast(obj, AccountProduct).AccountProductId)
            ' Tells the validator which product is being edited before the form is filled with its
            ' values.
            f.NameValidator.ValueId = curItem.AccountProductId
            f.ItemName = curItem.Name
            f.Description = curItem.Description
            f.IsEnabled = curItem.Enabled

            If f.ShowDialog = DialogResult.OK Then
                curItem.Name = f.ItemName
                curItem.Description = f.Description
                curItem.Enabled = f.IsEnabled
                curItem.Save()

                Rebind()
            End If
        End Using

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        nameValidator = CreateFieldNameValidator()
        InitNameValidator(nameValidator, FieldNameValidatorMode.FieldName)
    End Sub

    ''' <summary>
    ''' Products that existed in the snapshot get their old name, description, order and enabled
    ''' flag back, and products added since are deleted. Any product missing from storage is then
    ''' recreated from the snapshot. It gets a fresh ID, because NewAccountProduct is not given the
    ''' old one.
    ''' </summary>
    Public Overrides Sub Cancel()

        Dim values As AccountProducts = AccountProducts.GetAccountProducts()

        For Each item As AccountProduct In values
            If _oldAccountTypes.Contains(item.AccountProductId) Then
                Dim newItem As AccountProduct = AccountProduct.GetAccountProduct(item.AccountProductId)

                Dim oldItem As AccountProduct = _oldAccountTypes.GetItem(item.AccountProductId)
                newItem.Name = oldItem.Name
                newItem.Description = oldItem.Description
                newItem.Order = oldItem.Order
                newItem.Enabled = oldItem.Enabled

                newItem.Save()

            Else
                AccountProduct.DeleteAccountProduct(item.AccountProductId)
            End If
        Next

        For Each item As AccountProduct In _oldAccountTypes
            If Not values.Contains(item.AccountProductId) Then
                Dim newItem As AccountProduct = AccountProduct.NewAccountProduct(False)
                newItem.Name = item.Name
                newItem.Description = item.Description
                newItem.Order = item.Order
                newItem.Enabled = item.Enabled

                newItem.Save()

            End If
        Next
    End Sub

    Public Overrides Function Save() As Boolean
        ' A rejected name stops the save before anything is written and returns False.
        If Not nameValidator.Validate() Then Return False

        Dim fld As UserDefinedField = UserDefinedField.GetUserDefinedField(UserDefinedFieldId.AccountType2)
        fld.Name = TypeText
        fld.Save()

        Return True
    End Function

End Class
