''' <summary>
''' Gives a custom tab's id, its name and a read-only sequence of columns.
''' </summary>
Public Interface ICustomTabInfo
	Inherits IHasId, IHasName
	ReadOnly Property Columns As IEnumerable(Of Col)
End Interface
