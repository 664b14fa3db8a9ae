''' <summary>
''' Returns either the last note or the full note sequence of a container.
''' </summary>
Public Interface INoteContainer
	Function GetLastNote() As IObjectNote
	Function GetAllNotes() As IEnumerable(Of IObjectNote)
End Interface
