' Edits the list of opportunity option fields, using the same snapshot-and-undo scheme as the
' detail field editor but without any config data set rows. The constructor stores the option
' field list and binds the grid through the base class. AddNew, Edit and Delete save straight to
' the store and rebind. Cancel rereads the list and uses the stored snapshot to undo those saves
' by id.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class OpportunityOptionFieldsEditorControl
    Inherits CustomFieldsEditorControl

    ''' <summary>
    ''' Taken once in the constructor and read only by Cancel.
    ''' </summary>
    Private _oldOptionFieldList As OpportunityOptionFieldList

    Protected Overrides Function GetDataSource() As Object
        GlobalCache.ClearCache()
        Return OpportunityOptionFieldList.GetOptionFieldList
    End Function

    ''' <summary>
    ''' Forwards to the inherited BindDetailFields. Every rebind in this class goes through it.
    ''' </summary>
    Private Sub BindOptionFields()
        BindDetailFields()
    End Sub

    Public Sub New()
        If Not Me.DesignMode Then
            GlobalCache.ClearCache()
            _oldOptionFieldList = OpportunityOptionFieldList.GetOptionFieldList
            BindOptionFields()
        End If
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            ' The grid item is cast to OpportunityOptionField itself, not to an info type as in
            ' the detail field editor.
            OpportunityOptionField.DeleteOpportunityOptionField(CType(obj, OpportunityOptionField).OpportunityOptionFieldId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        ' Runs whether or not the delete failed, so the grid matches the store.
        BindOptionFields()
    End Sub

    Public Overrides Sub AddNew()
        Dim customFieldsForm = CreateFieldForm()
        customFieldsForm.Text = "New Field"
        ' On OK the new field is filled from the form, saved and the grid rebound. On any other
        ' dialog result nothing is written.
        If customFieldsForm.ShowDialog() = DialogResult.OK Then
            Dim optionField = OpportunityOptionField.NewOpportunityOptionField
            customFieldsForm.UpdateObject(optionField)
            optionField.Save()
            BindOptionFields()
        End If
    End Sub

    Private Function CreateFieldForm() As CreateCustomFieldForm
        Dim frm As New CreateCustomFieldForm With {.CheckObjectTypeID = ObjectTypeID.OpportunityOptionFieldId}

        Return frm
    End Function


    Public Overrides Sub Edit(ByVal obj As Object)
        Dim customFieldsForm = CreateFieldForm()
        customFieldsForm.Text = "Edit Field"
        ' A fresh copy is loaded by id, so the form starts from stored values rather than from the
        ' grid item.
        Dim option_field = OpportunityOptionField.GetOpportunityOptionField(CType(obj, OpportunityOptionField).OpportunityOptionFieldId)
        customFieldsForm.InitFromObject(option_field)
        If customFieldsForm.ShowDialog() = DialogResult.OK Then
            ' The locked connection covers the update, the save and the rebind, and is released at
            ' End Using.
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                customFieldsForm.UpdateObject(option_field)
                option_field.Save()
                BindOptionFields()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' This runs in two passes. Ids in both lists get their snapshot values back. Ids that exist only now were
    ''' added on this screen and are deleted. Ids that exist only in the snapshot were deleted on
    ''' this screen and are recreated.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim optionFieldList As OpportunityOptionFieldList = OpportunityOptionFieldList.GetOptionFieldList
        For Each optionFieldInfo As OpportunityOptionField In optionFieldList

            ' Example: snapshot {A, B}, store {B, C}. B gets its snapshot values back, C is
            ' deleted here, and A is recreated in the second pass.
            If _oldOptionFieldList.Contains(optionFieldInfo.OpportunityOptionFieldId) Then

                Dim optionField As OpportunityOptionField = OpportunityOptionField.GetOpportunityOptionField(optionFieldInfo.OpportunityOptionFieldId)

                ' Contains has just matched this id, so First always finds a value.
                Dim oldOptionField As OpportunityOptionField = _oldOptionFieldList.First(Function(x) x.OpportunityOptionFieldId = optionFieldInfo.OpportunityOptionFieldId)

                optionField.Name = oldOptionField.Name
                optionField.DataType = oldOptionField.DataType
                optionField.DataFormat = oldOptionField.DataFormat
                optionField.Description = oldOptionField.Description
                optionField.Order = oldOptionField.Order
                optionField.Enabled = oldOptionField.Enabled
                optionField.Save()
            Else
                OpportunityOptionField.DeleteOpportunityOptionField(optionFieldInfo.OpportunityOptionFieldId)
            End If
        Next

        For Each optionFieldInfo As OpportunityOptionField In _oldOptionFieldList
            ' Checks against the list read at the start of Cancel, before this method deleted
            ' anything.
            If Not optionFieldList.Contains(optionFieldInfo.OpportunityOptionFieldId) Then
                Dim optionField As OpportunityOptionField = OpportunityOptionField.NewOpportunityOptionField

                ' The snapshot id is set on the new object, so the field comes back under its old
                ' id.
                optionField.OpportunityOptionFieldId = optionFieldInfo.OpportunityOptionFieldId
                optionField.Name = optionFieldInfo.Name
                optionField.DataType = optionFieldInfo.DataType
                optionField.DataFormat = optionFieldInfo.DataFormat
                optionField.Description = optionFieldInfo.Description
                optionField.Order = optionFieldInfo.Order
                optionField.Enabled = optionFieldInfo.Enabled
                optionField.Save()
            End If
        Next
    End Sub


End Class
