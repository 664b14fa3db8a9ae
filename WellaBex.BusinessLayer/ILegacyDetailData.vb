Public Interface ILegacyDetailData
	Inherits IHasId
	''' <summary>
	''' The source is the same interface, so any implementer can import another's data.
	''' </summary>
	Sub ImportData(ByVal source As ILegacyDetailData)
	''' <summary>
	''' The value as the legacy text column holds it.
	''' </summary>
	Property Data As String
	''' <summary>
	''' The name and data type of the field the value belongs to.
	''' </summary>
	ReadOnly Property FieldName As String
	ReadOnly Property FieldType As String
	''' <summary>
	''' The display format of the value and, for a drop-down field, its choices (the optional-fields tab reads them).
	''' </summary>
	ReadOnly Property FieldFormat As String
	ReadOnly Property FieldDropDownValues As List(Of String)
End Interface
