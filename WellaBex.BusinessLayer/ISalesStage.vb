''' <summary>
''' Where an opportunity stands in the sales process.
''' </summary>
Public Interface ISalesStage
	ReadOnly Property IsLead As Boolean
	ReadOnly Property IsWon As Boolean
	ReadOnly Property IsNoDecision As Boolean
	ReadOnly Property IsLost As Boolean
	ReadOnly Property IsActive As Boolean
	ReadOnly Property IsInactive As Boolean
End Interface
