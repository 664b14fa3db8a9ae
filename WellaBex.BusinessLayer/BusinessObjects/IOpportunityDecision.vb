Namespace BusinessObjects
	''' <summary>
	''' The decision parts of an opportunity: its team and processes.
	''' </summary>
	Public Interface IOpportunityDecision
		ReadOnly Property DecisionTeamMembers As DecisionTeamMembers
		Function DecisionTeamMembersHasData() As Boolean
		Function DecProcessHasData() As Boolean
		Function AppProcessHasData() As Boolean
		Function CloseStepsHasData() As Boolean
	End Interface
End Namespace
