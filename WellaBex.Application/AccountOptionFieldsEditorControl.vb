' Manages account option custom fields the same way: every add, edit and delete is saved at once
' and then rebound. The constructor snapshots the list into _oldOptionFieldList. Cancel resets
' fields present in both lists, deletes fields added since the snapshot, and recreates deleted
' fields with their original IDs. Unlike the detail-field editor, it does not touch the config
' data set. Items are read through late binding on AccountOptionFieldId.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class AccountOptionFieldsEditorControl
    Inherits CustomFieldsEditorControl

    Private _oldOptionFieldList As AccountOptionFieldList

    Protected Overrides Function GetDataSource() As Object
        ' Clears the global cache before each fetch, as the constructor does before taking the
        ' snapshot.
        GlobalCache.ClearCache()
        Return AccountOptionFieldList.GetOptionFieldList()
    End Function

    Public Sub New()
        If Not Me.DesignMode Then
            GlobalCache.ClearCache()
            ' Cancel compares against this snapshot, taken once when the control is built.
            _oldOptionFieldList = AccountOptionFieldList.GetOptionFieldList()
            BindDetailFields()
        End If
    End Sub

    Public Overrides Sub Delete(obj As Object)
        Try
            ' Late-bound access: obj must expose AccountOptionFieldId convertible to Guid.
            ' Otherwise the runtime error is caught and shown, and the list is still rebound.
            AccountOptionField.DeleteAccountOptionField(CType(obj.AccountOptionFieldId, Guid))
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindDetailFields()
    End Sub

    Public Overrides Sub AddNew()
        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "New Field"
        If createForm.ShowDialog() = DialogResult.OK Then
            ' Keeps one connection open across the save and the rebind.
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                Dim optionField As AccountOptionField = AccountOptionField.NewAccountOptionField
                createForm.UpdateObject(optionField)
                optionField.Save()
                BindDetailFields()
            End Using
        End If

    End Sub

    Private Function CreateFieldForm() As CreateCustomFieldForm
        Dim createForm As New CreateCustomFieldForm()
        createForm.CheckObjectTypeID = ObjectTypeID.AccountOptionFieldID
        Return createForm
    End Function

    Public Overrides Sub Edit(obj As Object)
        Dim optionField As AccountOptionField

        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "Edit Field"

        ' This late-bound read has no Try, so an object without AccountOptionFieldId throws out of
        ' Edit.
        optionField = AccountOptionField.GetAccountOptionField(CType(obj.AccountOptionFieldId, Guid))
        createForm.InitFromObject(optionField)
        If createForm.ShowDialog() = DialogResult.OK Then
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                createForm.UpdateObject(optionField)
                optionField.Save()
                BindDetailFields()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Example: snapshot {A,B} and current {B,C}. B gets its snapshot values back, C is deleted,
    ''' and A is recreated with its old ID.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim newOptionFieldList As AccountOptionFieldList = AccountOptionFieldList.GetOptionFieldList
        For Each optionField As AccountOptionField In newOptionFieldList
            If _oldOptionFieldList.Contains(optionField.AccountOptionFieldId) Then
                Dim dbOptionField As AccountOptionField = AccountOptionField.GetAccountOptionField(optionField.AccountOptionFieldId)
                ' The snapshot's elements are AccountOptionField objects, and their values are
                ' copied onto the freshly loaded instance before it is saved.
                Dim origOptionField As AccountOptionField = _oldOptionFieldList.First(Function(x) x.AccountOptionFieldId = optionField.AccountOptionFieldId)

                ' Restore to original settings
                dbOptionField.Name = origOptionField.Name
                dbOptionField.DataType = origOptionField.DataType
                dbOptionField.DataFormat = origOptionField.DataFormat
                dbOptionField.Description = origOptionField.Description
                dbOptionField.Order = origOptionField.Order
                dbOptionField.Enabled = origOptionField.Enabled

                dbOptionField.Save()
            Else
                ' Delete the field that is not in the original list
                AccountOptionField.DeleteAccountOptionField(optionField.AccountOptionFieldId)
            End If
        Next
        ' The second pass restores fields present in the snapshot but missing from the current
        ' list.
        For Each optionField As AccountOptionField In _oldOptionFieldList
            If Not newOptionFieldList.Contains(optionField.AccountOptionFieldId) Then
                Dim dbOptionField As AccountOptionField = AccountOptionField.NewAccountOptionField()
                ' Restore the deleted field
                dbOptionField.AccountOptionFieldId = optionField.AccountOptionFieldId
                dbOptionField.Name = optionField.Name
                dbOptionField.DataType = optionField.DataType
                dbOptionField.DataFormat = optionField.DataFormat
                dbOptionField.Description = optionField.Description
                dbOptionField.Order = optionField.Order
                dbOptionField.Enabled = optionField.Enabled

                dbOptionField.Save()
            End If
        Next
    End Sub
End Class
