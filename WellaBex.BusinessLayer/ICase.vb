''' <summary>
''' A support case.
''' </summary>
Public Interface ICase
	ReadOnly Property Id As Guid
	Property Notes As String
	Property Title As String
	Property CaseNumber As String
	Property CreatedActivityId As Guid
	Property ClosedActivityId As Guid
	Property AssignedUserID As Guid
	Property AssignedContactId As Guid
	Property CaseCategoryID As Guid
	Property CaseStatusID As Guid
	ReadOnly Property LastEdit As DateTime
End Interface
