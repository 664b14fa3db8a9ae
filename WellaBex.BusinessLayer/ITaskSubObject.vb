''' <summary>
''' Exposes the GUID of the task an object belongs to.
''' </summary>
Public Interface ITaskSubObject
	ReadOnly Property TaskID As Guid
End Interface
