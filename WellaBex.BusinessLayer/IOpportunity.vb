''' <summary>
''' An opportunity with its decision data, address and sales stage.
''' </summary>
Public Interface IOpportunity
	Inherits BusinessObjects.IOpportunity, BusinessObjects.IOpportunityDecision, IContactAddressReadOnly, ISalesStage
	Shadows ReadOnly Property OpportunityID As Guid
	Function GetId() As Guid
	Property FormID As Guid
	Shadows Property Title As String
	Shadows Property EnteredDate As Date
	Shadows Property CloseDate As Date
	Shadows Property Amount As Decimal
	Shadows Property Cost As Decimal
	Shadows Property OwnerId As Guid
	Shadows Property ContactId As Guid
	Shadows Property Description As String
	Shadows Property AccountId As Guid
	Shadows ReadOnly Property DecisionCriteries As DecisionCriteries
	ReadOnly Property TeamMembers As DecisionTeamMembers
	Shadows ReadOnly Property CompetitorEvaluations As CompetitorEvaluations
	ReadOnly Property UniqueAdvantages As DataTable
	ReadOnly Property DecProcess As Processes
	ReadOnly Property AppProcess As Processes
	ReadOnly Property CloseSteps As Processes
	ReadOnly Property DetailDatas As OpportunityDetailDatas
	ReadOnly Property AttachmentsLegacy As OpportunityAttachments
	ReadOnly Property Relationships As Relationships
End Interface
