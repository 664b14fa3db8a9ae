Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

''' <summary>
''' Dictionary editor page for the contact option fields. Add, edit and delete save straight away;
''' Cancel puts the fields back as they were when the control was built.
''' </summary>
Public Class ContactOptionFieldsEditorControl
    Inherits CustomFieldsEditorControl

    ''' <summary>
    ''' Snapshot taken when the control is built. Cancel puts the store back to this list.
    ''' </summary>
    Private _oldOptionFieldList As ContactOptionFieldList

    Protected Overrides Function GetDataSource() As Object
        GlobalCache.ClearCache()
        Return ContactOptionFieldList.GetOptionFieldList()
    End Function

    Public Sub New()
        If Not Me.DesignMode Then
            GlobalCache.ClearCache()
            _oldOptionFieldList = ContactOptionFieldList.GetOptionFieldList()
            BindDetailFields()
        End If
    End Sub

    ''' <summary>
    ''' A failed delete is shown, not rethrown; the grid is rebound either way.
    ''' </summary>
    Public Overrides Sub Delete(obj As Object)
        Try
            ' obj is read late-bound, so its runtime type must expose ContactOptionFieldId.
            ContactOptionField.DeleteContactOptionField(CType(obj.ContactOptionFieldId, Guid))
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindDetailFields()
    End Sub

    Public Overrides Sub AddNew()
        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "New Field"
        If createForm.ShowDialog() = DialogResult.OK Then
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                Dim optionField As ContactOptionField = ContactOptionField.NewContactOptionField
                createForm.UpdateObject(optionField)
                optionField.Save()
                ' Unlike detail fields, no show-list row is added.
                BindDetailFields()
            End Using
        End If

    End Sub

    Private Function CreateFieldForm() As CreateCustomFieldForm
        Dim createForm As New CreateCustomFieldForm()
        createForm.CheckObjectTypeID = ObjectTypeID.ContactOptionFieldID
        Return createForm
    End Function

    Public Overrides Sub Edit(obj As Object)
        Dim optionField As ContactOptionField

        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "Edit Field"

        optionField = ContactOptionField.GetContactOptionField(CType(obj.ContactOptionFieldId, Guid))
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
    ''' Same restore by id as for detail fields, with no show-list rows touched. Fields in both
    ''' lists get six properties copied back, fields only in the current list are deleted, and
    ''' fields only in the snapshot are recreated.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim newOptionFieldList As ContactOptionFieldList = ContactOptionFieldList.GetOptionFieldList
        For Each optionField As ContactOptionField In newOptionFieldList
            If _oldOptionFieldList.Contains(optionField.ContactOptionFieldId) Then
                Dim dbOptionField As ContactOptionField = ContactOptionField.GetContactOptionField(optionField.ContactOptionFieldId)
                ' First cannot fail here, since Contains has just matched this id.
                Dim origOptionField As ContactOptionField = _oldOptionFieldList.First(Function(x) x.ContactOptionFieldId = optionField.ContactOptionFieldId)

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
                ContactOptionField.DeleteContactOptionField(optionField.ContactOptionFieldId)
            End If
        Next
        For Each optionField As ContactOptionField In _oldOptionFieldList
            If Not newOptionFieldList.Contains(optionField.ContactOptionFieldId) Then
                Dim dbOptionField As ContactOptionField = ContactOptionField.NewContactOptionField()
                ' Restore the deleted field
                dbOptionField.ContactOptionFieldId = optionField.ContactOptionFieldId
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
