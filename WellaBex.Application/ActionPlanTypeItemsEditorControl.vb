' Action plan types are edited in the dgvItems grid, and each add, edit or delete goes to storage
' at once. RefreshData reloads the grid after every change. The constructor takes a snapshot that
' Cancel uses to undo the session's changes. When a save fails in add or edit, the error is
' wrapped in a message naming the entered name and reported through GCF.LogService, and the grid
' is not refreshed.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class ActionPlanTypeItemsEditorControl
    Inherits ItemsEditorControl

    ''' <summary>
    ''' Action plan types as they were at construction, used by Cancel to restore storage.
    ''' </summary>
    Private _oldActionPlanTypes As ActionPlanTypes

    Public Overrides Sub RefreshData()
        dgvItems.DataSource = ActionPlanTypes.GetActionPlanTypes()
    End Sub

    ''' <summary>
    ''' Fills {0} in the message with the name typed into the form and shows the wrapped exception.
    ''' </summary>
    Private Sub HandleEx(ByVal ex As Exception, ByVal form As CreateActionPlanTypeForm)
        GCF.LogService.ShowEx(NotifyUserException.Create(ex, "Unable to create new action plan with name '{0}': name can be too long or invalid", form.ItemName))
    End Sub

    Public Sub New()
        InitializeComponent()
        ' The Order column is hidden before the DesignMode check, so it is also hidden in the
        ' designer.
        dgvItems.RootTable.Columns("Order").Visible = False
        If DesignMode Then Return
        _oldActionPlanTypes = ActionPlanTypes.GetActionPlanTypes()

        RefreshData()
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            ' obj is accessed late-bound, so any row object exposing ActionPlanTypeId works here,
            ' and the member is resolved at run time.
            ActionPlanType.DeleteActionPlanType(obj.ActionPlanTypeId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        RefreshData()
    End Sub

    Public Overrides Sub AddNew()

        Using f As CreateActionPlanTypeForm = CreateActionPlanTypeForm()
            f.Text = "New Action Plan"

            Dim curItem As ActionPlanType = ActionPlanType.NewActionPlanType()
            f.BindActionPlanType(curItem)
            ' A new item has no stored ID yet, so the validator is given Guid.Empty.
            f.NameValidator.ValueId = Guid.Empty

            If f.ShowDialog = DialogResult.OK Then
                Try
                    curItem.Name = f.ItemName
                    curItem.Description = f.Description
                    curItem.Order = 1
                    curItem.Enabled = f.IsEnabled
                    curItem.Save()
                Catch ex As Exception
                    HandleEx(ex, f)
                    ' Returning here skips the refresh, but the Using block still disposes the
                    ' form.
                    Return
                End Try

                RefreshData()
            End If
        End Using

    End Sub

    Private Shared Function CreateActionPlanTypeForm() As CreateActionPlanTypeForm
        Dim f As New CreateActionPlanTypeForm
        ' Input is capped in the dialog at 32 characters for the name and 1024 for the
        ' description.
        f.txtName.MaxLength = 32
        f.txtDescription.MaxLength = 1024
        f.NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        f.NameValidator.Init(ObjectTypeID.ActionPlanTypeId)
        Return f
    End Function

    Public Overrides Sub Edit(ByVal obj As Object)

        Using f As CreateActionPlanTypeForm = CreateActionPlanTypeForm()
            f.Text = "Edit Action Plan"
            Dim curItem As ActionPlanType = ActionPlanType.GetActionPlanType(obj.ActionPlanTypeId)
            f.NameValidator.ValueId = curItem.ActionPlanTypeId
            f.BindActionPlanType(curItem)
            f.ItemName = curItem.Name
            f.Description = curItem.Description
            f.IsEnabled = curItem.Enabled

            If f.ShowDialog = DialogResult.OK Then
                Try
                    curItem.Name = f.ItemName
                    curItem.Description = f.Description
                    curItem.Enabled = f.IsEnabled
                    curItem.Save()
                Catch ex As Exception
                    HandleEx(ex, f)
                    Return
                End Try

                RefreshData()
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Current items found in the snapshot are overwritten with their old values, and any item not
    ''' in the snapshot is deleted.
    ''' </summary>
    Public Overrides Sub Cancel()

        Dim values As ActionPlanTypes = ActionPlanTypes.GetActionPlanTypes()

        For Each item As ActionPlanType In values
            If _oldActionPlanTypes.Contains(item.ActionPlanTypeId) Then
                Dim newItem As ActionPlanType = ActionPlanType.GetActionPlanType(item.ActionPlanTypeId)

                Dim oldItem As ActionPlanType = _oldActionPlanTypes.GetItem(item.ActionPlanTypeId)
                newItem.Name = oldItem.Name
                newItem.Description = oldItem.Description
                newItem.Order = oldItem.Order
                newItem.Enabled = oldItem.Enabled

                newItem.Save()

            Else
                ActionPlanType.DeleteActionPlanType(item.ActionPlanTypeId)
            End If
        Next

        ' Snapshot items missing from storage are recreated through NewActionPlanType with their
        ' old values, but not with their old ID.
        For Each item As ActionPlanType In _oldActionPlanTypes
            If Not values.Contains(item.ActionPlanTypeId) Then

                Dim newItem As ActionPlanType = ActionPlanType.NewActionPlanType()
                newItem.Name = item.Name
                newItem.Description = item.Description
                newItem.Order = item.Order
                newItem.Enabled = item.Enabled
                newItem.Save()

            End If
        Next
    End Sub

End Class
