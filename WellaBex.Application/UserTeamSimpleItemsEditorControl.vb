' Maintains the user team list, where each team has only a name, through a one-field dialog. Add,
' edit and delete save through the business layer at once and rebind the grid via BindUserTeams.
' Cancel brings the stored teams back in line with the list read at construction. Name uniqueness
' is handled by the dialog's validator, which is set up for the user team object type.
Imports WellaBex.CommonData
Imports WellaBex.WinControls

Public Class UserTeamSimpleItemsEditorControl

    ''' <summary>
    ''' Team list read once at construction. Cancel restores the stored teams to it.
    ''' </summary>
    Dim _oldUserTeams As BusinessLayer.UserTeams

    Private Sub BindUserTeams()
        dgvItems.DataSource = BusinessLayer.UserTeams.GetUserTeams()
    End Sub

    Public Sub New()
        ' In design mode the constructor returns before the snapshot, the column setup and the
        ' binding.
        If (DesignMode) Then
            Exit Sub
        End If

        _oldUserTeams = BusinessLayer.UserTeams.GetUserTeams()

        ' The column caption and bound member name are set before the first bind.
        ColumnHeader = "User Team"
        ColumnBoundFiled = "UserTeam"

        BindUserTeams()

    End Sub

    Public Overrides Sub [Delete](ByVal obj As Object)
        Try
            ' CType requires obj to be a UserTeam. A wrong type throws inside the Try, is shown
            ' like a failed delete, and the grid is rebound afterwards.
            BusinessLayer.UserTeam.DeleteUserTeam(CType(obj, BusinessLayer.UserTeam).UserTeamId)

        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindUserTeams()

    End Sub

    Private Shared Function CreateSimpleItemForm() As CreateSimpleItemForm
        Dim itForm As New CreateSimpleItemForm()
        itForm.ItemCaption = "Team Name"
        ' заполняем для проверки уникальности имени
        itForm.NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        ' The validator is initialised with the user team object type instead of a name list built
        ' here, as the sales stage editor does.
        itForm.NameValidator.Init(ObjectTypeID.UserTeamID)
        Return itForm
    End Function

    Public Overrides Sub AddNew()
        Using itForm As CreateSimpleItemForm = CreateSimpleItemForm()
            itForm.Text = "New User Team"
            If itForm.ShowDialog() <> MsgBoxResult.Ok Then
                Exit Sub
            End If

            Dim newUserTeam As BusinessLayer.UserTeam = BusinessLayer.UserTeam.NewUserTeam
            newUserTeam.UserTeam = itForm.ItemName
            ' There is no Try around Save here, so an error propagates to the caller and the grid
            ' is not rebound.
            newUserTeam.Save()
            BindUserTeams()
        End Using

    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Using itForm As CreateSimpleItemForm = CreateSimpleItemForm()

            itForm.Text = "Edit User Team"
            Dim editUserTeam As BusinessLayer.UserTeam = BusinessLayer.UserTeam.GetUserTeam(CType(obj, BusinessLayer.UserTeam).UserTeamId)
            itForm.ItemName = editUserTeam.UserTeam
            ' заполняем для проекрки уникальности имени
            itForm.NameValidator.ValueId = editUserTeam.ID

            If itForm.ShowDialog() <> MsgBoxResult.Ok Then
                Exit Sub
            End If
            editUserTeam.UserTeam = itForm.ItemName
            editUserTeam.Save()
            BindUserTeams()
        End Using

    End Sub

    Public Overrides Sub Cancel()
        ' Same two-pass restore as the other editors, but only the team name is copied back. A
        ' renamed team gets its old name, a team added since construction is deleted, and a
        ' removed one is recreated through NewUserTeam.
        Dim userTeamsCurrent As BusinessLayer.UserTeams = BusinessLayer.UserTeams.GetUserTeams()

        Dim itemOld As BusinessLayer.UserTeam
        Dim itemToEdit As BusinessLayer.UserTeam

        ' первый проход, изменения и удаление
        For Each itemCurrent As BusinessLayer.UserTeam In userTeamsCurrent
            If _oldUserTeams.Contains(itemCurrent.UserTeamId) Then ' изменение
                itemToEdit = BusinessLayer.UserTeam.GetUserTeam(itemCurrent.UserTeamId)
                itemOld = _oldUserTeams.GetItem(itemCurrent.UserTeamId)
                itemToEdit.UserTeam = itemOld.UserTeam
                itemToEdit.Save()
            Else ' удаление
                BusinessLayer.UserTeam.DeleteUserTeam(itemCurrent.UserTeamId)
            End If
        Next

        ' Второй проход - добавление
        Dim newUserTeam As BusinessLayer.UserTeam
        For Each itemOld In _oldUserTeams
            If userTeamsCurrent.Contains(itemOld.UserTeamId) = False Then
                newUserTeam = BusinessLayer.UserTeam.NewUserTeam()
                newUserTeam.UserTeam = itemOld.UserTeam
                newUserTeam.Save()
            End If
        Next

    End Sub

End Class
