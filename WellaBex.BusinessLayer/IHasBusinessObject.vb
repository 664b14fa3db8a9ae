Public Interface IHasBusinessObject
	''' <summary>
	''' Exposes the IBusinessObject to code that holds only this interface.
	''' </summary>
	Function GetBusinessObject() As IBusinessObject
	''' <summary>
	''' True when the business object is already in the cache, so GetBusinessObject will not load it.
	''' </summary>
	ReadOnly Property HasLoadedBusinessObject As Boolean
End Interface
