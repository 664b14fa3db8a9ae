Imports WellaBex.CommonData

''' <summary>
''' A country by its code and its name.
''' </summary>
<Serializable()> _
Public Structure CountryInfo

	Public Property Code As String

	Public Property Name As String

	''' <summary>
	''' A country with neither code nor name.
	''' </summary>
	Public Shared ReadOnly Property Empty As CountryInfo
		Get
			Return New CountryInfo()
		End Get
	End Property

	''' <summary>
	''' True when both the code and the name are blank.
	''' </summary>
	Public ReadOnly Property IsEmpty As Boolean
		Get
			Return String.IsNullOrEmpty(Code) AndAlso String.IsNullOrEmpty(Name)
		End Get
	End Property

	''' <summary>
	''' The same country as a CommonData value.
	''' </summary>
	Public Property CommonData As CCountryInfo
		Get
			Return New CCountryInfo With {.Code = Code, .Name = Name}
		End Get
		Set(ByVal value As CCountryInfo)
			Code = value.Code
			Name = value.Name
		End Set
	End Property

	Public Overrides Function ToString() As String
		Return Name
	End Function

	''' <summary>
	''' Two country infos are the same country when their codes match (the name is only its caption).
	''' </summary>
	Public Shared Operator =(ByVal a As CountryInfo, ByVal b As CountryInfo) As Boolean
		Return String.Equals(If(a.Code, ""), If(b.Code, ""), StringComparison.OrdinalIgnoreCase)
	End Operator

	Public Shared Operator <>(ByVal a As CountryInfo, ByVal b As CountryInfo) As Boolean
		Return Not a = b
	End Operator
End Structure
