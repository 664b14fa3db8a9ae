''' <summary>
''' A settings editor for the list of contact types, built on TypesEditorControl's grid. Add, edit
''' and delete work through a CreateItemForm dialog and are written to the business layer at once.
''' The grid is rebound from storage after each change. A snapshot taken at construction lets Cancel
''' roll the stored list back to how it was when the control opened. Save only validates and stores
''' the caption text (TypeText) as the name of the ContactType1 user-defined field, because the
''' items themselves are already saved.
''' </summary>
Public Class ContactTypes1EditorControl
    Inherits TypesEditorControl

    ''' <summary>
    ''' Baseline that Cancel restores. It is read once in the constructor, before any edit is saved.
    ''' </summary>
    Private _oldContactTypes As BusinessLayer.ContactTypes
    ''' <summary>
    ''' Created in OnLoad, so Save depends on OnLoad having run first.
    ''' </summary>
    Private nameValidator As FieldNameValidator

    Protected Overrides Sub Rebind()
        BindGrid(BusinessLayer.ContactTypes.GetContactTypes())
    End Sub

    Public Sub New()
        ' Data loading and the caption lookup happen only outside designer mode.
        If Not DesignMode Then
            _oldContactTypes = BusinessLayer.ContactTypes.GetContactTypes()
            Rebind()

            Dim ud = BusinessLayer.UserDefinedField.GetUserDefinedField(CommonData.UserDefinedFieldId.ContactType1)
            TypeText = ud.Name
        End If
    End Sub

    ''' <summary>
    ''' A failed delete is shown to the user instead of being thrown, and the grid is rebound
    ''' whether or not it succeeded.
    ''' </summary>
    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            BusinessLayer.ContactType.DeleteContactType(CType(obj, BusinessLayer.ContactType).ContactTypeId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        Rebind()
    End Sub

    Public Overrides Sub AddNew()
        Using form = CreateItemForm()
            form.Text = "New Type"

            If form.ShowDialog() = DialogResult.OK Then
                Dim newObject = BusinessLayer.ContactType.NewContactType(False)
                newObject.Name = form.ItemName
                newObject.Description = form.Description
                ' Every new item gets Order 1, whatever orders the existing items have.
                newObject.Order = 1
                newObject.Enabled = form.IsEnabled
                newObject.Save()
                Rebind()
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Each dialog gets its own validator in DropDownValue mode, set up the same way as the
    ''' control's FieldName-mode validator.
    ''' </summary>
    Private Shared Function CreateItemForm() As CreateItemForm
        Dim form = New CreateItemForm()
        InitNameValidator(form.NameValidator, FieldNameValidatorMode.DropDownValue)
        Return form
    End Function
    Public Overrides Sub Edit(ByVal obj As Object)
        Using form = CreateItemForm()
            form.Text = "Edit Type"

            ' Reloads the item by id rather than editing the grid's object, so the dialog starts
            ' from the stored values.
            Dim objOld = BusinessLayer.ContactType.GetContactType(CType(obj, BusinessLayer.ContactType).ContactTypeId)
            form.NameValidator.ValueId = objOld.ContactTypeId
            form.ItemName = objOld.Name
            form.Description = objOld.Description
            form.IsEnabled = objOld.Enabled
            If form.ShowDialog() = DialogResult.OK Then
                objOld.Name = form.ItemName
                objOld.Description = form.Description
                objOld.Enabled = form.IsEnabled
                objOld.Save()
                Rebind()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Compares the stored list with the snapshot by id. For example, with snapshot {A, B} and
    ''' current {B, C}, B gets its old fields back, C is deleted and A is created again.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim contactTypes = BusinessLayer.ContactTypes.GetContactTypes()

        For Each updatedObj In contactTypes
            If _oldContactTypes.Contains(updatedObj.ContactTypeId) Then
                Dim obj = BusinessLayer.ContactType.GetContactType(updatedObj.ContactTypeId)
                Dim oldObj = _oldContactTypes.GetItem(updatedObj.ContactTypeId)
                obj.Name = oldObj.Name
                obj.Description = oldObj.Description
                obj.Order = oldObj.Order
                obj.Enabled = oldObj.Enabled
                obj.Save()
            Else
                BusinessLayer.ContactType.DeleteContactType(updatedObj.ContactTypeId)
            End If
        Next

        For Each oldObj In _oldContactTypes
            If Not contactTypes.Contains(oldObj.ContactTypeId) Then
                ' A re-created item is a new record, so its id is not the one held in the
                ' snapshot.
                Dim obj = BusinessLayer.ContactType.NewContactType(False)
                obj.Name = oldObj.Name
                obj.Description = oldObj.Description
                obj.Order = oldObj.Order
                obj.Enabled = oldObj.Enabled
                obj.Save()
            End If
        Next
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        nameValidator = CreateFieldNameValidator()

        InitNameValidator(nameValidator, FieldNameValidatorMode.FieldName)
    End Sub

    ''' <summary>
    ''' Ties a validator to contact objects and the types multitype field. Only the mode differs
    ''' between the dialog and the control.
    ''' </summary>
    Private Shared Sub InitNameValidator(ByVal nameValidator As FieldNameValidator, ByVal mode As FieldNameValidatorMode)
        nameValidator.Mode = mode
        nameValidator.Init(WellaBex.CommonData.ObjectTypeID.ContactID)
        nameValidator.FieldId = BusinessLayer.ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES
    End Sub

    ''' <summary>
    ''' Returns False without saving anything when the name check fails. Otherwise it renames the
    ''' user-defined field to the current TypeText.
    ''' </summary>
    Public Overrides Function Save() As Boolean
        If Not nameValidator.Validate() Then
            Return False
        End If
        Dim ud = BusinessLayer.UserDefinedField.GetUserDefinedField(CommonData.UserDefinedFieldId.ContactType1)
        ud.Name = TypeText
        ud.Save()

        Return True
    End Function
End Class
