''' <summary>
''' Takes an object to replace a collection item, and returns a Boolean.
''' </summary>
Public Interface  IRefreshableCollection
	Function ReplaceItem(ByVal obj As Object) As Boolean
End Interface
