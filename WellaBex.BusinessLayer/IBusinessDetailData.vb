Namespace Global.WellaBex
	''' <summary>
	''' One custom (detail) field value of a business object, as grids show it.
	''' </summary>
	Public Interface IBusinessDetailData
		ReadOnly Property DetailKey As String
		ReadOnly Property FormattedData As Object
		ReadOnly Property FieldName As String
		ReadOnly Property FieldType As String
		ReadOnly Property FieldFormat As String
		ReadOnly Property FieldDropDownValues As List(Of String)
	End Interface
End Namespace
