''' <summary>
''' One document line's item identity, quantity, unit, description, prices, cost, discount,
''' commission and tax flag; money is Decimal, and rates and quantity are Single.
''' </summary>
Public Interface IDocLineSource
	Property CommissionRate As Single
	Property Description As String
	Property Discount As Single
	Property ListPrice As Decimal
	Property DiscountPrice As Decimal
	Property IsTaxExempt As Boolean
	Property ItemID As Guid
	Property ItemIndex As Integer
	Property ItemName As String
	Property ItemNumber As String
	Property Quantity As Single
	Property TaxPrice As Decimal
	Property UofM As String
	Property Cost As Decimal
End Interface
