Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Xunit

''' <summary>
''' The lines of a new sale as its Products &amp; Services tab adds them (DocumentItemsDataTabPageControl.AddNew:
''' DocumentItem.NewDocumentItem for the sale, then GetItems(chapter).AddItem), and the totals the sale works out.
''' </summary>
<Collection("Local database")>
Public Class SaleItemsTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub TwoLinesAdded_AreTwoLines_AndTheSubTotalIsTheirSum()
        Dim sale As Sale = Sale.NewSale
        For Each price As Decimal In {7D, 10D}
            Dim line As DocumentItem = DocumentItem.NewDocumentItem(CType(sale, IHasId).Id)
            line.Quantity = 1
            line.ListPrice = price
            sale.GetItems(0).AddItem(line)
        Next
        sale.UpdateCalculations()

        Assert.Equal(2, sale.Items.Count)
        Assert.Equal(17D, sale.SubTotal)
    End Sub

    <Fact>
    Public Sub ALineOfOverAMillion_KeepsItsCents()
        Dim sale As Sale = Sale.NewSale
        Dim line As DocumentItem = DocumentItem.NewDocumentItem(CType(sale, IHasId).Id)
        line.Quantity = 1
        line.ListPrice = 1234567.89D
        sale.GetItems(0).AddItem(line)
        sale.UpdateCalculations()

        Assert.Equal(1234567.89D, line.DiscountedPrice)
        Assert.Equal(1234567.89D, sale.SubTotal)
    End Sub

    <Fact>
    Public Sub ThisYearsSales_StartTheMonthAfterTheFinancialYearEnds()
        ' Account settings: a financial year that starts in April ends in March.
        Sales.EndOfFinYearInMonth = 3
        Try
            Assert.Equal(#4/1/2025#, Sales.GetStartYear(#5/10/2025#))
            Assert.Equal(#4/1/2024#, Sales.GetStartYear(#3/10/2025#))
        Finally
            Sales.EndOfFinYearInMonth = 12
        End Try
    End Sub
End Class
