' Lets the user add, rename and delete decision roles from a grid, saving each change to storage
' immediately, and can undo the whole session. The constructor snapshots the role list before
' binding the grid. Cancel compares the stored list with that snapshot to restore names, remove
' added roles and recreate deleted ones. Each completed change rebinds the grid from a fresh
' query.
Option Explicit On
Imports WellaBex.BusinessLayer
Public Class DecisionRoleSimpleItemsEditorControl

    ''' <summary>
    ''' Taken once at construction; Cancel treats it as the state to return to.
    ''' </summary>
    Dim _oldDecisionRoles As DecisionRoles

    Private Sub BindDecisionRoles()
        DirectCast(Me.dgvItems, Janus.Windows.GridEX.GridEX).DataSource = DecisionRoles.GetDecisionRoles()
    End Sub

    Sub New()
        If Not DesignMode Then
            _oldDecisionRoles = DecisionRoles.GetDecisionRoles
            ColumnHeader = "Decision Role"
            ColumnBoundFiled = "DecisionRole"
            BindDecisionRoles()
        End If
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)

        Try
            ' Only the ID of the selected row object is used; the role is deleted by ID.
            DecisionRole.DeleteDecisionRole(DirectCast(obj, DecisionRole).DecisionRoleId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try

        ' Runs even when the delete failed, so the grid shows what is actually stored.
        BindDecisionRoles()

    End Sub

    Private Shared Function CreateSimpleItemForm() As CreateSimpleItemForm
        Dim f As New CreateSimpleItemForm
        f.ItemCaption = "Decision Role Name"
        f.NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        f.NameValidator.Init(WellaBex.CommonData.ObjectTypeID.DecisionRoleId)
        Return f
    End Function

    Public Overrides Sub AddNew()

        Using f = CreateSimpleItemForm()
            f.Text = "New Decision Role"
            If f.ShowDialog = DialogResult.OK Then
                Dim role = DecisionRole.NewDecisionRole
                role.DecisionRole = f.ItemName
                role.Save()
                BindDecisionRoles()
            End If
        End Using

    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)

        Using f = CreateSimpleItemForm()
            f.Text = "Edit Decision Role"
            Dim role = DecisionRole.GetDecisionRole(DirectCast(obj, DecisionRole).DecisionRoleId)
            f.ItemName = role.DecisionRole
            ' Tells the validator which role is being edited while it checks the name.
            f.NameValidator.ValueId = role.ID
            If f.ShowDialog = DialogResult.OK Then
                role.DecisionRole = f.ItemName
                role.Save()
                BindDecisionRoles()
            End If
        End Using
    End Sub

    Public Overrides Sub Cancel()

        ' First pass: each stored role found in the snapshot gets its snapshot name back, and any
        ' other role is deleted.
        Dim roles = DecisionRoles.GetDecisionRoles()

        For Each role As DecisionRole In roles
            If _oldDecisionRoles.Contains(role.DecisionRoleId) Then
                Dim role2 = DecisionRole.GetDecisionRole(role.DecisionRoleId)
                Dim oldRole = _oldDecisionRoles.GetItem(role.DecisionRoleId)
                role2.DecisionRole = oldRole.DecisionRole
                role2.Save()
            Else
                DecisionRole.DeleteDecisionRole(role.DecisionRoleId)
            End If
        Next

        ' Second pass: snapshot roles no longer stored are saved again as new records with their
        ' old names.
        For Each oldRole As DecisionRole In _oldDecisionRoles
            If Not roles.Contains(oldRole.DecisionRoleId) Then
                Dim role = DecisionRole.NewDecisionRole
                role.DecisionRole = oldRole.DecisionRole
                role.Save()
            End If
        Next

    End Sub

End Class
