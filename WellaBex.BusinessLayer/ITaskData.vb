' A task's activity type, creator, name, notes, dates, edit flag and associated e-mail addresses.
Imports WellaBex.CommonData

Public Interface ITaskData
	Inherits IHasId, IContactRefObject, ILeadSubObject, ISubObject, IHasOwner
	Property ActivityTypeID As Guid
	''' <summary>
	''' Read-only here; within this interface, only SetCreatorID changes it.
	''' </summary>
	ReadOnly Property CreatorID As Guid
	Sub SetCreatorID(ByVal value As Guid)
	Property Name As String
	Property Notes As String
	Property StartDate As Date
	Property EndDate As Date
	Property CompleteDate As Date
	Property AllowEdit As Boolean
	Property AssociatedEmails As String()
	ReadOnly Property CreationDate As Date
End Interface
