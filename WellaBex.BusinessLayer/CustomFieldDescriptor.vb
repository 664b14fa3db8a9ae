''' <summary>
''' Pairs a custom field's name with the CustomFieldType of its value.
''' </summary>
Public Structure CustomFieldDescriptor
	Public FieldName As String
	Public CustomFieldType As CustomFieldType
End Structure
