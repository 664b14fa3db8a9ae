''' <summary>
''' Represents an address
''' </summary>
<Serializable()> _
Public Structure TAddress
	''' <summary>
	''' Builds a TAddress from a CAddressInfo structure.
	''' </summary>
	Shared Function FromCommon(source As CommonData.CAddressInfo) As TAddress
		' Field names differ between the two types: ZipCode maps to Zip and CountryCode maps
		' to Country. ToCommon maps them back the same way.
		Dim result As TAddress = New TAddress
		With result
			.Address1 = source.Address1
			.Address2 = source.Address2
			.City = source.City
			.State = source.State
			.Zip = source.ZipCode
			.Country = source.CountryCode
			.CountryName = source.CountryName
		End With
		Return result
	End Function

	Public Function ToCommon() As CommonData.CAddressInfo
		Dim result As CommonData.CAddressInfo = New CommonData.CAddressInfo
		With result
			.Address1 = Address1
			.Address2 = Address2
			.City = City
			.CountryCode = Country
			.CountryName = CountryName
			.State = State
			.ZipCode = Zip
		End With
		Return result
	End Function

	Dim _Address1 As String
	''' <summary>
	''' Primary street address
	''' </summary>
	Public Property Address1() As String
		Get
			Return _Address1
		End Get
		Set(ByVal Value As String)
			_Address1 = Value
		End Set
	End Property

	''' <summary>
	''' Used for detailed address forms (rural route address type).
	''' In this case Address1 is used exclusively for the box number.
	''' </summary>
	Dim _Address2 As String
	Public Property Address2() As String
		Get
			Return _Address2
		End Get
		Set(ByVal Value As String)
			_Address2 = Value
		End Set
	End Property

	''' <summary>City component of the address</summary>
	Dim _City As String
	Public Property City() As String
		Get
			Return _City
		End Get
		Set(ByVal Value As String)
			_City = Value
		End Set
	End Property

	''' <summary>State/Region component of the address</summary>
	Dim _State As String
	Public Property State() As String
		Get
			Return _State
		End Get
		Set(ByVal Value As String)
			_State = Value
		End Set
	End Property


	Dim _Zip As String
	Public Property Zip() As String
		Get
			Return _Zip
		End Get
		Set(ByVal Value As String)
			_Zip = Value
		End Set
	End Property

	''' <summary>Country of the address. Use NamedObjects value lookup the countries list. (obsolete. use CountryName)</summary>
	Dim _Country As String
	Property Country() As String
		Get
			Return _Country
		End Get
		Set(value As String)
			_Country = value
		End Set
	End Property

	''' <summary>
	''' Country of the address expanded to the full name of the country. Not all addresses use this field
	''' </summary>
	Dim _CountryName As String
	Public Property CountryName() As String
		Get
			Return _CountryName
		End Get
		Set(ByVal Value As String)
			_CountryName = Value
		End Set
	End Property

	Public Overrides Function ToString() As String
		' String.Join treats Nothing as empty, and Trim only removes the outer spaces. So a
		' missing middle part leaves a double space, e.g. "1 Main  Springfield".
		Return String.Join(" ", {Address1, Address2, City, State, Zip, Country, CountryName}).Trim
	End Function

	Private Shared Function Read(dr As IDataReader, fn As String) As String
		Dim i As Integer = dr.GetOrdinal(fn)
		' A null value in the database becomes Nothing. GetString expects the column to hold a
		' string.
		If (i >= 0) AndAlso Not dr.IsDBNull(i) Then
			Return dr.GetString(i)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Version0 rows store the postal code in "ZipCode", later versions in "Zip". Parts that
	''' are not read stay Nothing.
	''' </summary>
	Public Shared Function Read(dr As IDataReader, prefix As String, readCountry As Boolean, version As AddressFormatVersion) As TAddress
		Const f = AddressFormatVersion.Version0
		Dim addr As TAddress = New TAddress
		addr.Address1 = Read(dr, prefix & "Address1")
		addr.Address2 = Read(dr, prefix & "Address2")
		addr.City = Read(dr, prefix & "City")
		addr.State = Read(dr, prefix & "State")
		Select Case version
			Case f
				addr.Zip = Read(dr, prefix & "ZipCode")
			Case Else
				addr.Zip = Read(dr, prefix & "Zip")
		End Select

		If (readCountry) Then
			addr.Country = Read(dr, prefix & "Country")
			' Uses the same flag that controls writing @CountryName in TOrders.GetDbHelper.
			If TAccounts.SUPPORTS_COUNTRYNAME Then addr.CountryName = Read(dr, prefix & "CountryName")
		End If
		Return addr
	End Function
End Structure
