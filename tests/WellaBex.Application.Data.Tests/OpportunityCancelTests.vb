Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>An opportunity's Edit form cancelled: the folder saves what the close leaves dirty (GridEXView).</summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub OpportunityWithTwoLines_QtyTypedAgainUnchanged_Cancel_LeavesNothingToSave()
        CancelledQtyEdit("1", True)
    End Sub

    <Fact>
    Public Sub OpportunityWithLinesFirstReadInItsForm_QtyChanged_Cancel_LeavesNothingToSave()
        CancelledQtyEdit("5", False)
    End Sub

    Private Sub CancelledQtyEdit(qty As String, linesReadBefore As Boolean)
        Dim opportunity As Opportunity = Opportunity.NewOpportunity()
        opportunity.Title = "Cancelled " & Guid.NewGuid().ToString("N").Substring(0, 8)
        For Each price As Decimal In {80D, 90D}
            Dim line As DocumentItem = DocumentItem.NewDocumentItem(opportunity.OpportunityID)
            line.Description = "Line " & price
            line.Quantity = 1
            line.ListPrice = price
            opportunity.Items.AddItem(line)
        Next
        opportunity.UpdateCalculations()
        opportunity.SaveObject()
        ' Read again, with its lines read as the folder's Products & Services tab reads them.
        opportunity = Opportunity.GetOpportunity(opportunity.OpportunityID)
        If linesReadBefore Then Assert.Equal(2, opportunity.Items.Count)

        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function()
                    Dim form As DataForm = UnderMainWindow(New OpportunitiesDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Opportunity"})
                    form.DataSource = New BindingList(Of Opportunity)({opportunity})
                    Return form
                End Function,
                Sub(form)
                    Dim lines As DataGridView = View(Member(Of Control)(ProductLines(form), "GridEX"))
                    ' The first line's Qty typed again as it stands, then Tab; then Cancel.
                    lines.CurrentCell = lines.Rows(0).Cells("RawQty")
                    lines.BeginEdit(True)
                    lines.EditingControl.Text = qty
                    GetType(DataGridView).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lines, {Keys.Tab})
                    form.CancelButton.PerformClick()
                End Sub)
        End Using

        Assert.False(opportunity.IsDirty)
    End Sub
End Class
