''' <summary>
''' A task (to-do) of a contact or lead.
''' </summary>
Public Interface ITask
	Inherits IAsActivityData, ILeadSubject, ILeadSubObject
	ReadOnly Property TaskID As Guid
	Property AssociatedEmails As String()
	Property OwnerId As Guid
	Property Notes As String
End Interface
