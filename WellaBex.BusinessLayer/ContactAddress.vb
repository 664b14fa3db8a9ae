Imports WellaBex.CommonData
Imports WellaBex.DataLayer

''' <summary>
''' A postal address. It is a value: changing a copy changes nothing until the copy is assigned
''' back. Country holds the country code, CountryName its name.
''' </summary>
<Serializable()> _
Public Structure ContactAddress

	Public Sub New(ByVal address As TAddress)
		Address1 = address.Address1
		Address2 = address.Address2
		City = address.City
		State = address.State
		Zip = address.Zip
		Country = address.Country
		CountryName = address.CountryName
	End Sub

	Public Sub New(ByVal address As CAddressInfo)
		If address IsNot Nothing Then
			Me.CommonData = address
		End If
	End Sub

	Public Property Address1 As String
	Public Property Address2 As String
	Public Property City As String
	Public Property State As String
	Public Property Zip As String
	Public Property Country As String
	Public Property CountryName As String

	''' <summary>
	''' An address with no parts.
	''' </summary>
	Public Shared ReadOnly Property Empty As ContactAddress
		Get
			Return New ContactAddress()
		End Get
	End Property

	''' <summary>
	''' Code and name of the country together; setting it sets both.
	''' </summary>
	Public Property CountryInfo As CountryInfo
		Get
			Return New CountryInfo With {.Code = Country, .Name = CountryName}
		End Get
		Set(ByVal value As CountryInfo)
			Country = value.Code
			CountryName = value.Name
		End Set
	End Property

	''' <summary>
	''' True when the street, city, state or zip holds text. The country alone is no address:
	''' new addresses get the default country.
	''' </summary>
	Public ReadOnly Property HasValue As Boolean
		Get
			For Each part As String In {Address1, Address2, City, State, Zip}
				If Not String.IsNullOrWhiteSpace(part) Then Return True
			Next
			Return False
		End Get
	End Property

	''' <summary>
	''' True when this address may be overwritten by other: it holds nothing yet, or the same.
	''' </summary>
	Public Function IsReplaceableWith(ByVal other As ContactAddress) As Boolean
		Return Not HasValue OrElse Me.Equals(other)
	End Function

	''' <summary>
	''' The same address as a CommonData value.
	''' </summary>
	Public Property CommonData As CAddressInfo
		Get
			Return New CAddressInfo With {.Address1 = Address1, .Address2 = Address2, .City = City, .State = State,
				.ZipCode = Zip, .Country = New CCountryInfo With {.Code = Country, .Name = CountryName}}
		End Get
		Set(ByVal value As CAddressInfo)
			Address1 = value.Address1
			Address2 = value.Address2
			City = value.City
			State = value.State
			Zip = value.ZipCode
			Country = value.Country.Code
			CountryName = value.Country.Name
		End Set
	End Property

	''' <summary>
	''' The same address as the data layer stores it.
	''' </summary>
	Public Function ToDb() As TAddress
		Dim result As New TAddress
		With result
			.Address1 = Address1
			.Address2 = Address2
			.City = City
			.State = State
			.Zip = Zip
			.Country = Country
			.CountryName = CountryName
		End With
		Return result
	End Function

	''' <summary>
	''' The address on one line, as a geocoder reads it: street, city, state and zip, country.
	''' </summary>
	Public Function ToGeocodingString() As String
		Dim street As String = (Address1 & " " & Address2).Trim()
		Dim stateZip As String = (State & " " & Zip).Trim()
		Return String.Join(", ", New String() {street, City, stateZip, CountryName}.Where(Function(x) Not String.IsNullOrWhiteSpace(x)))
	End Function

	Public Overrides Function ToString() As String
		Return String.Join(", ", New String() {Address1, Address2, City, State, Zip, CountryName}.Where(Function(x) Not String.IsNullOrWhiteSpace(x)))
	End Function
End Structure
