''' <summary>
''' A part of a business object that is saved with it.
''' </summary>
Public Interface IBusinessElementData
	''' <summary>
	''' Stamps the element with the scope of the save that writes it.
	''' </summary>
	Sub SetUpdated(ByVal scope As UpdateScope)
	''' <summary>
	''' The element as a CommonData object.
	''' </summary>
	Function ToCommonObject() As Object
End Interface
