''' <summary>
''' Implemented by objects that expose the Guid of their case.
''' </summary>
Public Interface ICaseSubObject
	ReadOnly Property CaseID As Guid
End Interface
