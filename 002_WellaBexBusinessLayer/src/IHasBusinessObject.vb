Public Interface IHasBusinessObject
	''' <summary>
	''' Exposes the IBusinessObject to code that holds only this interface.
	''' </summary>
	Function GetBusinessObject() As IBusinessObject
End Interface
