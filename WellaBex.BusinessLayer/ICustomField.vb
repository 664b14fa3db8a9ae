''' <summary>
''' A savable, ordered custom field with settable name, data type, format and drop-down values text.
''' </summary>
Public Interface ICustomField
	Inherits IOrderedEditableDetail, IClaritySaveable, IHasId, IHasName
	Shadows Property Name As String
	Property DataType As String
	Property DataFormat As String
	Property DropDownValues As String
End Interface
