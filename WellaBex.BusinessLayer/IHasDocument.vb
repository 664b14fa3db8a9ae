''' <summary>
''' Returns the implementer's document of generic type T.
''' </summary>
Public Interface IHasDocument(Of T)
	Function GetDocument() As T
End Interface
