''' <summary>
''' A read-only view of an address that only AssignAddress changes.
''' </summary>
Public Interface IContactAddressReadOnly
	Sub AssignAddress(ByVal address As ContactAddress)
	ReadOnly Property Address As ContactAddress
	ReadOnly Property State As String
	ReadOnly Property City As String
	ReadOnly Property Zip As String
	ReadOnly Property Country As CountryInfo
	ReadOnly Property CountryCode As String
	ReadOnly Property CountryName As String
End Interface
