' Adds an id, a field type and a drop-down value array to a custom field descriptor.
Imports WellaBex.CommonData

Public Interface IFieldInfo
	Inherits ICustomFieldDescriptor, IHasId
	ReadOnly Property FieldType As String
	Function GetDropDownValueList() As String()
End Interface
