' Edits the sales stage list in a grid, using the same add, edit, delete and restore cycle as the
' other item editors. Changes are saved to the business layer immediately and the grid is rebound.
' Cancel restores the list captured when the control was built. Besides name, description and
' enabled flag, each stage carries a probability and four outcome flags, which the dialog, both
' save paths and the restore all copy. The bound collection is kept in _ds so every add or edit
' dialog can be seeded with the current names and IDs for its uniqueness check.
Imports System.Linq.Expressions
Imports System.Linq

Public Class SalesStageItemsEditorControl

    ''' <summary>
    ''' Snapshot read once in the constructor and never reread. Cancel compares the stored stages
    ''' against it.
    ''' </summary>
    Dim _oldSalesStages As BusinessLayer.SalesStages
    ''' <summary>
    ''' Collection currently bound to the grid. CreateSalesStageForm builds its name list from it,
    ''' so the list matches the last RefreshData.
    ''' </summary>
    Dim _ds As BusinessLayer.SalesStages

    Private Sub HandleEx(ex As Exception, form As CreateSalesStageForm)
        ' Wraps the exception in a user-facing message with the typed name in place of {0}, then
        ' shows it through the shared log service.
        GCF.LogService.ShowEx(NotifyUserException.Create(ex, "Unable to create new sales stage with name '{0}': name can be too long or invalid", form.ItemName))
    End Sub

    Public Overrides Sub RefreshData()
        ' _ds is assigned before binding so that the grid and the name validator see the same
        ' collection.
        _ds = BusinessLayer.SalesStages.GetSalesStages()
        dgvItems.DataSource = _ds
    End Sub

    Public Sub New()

        InitializeComponent()
        ' In design mode construction stops before data access, so _ds and the snapshot stay
        ' Nothing.
        If (DesignMode) Then
            Exit Sub
        End If
        
        _oldSalesStages = BusinessLayer.SalesStages.GetSalesStages()
        RefreshData()

    End Sub

    ''' <summary>
    ''' obj is read late-bound and must expose SalesStageId. A failure is shown to the user, and the
    ''' grid is still rebound.
    ''' </summary>
    Public Overrides Sub [Delete](ByVal obj As Object)
        Try
            BusinessLayer.SalesStage.DeleteSalesStage(obj.SalesStageId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        RefreshData()
    End Sub

    Private Function CreateSalesStageForm() As CreateSalesStageForm
        Dim itForm As New CreateSalesStageForm()
        ' заполняем NameWithId для проверки уникальности имени
        itForm.NameValidator.Mode = FieldNameValidatorMode.Custom
        ' Every stage in _ds becomes a name/ID pair. Stages added or removed elsewhere since the
        ' last RefreshData are not reflected.
        Dim names() As NameWithId = (From x As BusinessLayer.SalesStage In _ds
                      Select New NameWithId(x.Name, x.ID)).ToArray()

        itForm.NameValidator.CustomNames = names
        Return itForm
    End Function

    Public Overrides Sub AddNew()
        Using itForm As CreateSalesStageForm = CreateSalesStageForm()
            itForm.Text = "New Sales Stage"
            ' Как всегда, но здесь не нужно задавать id, потому, что мы проверяем уникальность в доменном объекте
            If itForm.ShowDialog() <> MsgBoxResult.Ok Then Exit Sub

            ' A failing setter or Save is reported through HandleEx, and the method returns
            ' without rebinding.
            Dim ss As BusinessLayer.SalesStage = BusinessLayer.SalesStage.NewSalesStage()
            Try
                ss.Name = itForm.ItemName
                ss.Description = itForm.Description
                ss.Enabled = itForm.IsEnabled
                ss.Probability = itForm.Probability
                ss.IsLead = itForm.IsLead
                ss.IsWon = itForm.IsWon
                ss.IsLost = itForm.IsLost
                ss.IsNoDecision = itForm.IsNoDecision
                ss.Save()
            Catch ex As Exception
                HandleEx(ex, itForm)
                Exit Sub
            End Try
            RefreshData()
        End Using
    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Using itForm As CreateSalesStageForm = CreateSalesStageForm()
            itForm.Text = "Edit Sales Stage"
            Dim ss As BusinessLayer.SalesStage = BusinessLayer.SalesStage.GetSalesStage(obj.SalesStageId)
            ' The edited stage's ID goes to the validator along with the name/ID pairs for the
            ' uniqueness check. The add path leaves it unset.
            itForm.NameValidator.ValueId = ss.ID
            itForm.ItemName = ss.Name
            itForm.Description = ss.Description
            itForm.IsEnabled = ss.Enabled
            itForm.Probability = ss.Probability
            itForm.IsLead = ss.IsLead
            itForm.IsWon = ss.IsWon
            itForm.IsLost = ss.IsLost
            itForm.IsNoDecision = ss.IsNoDecision

            ' Closing the dialog with anything but OK discards the edits, because nothing has been
            ' assigned to ss yet.
            If itForm.ShowDialog() <> MsgBoxResult.Ok Then
                Exit Sub
            End If

            Try
                ss.Name = itForm.ItemName
                ss.Description = itForm.Description
                ss.Enabled = itForm.IsEnabled
                ss.Probability = itForm.Probability
                ss.IsLead = itForm.IsLead
                ss.IsWon = itForm.IsWon
                ss.IsLost = itForm.IsLost
                ss.IsNoDecision = itForm.IsNoDecision
                ss.Save()
            Catch ex As Exception
                HandleEx(ex, itForm)
                Exit Sub
            End Try
            RefreshData()
        End Using
    End Sub

    Public Overrides Sub Cancel()

        ' Two-pass restore against the snapshot. Example: snapshot {A, B} and current {B, C}. B is
        ' overwritten with its old values, C is deleted, and A is recreated.
        Dim salesStages As BusinessLayer.SalesStages = BusinessLayer.SalesStages.GetSalesStages()
        Dim salesStageOld, salesStageNew As BusinessLayer.SalesStage

        ' первый проход - изменения и удаления
        For Each salesStageNew In salesStages
            ' Membership is tested by SalesStageId. Matching stages get back every stored value,
            ' including Order, probability and the outcome flags. Save is not wrapped in a Try, so
            ' an error stops the remaining restores.
            If _oldSalesStages.Contains(salesStageNew.SalesStageId) Then ' изменение
                Dim salesStageToEdit As BusinessLayer.SalesStage = BusinessLayer.SalesStage.GetSalesStage(salesStageNew.SalesStageId)
                salesStageOld = _oldSalesStages.GetItem(salesStageNew.SalesStageId)

                With salesStageToEdit
                    .Name = salesStageOld.Name

                    .Description = salesStageOld.Description
                    .Order = salesStageOld.Order
                    .Enabled = salesStageOld.Enabled
                    .Probability = salesStageOld.Probability
                    .IsLead = salesStageOld.IsLead
                    .IsNoDecision = salesStageOld.IsNoDecision
                    .IsWon = salesStageOld.IsWon
                    .IsLost = salesStageOld.IsLost
                    .Save()
                End With
            Else ' удаление
                BusinessLayer.SalesStage.DeleteSalesStage(salesStageNew.SalesStageId)
            End If
        Next

        Dim newSalesStage As BusinessLayer.SalesStage
        ' второй проход -добавление
        For Each oldSalesStage As BusinessLayer.SalesStage In _oldSalesStages
            If salesStages.Contains(oldSalesStage.SalesStageId) = False Then
                ' No previous ID is passed to NewSalesStage, unlike the sale region restore. Only
                ' the copied fields carry over from the old stage.
                newSalesStage = BusinessLayer.SalesStage.NewSalesStage()
                newSalesStage.Name = oldSalesStage.Name
                newSalesStage.Description = oldSalesStage.Description
                newSalesStage.Order = oldSalesStage.Order
                newSalesStage.Enabled = oldSalesStage.Enabled
                newSalesStage.Probability = oldSalesStage.Probability
                newSalesStage.IsLead = oldSalesStage.IsLead
                newSalesStage.IsNoDecision = oldSalesStage.IsNoDecision
                newSalesStage.IsWon = oldSalesStage.IsWon
                newSalesStage.IsLost = oldSalesStage.IsLost
                newSalesStage.Save()
            End If
        Next

    End Sub
End Class
