Imports System.Reflection
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>A new sale's header totals as the user types in its product lines.</summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub NewSale_QuantityTypedInItsLines_TheSubTotalFollows()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Totals " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.SaveObject()
        Dim sale As Sale = Sale.NewSale(account.AccountId)
        For Each price As Decimal In {10D, 20D}
            Dim line As DocumentItem = DocumentItem.NewDocumentItem(sale.SaleID)
            line.ItemNumber = "P" & price
            line.Quantity = 1
            line.ListPrice = price
            sale.Items.AddItem(line)
        Next
        Dim shown As Object = Nothing

        Using bindHost As New UiBindHost()
            ' Shown as New Sale shows it: the sale itself is the form's data source.
            ShowDialogWithSteps(
                Function() UnderMainWindow(New SalesDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "New Sale", .DataSource = sale}),
                Sub(form)
                    Dim lines As DataGridView = View(Member(Of Control)(Member(Of Control)(Member(Of Control)(form, "SaleDataTabsControl1"), "ItemsDataTabPageControl1"), "GridEX"))
                    lines.CurrentCell = lines.Rows(0).Cells("RawQty")
                    lines.BeginEdit(True)
                    lines.EditingControl.Text = "3"
                    GetType(DataGridView).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lines, {Keys.Enter})
                    shown = Member(Of Janus.Windows.GridEX.EditControls.NumericEditBox)(Member(Of Control)(form, "SaleDataControl1"), "txtSubTotal").Value
                End Sub)
        End Using

        Assert.Equal(50D, CDec(shown))
    End Sub
End Class
