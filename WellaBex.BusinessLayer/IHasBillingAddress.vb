''' <summary>
''' A document with a bill-to address.
''' </summary>
Public Interface IHasBillingAddress
	Property BtAddress1 As String
	Property BtAddress2 As String
	Property BtCity As String
	Property BtState As String
	Property BtZip As String
	Property BtCountry As String
	Property BtCountryName As String
End Interface
