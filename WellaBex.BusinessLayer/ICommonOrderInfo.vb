''' <summary>
''' The countries of an order's bill-to and ship-to addresses.
''' </summary>
Public Interface ICommonOrderInfo
	Property BtCountry As String
	Property BtCountryName As String
	Property StCountry As String
	Property StCountryName As String
End Interface
