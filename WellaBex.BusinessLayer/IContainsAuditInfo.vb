''' <summary>
''' An object that records when it was last edited.
''' </summary>
Public Interface IContainsAuditInfo
	Property LastEdit As DateTime
End Interface
