Public Enum ObjectUpdateMode
	''' <summary>
	''' No explicit values: Updated is 0, Deleted 1, NewObject 2; reordering changes them.
	''' </summary>
	Updated
	Deleted
	NewObject
End Enum
