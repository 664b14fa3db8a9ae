''' <summary>
''' Asks a bound UI object to invalidate its sub-collections.
''' </summary>
Public Interface IUiBindObject
	Sub InvalidateSubCollections()
End Interface
