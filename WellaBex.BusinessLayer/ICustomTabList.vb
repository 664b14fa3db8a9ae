''' <summary>
''' Tests whether a tab id is present, and returns the entries of tab info.
''' </summary>
Public Interface ICustomTabList
	Function Contains(ByVal id As Guid) As Boolean
	Function GetInfo() As IEnumerable(Of ICustomTabInfo)
End Interface
