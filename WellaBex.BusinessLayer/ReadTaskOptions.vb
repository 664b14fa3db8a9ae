Imports System

''' <summary>
''' Options for reading a task, None or Look, with the values 0 and 1.
''' </summary>
Public Enum ReadTaskOptions
	None = 0
	Look = 1
End Enum
