''' <summary>
''' A document with a ship-to address.
''' </summary>
Public Interface IHasShippingAddress
	Property StAddr1 As String
	Property StAddr2 As String
	Property StCity As String
	Property StState As String
	Property StZip As String
	Property StCountry As String
	Property StCountryName As String
End Interface
