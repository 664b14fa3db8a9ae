''' <summary>
''' Turns the implementer into its ICustomField form through ReflectAsField.
''' </summary>
Public Interface ICustomFieldMoniker
	Function ReflectAsField() As ICustomField
End Interface
