' A note with a date and text, which carries an owner through IHasOwner.
Imports WellaBex.CommonData

Public Interface IObjectNote
	Inherits IHasOwner
	Property NoteDate As Date
	Property Note As String
End Interface
