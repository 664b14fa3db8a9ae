' Edits the sale region list in a grid. Add, edit and delete act on the business layer at once and
' then rebind the grid. A snapshot taken at construction lets Cancel put the stored regions back
' as they were. The up and down buttons change a region's position through the business layer, and
' InitButton sets their state from the first selected row. RefreshData has to follow each change
' because the grid is bound to a freshly loaded list, not to the objects being edited.
Imports Janus.Windows.GridEX

Public Partial Class SaleRegionItemsEditorControl

    ''' <summary>
    ''' Region list read once in the constructor and never reread, so every Cancel returns to the
    ''' state at construction, not to the last save.
    ''' </summary>
    Private _oldSaleRegions As BusinessLayer.SaleRegions

    Private Sub HandleEx(ex As Exception, form As CreateItemForm)
        ' Wraps the exception in a user-facing message whose {0} is filled with the name typed in
        ' the dialog, then shows it through the shared log service.
        GCF.LogService.ShowEx(NotifyUserException.Create(ex, "Unable to create new sale region with name '{0}': name can be too long or invalid", form.ItemName))
    End Sub

    Public Overrides Sub RefreshData()
        dgvItems.DataSource = BusinessLayer.SaleRegions.GetSaleRegions()
        InitButton()
    End Sub

    Public Sub New()

        InitializeComponent()
        ' In design mode construction stops before any data access, which leaves the snapshot
        ' unset.
        If (DesignMode) Then
            Exit Sub
        End If
        
        _oldSaleRegions = BusinessLayer.SaleRegions.GetSaleRegions()
        RefreshData()

    End Sub

    ''' <summary>
    ''' obj is read late-bound, so it must expose a SaleRegionId member. A failed delete is shown to
    ''' the user, and the grid is rebound either way.
    ''' </summary>
    Public Overrides Sub [Delete](ByVal obj As Object)
        Try
            BusinessLayer.SaleRegion.DeleteSaleRegion(obj.SaleRegionId)

        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try

        RefreshData()
    End Sub

    Public Overrides Sub AddNew()
        Using itForm As New CreateItemForm
            itForm.Text = "New Sale Region"
            If itForm.ShowDialog() <> MsgBoxResult.Ok Then
                Exit Sub
            End If

            Dim sr As BusinessLayer.SaleRegion = BusinessLayer.SaleRegion.NewSaleRegion()
            ' A failure from any property setter or from Save goes to HandleEx, and the method
            ' returns without rebinding, so the grid keeps its previous rows.
            Try
                sr.Name = itForm.ItemName
                sr.Description = itForm.Description
                sr.Enabled = itForm.IsEnabled
                sr.Save()
            Catch ex As Exception
                HandleEx(ex, itForm)
                Exit Sub
            End Try
            RefreshData()
        End Using

    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Using itForm As New CreateItemForm

            itForm.Text = "Edit Sale Region"
            ' The record is reloaded by ID rather than taken from obj, and its stored values
            ' prefill the dialog.
            Dim sr As BusinessLayer.SaleRegion = BusinessLayer.SaleRegion.GetSaleRegion(obj.SaleRegionId)
            itForm.ItemName = sr.Name
            itForm.Description = sr.Description
            itForm.IsEnabled = sr.Enabled

            If itForm.ShowDialog() <> MsgBoxResult.Ok Then
                Exit Sub
            End If

            Try
                sr.Name = itForm.ItemName
                sr.Description = itForm.Description
                sr.Enabled = itForm.IsEnabled
                sr.Save()
            Catch ex As Exception
                HandleEx(ex, itForm)
                Exit Sub
            End Try
            RefreshData()
        End Using

    End Sub

    Public Overrides Sub Cancel()

        ' Cancel brings the stored regions back to the snapshot in two passes. Example: snapshot
        ' {A, B} and current {B, C}. B gets back its old name, description, order and enabled
        ' flag, C is deleted, and the second pass recreates A.
        Dim saleRegions As BusinessLayer.SaleRegions = BusinessLayer.SaleRegions.GetSaleRegions()
        Dim saleRegionOld, saleRegionNew As BusinessLayer.SaleRegion

        ' первый проход, изменения и удаление
        For Each saleRegionNew In saleRegions
            saleRegionOld = _oldSaleRegions.Find(saleRegionNew.SaleRegionID)
            If Not saleRegionOld Is Nothing Then ' изменение
                ' Each region found in both lists is reloaded by ID and overwritten from the
                ' snapshot, including Order, which the up and down buttons change.
                With BusinessLayer.SaleRegion.GetSaleRegion(saleRegionNew.SaleRegionID)
                    .Name = saleRegionOld.Name
                    .Description = saleRegionOld.Description
                    .Order = saleRegionOld.Order

                    .Enabled = saleRegionOld.Enabled
                    .Save()
                End With
            Else ' удаление
                BusinessLayer.SaleRegion.DeleteSaleRegion(saleRegionNew.SaleRegionID)
            End If
        Next


        Dim newSaleRegion As BusinessLayer.SaleRegion

        ' Второй проход - добавление
        For Each oldSaleRegion As BusinessLayer.SaleRegion In _oldSaleRegions
            If saleRegions.Find(oldSaleRegion.SaleRegionID) Is Nothing Then
                ' The old ID is passed to NewSaleRegion, so the recreated region is requested
                ' under its previous identifier.
                newSaleRegion = BusinessLayer.SaleRegion.NewSaleRegion(oldSaleRegion.SaleRegionID)
                newSaleRegion.Name = oldSaleRegion.Name
                newSaleRegion.Description = oldSaleRegion.Description
                newSaleRegion.Order = oldSaleRegion.Order

                newSaleRegion.Enabled = oldSaleRegion.Enabled
                newSaleRegion.Save()
            End If
        Next
    End Sub
#Region "MoveUp/MoveDown"
    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        If (dgvItems.SelectedItems.Count > 0) Then

            ' Only the first selected row is moved. Its ID is read late-bound from the bound data
            ' row.
            Dim SaleRegionId As Guid = dgvItems.SelectedItems.Item(0).GetRow.DataRow.SaleRegionId
            BusinessLayer.SaleRegion.MoveUp(SaleRegionId)

            ' The position is read before RefreshData because rebinding replaces the grid's rows.
            ' Afterwards the current row is set to that position plus one (e.g. 2 becomes 3), and
            ' the buttons are re-evaluated.
            Dim pos As Integer = dgvItems.CurrentRow.Position
            RefreshData()

            dgvItems.Row = pos + 1
            InitButton()
        End If

    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        If (dgvItems.SelectedItems.Count > 0) Then

            Dim SaleRegionId As Guid = dgvItems.SelectedItems.Item(0).GetRow.DataRow.SaleRegionId
            BusinessLayer.SaleRegion.MoveDown(SaleRegionId)

            ' Same order as the up button, but the row is set to the saved position minus one
            ' (e.g. 2 becomes 1).
            Dim pos As Integer = dgvItems.CurrentRow.Position
            RefreshData()

            dgvItems.Row = pos - 1
            InitButton()
        End If

    End Sub


    Private Sub InitButton()
        If (dgvItems.SelectedItems.Count > 0) Then
            ' Each button's state is the business layer's answer for the first selected region.
            ' With no selection, both buttons are disabled.
            Me.btnDown.Enabled = WellaBex.BusinessLayer.SaleRegion.CanMoveDown(dgvItems.SelectedItems(0).GetRow.DataRow.SaleRegionId)
            Me.btnUp.Enabled = WellaBex.BusinessLayer.SaleRegion.CanMoveUp(dgvItems.SelectedItems(0).GetRow.DataRow.SaleRegionId)
        Else
            btnDown.Enabled = False
            btnUp.Enabled = False
        End If
    End Sub

    Private Sub dgvItems_SelectionChanged(sender As Object, e As EventArgs) Handles dgvItems.SelectionChanged
        InitButton()
    End Sub
#End Region


End Class
