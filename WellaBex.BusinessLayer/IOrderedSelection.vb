''' <summary>
''' A named choice with a read-only sort order and enabled flag.
''' </summary>
Public Interface IOrderedSelection
	Inherits IHasName
	ReadOnly Property Order As Integer
	ReadOnly Property Enabled As Boolean
End Interface
