''' <summary>
''' A task shown in the place of an activity.
''' </summary>
Public Interface IAsActivityData
	Property NameText As String
	ReadOnly Property NoteText As String
	ReadOnly Property IsCompleted As Boolean
	''' <summary>
	''' The completion date, or Nothing while the task is open.
	''' </summary>
	ReadOnly Property InnerGetCompleted As Date?
	ReadOnly Property ActivityTypeName As String
End Interface
