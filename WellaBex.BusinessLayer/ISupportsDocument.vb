''' <summary>
''' Holds a document of type T and can take one from another holder.
''' </summary>
Public Interface ISupportsDocument(Of T)
	Inherits IHasDocument(Of T)
	Sub AssignDocument(ByVal source As IHasDocument(Of T))
End Interface
