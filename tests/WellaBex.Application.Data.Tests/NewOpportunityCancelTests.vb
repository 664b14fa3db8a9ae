Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>A new opportunity's lines added with Add Custom, OK; then its first Edit cancelled.</summary>
Partial Public Class DataFormTests

    Private Shared Function ProductLines(ByVal form As DataForm) As Control
        Dim tabs As Control = Member(Of Control)(form, "OpportunityDataTabsControl1")
        Return DirectCast(GetType(OpportunityDataTabsControl).GetField("productsDataPageControl", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(tabs), Control)
    End Function

    <Fact>
    Public Sub NewOpportunityWithTwoCustomLines_FirstEdit_QtyAndEnter_Cancel_LeavesNothingToSave()
        Dim opportunity As Opportunity = Opportunity.NewOpportunity()
        opportunity.Title = "New " & Guid.NewGuid().ToString("N").Substring(0, 8)

        ' New Opportunity: Add Custom twice (each line numbered and named, so the next click adds a line), OK.
        ShowDialogWithSteps(
            Function()
                Dim form As DataForm = UnderMainWindow(New OpportunitiesDataForm(DataFormMode.AddNew) With {.Text = "New Opportunity"})
                form.DataSource = opportunity
                Return form
            End Function,
            Sub(form)
                Dim addCustom As Button = Member(Of Button)(ProductLines(form), "btnAddCustom")
                For Each number As String In {"A1", "B2"}
                    addCustom.PerformClick()
                    opportunity.Items.Last().ItemNumber = number
                    opportunity.Items.Last().ItemName = "Line " & number
                Next
                form.AcceptButton.PerformClick()
            End Sub)
        Assert.False(opportunity.IsDirty)

        ' Edit: line 1's Qty typed, Enter (to line 2), Cancel.
        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function()
                    Dim form As DataForm = UnderMainWindow(New OpportunitiesDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Opportunity"})
                    form.DataSource = New BindingList(Of Opportunity)({opportunity})
                    Return form
                End Function,
                Sub(form)
                    Dim lines As DataGridView = View(Member(Of Control)(ProductLines(form), "GridEX"))
                    lines.CurrentCell = lines.Rows(0).Cells("RawQty")
                    lines.BeginEdit(True)
                    lines.EditingControl.Text = "9"
                    GetType(DataGridView).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lines, {Keys.Enter})
                    form.CancelButton.PerformClick()
                End Sub)
        End Using

        Assert.False(opportunity.IsDirty)
    End Sub
End Class
