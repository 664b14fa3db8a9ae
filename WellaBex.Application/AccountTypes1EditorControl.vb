' Account types are edited here, along with the display name of the AccountType1 user-defined
' field. Type changes are saved at once through AccountType, and Rebind refreshes the grid after
' each one. A snapshot taken in the constructor lets Cancel undo them. Save writes only the field
' name held in TypeText, and only after the FieldName-mode validator created in OnLoad accepts it.
' Item dialogs use a second validator in DropDownValue mode, and both are set up by
' InitNameValidator.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class AccountTypes1EditorControl
    Inherits TypesEditorControl

    ''' <summary>
    ''' Account types as they were when the control was built. Cancel restores storage to this list.
    ''' </summary>
    Private _oldAccountTypes As AccountTypes
    ''' <summary>
    ''' Created in OnLoad. Save depends on it, so the control must have loaded before Save is
    ''' called.
    ''' </summary>
    Private nameValidator As FieldNameValidator

    Protected Overrides Sub Rebind()
        BindGrid(AccountTypes.GetAccountTypes)
    End Sub

    Public Sub New()
        ' In design mode neither the snapshot nor TypeText is loaded.
        If DesignMode Then Return

        _oldAccountTypes = AccountTypes.GetAccountTypes()
        Rebind()

        Dim uf As UserDefinedField = UserDefinedField.GetUserDefinedField(UserDefinedFieldId.AccountType1)
        TypeText = uf.Name
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        nameValidator = CreateFieldNameValidator()
        InitNameValidator(nameValidator, FieldNameValidatorMode.FieldName)
    End Sub

    ''' <summary>
    ''' Points the validator at account objects and the multi-type "types" property, in either
    ''' caption mode or item-value mode.
    ''' </summary>
    Private Shared Sub InitNameValidator(ByVal nameValidator As FieldNameValidator, ByVal mode As FieldNameValidatorMode)
        nameValidator.Mode = mode
        nameValidator.Init(ObjectTypeID.AccountID)
        nameValidator.FieldId = AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            AccountType.DeleteAccountType(DirectCast(obj, AccountType).AccountTypeId)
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

    Public Overrides Sub AddNew()

        Using f As CreateItemForm = CreateItemForm()
            f.Text = "New Type"

            If f.ShowDialog = DialogResult.OK Then
                Dim newType As AccountType = AccountType.NewAccountType(False)
                newType.Name = f.ItemName
                newType.Description = f.Description
                ' New types always start with Order 1. Edit leaves Order unchanged.
                newType.Order = 1
                newType.Enabled = f.IsEnabled
                newType.Save()

                Rebind()
            End If
        End Using

    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)

        Using f As CreateItemForm = CreateItemForm()
            f.Text = "Edit Type"
            Dim curItem As AccountType = AccountType.GetAccountType(DirectCast(obj, AccountType).AccountTypeId)
            f.NameValidator.ValueId = curItem.AccountTypeId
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

    ''' <summary>
    ''' This runs in two passes: current types are restored or deleted, then missing snapshot types
    ''' are recreated. For example, with a snapshot of {A, B} and a current list of {B, C}, B gets
    ''' its old values back and C is deleted. A is recreated from its old values, but NewAccountType
    ''' gives it a new ID because the old one is not copied.
    ''' </summary>
    Public Overrides Sub Cancel()

        Dim values As AccountTypes = AccountTypes.GetAccountTypes()

        For Each item As AccountType In values
            If _oldAccountTypes.Contains(item.AccountTypeId) Then
                Dim newItem As AccountType = AccountType.GetAccountType(item.AccountTypeId)

                Dim oldItem As AccountType = _oldAccountTypes.GetItem(item.AccountTypeId)
                newItem.Name = oldItem.Name
                newItem.Description = oldItem.Description
                newItem.Order = oldItem.Order
                newItem.Enabled = oldItem.Enabled

                newItem.Save()

            Else
                AccountType.DeleteAccountType(item.AccountTypeId)
            End If
        Next

        For Each item As AccountType In _oldAccountTypes
            If Not values.Contains(item.AccountTypeId) Then

                Dim newItem As AccountType = AccountType.NewAccountType(False)
                newItem.Name = item.Name
                newItem.Description = item.Description
                newItem.Order = item.Order
                newItem.Enabled = item.Enabled
                newItem.Save()

            End If
        Next
    End Sub

    Public Overrides Function Save() As Boolean
        ' If validation fails, nothing is written and False tells the caller the save did not
        ' happen.
        If Not nameValidator.Validate() Then Return False

        Dim fld As UserDefinedField = UserDefinedField.GetUserDefinedField(UserDefinedFieldId.AccountType1)
        fld.Name = TypeText
        fld.Save()

        Return True
    End Function

End Class
