Namespace BusinessObjects
	''' <summary>
	''' An opportunity as its data form shows it; each ...HasData function tells whether that part
	''' holds anything, without loading more than needed.
	''' </summary>
	Public Interface IOpportunity
		ReadOnly Property IsLoading As Boolean
		ReadOnly Property OpportunityID As Guid
		Property CampaignId As Guid
		ReadOnly Property CampaignName As String
		Property Title As String
		Property EnteredDate As Date
		Property CloseDate As Date
		Property Amount As Decimal
		Property Cost As Decimal
		ReadOnly Property CalculatedCost As Boolean
		ReadOnly Property EnableEditCost As Boolean
		ReadOnly Property AmountWithProbability As Decimal
		ReadOnly Property PartnerName As String
		ReadOnly Property PartnerOwnerID As Guid
		ReadOnly Property Partner As ContactName
		Property OwnerId As Guid
		Property ContactId As Guid
		ReadOnly Property ContactPhone As String
		ReadOnly Property ContactEmail As String
		ReadOnly Property ContactFax As String
		Property Description As String
		Property NextStep As String
		Property LeadSourceID As Guid
		ReadOnly Property LeadSourceName As String
		Property SalesStageId As Guid
		ReadOnly Property SalesStageName As String
		ReadOnly Property SalesStageProbability As Double
		Property ProductId As Guid
		ReadOnly Property ProductName As String
		Property AccountId As Guid
		ReadOnly Property AccountName As String
		ReadOnly Property AccountOwner As Guid
		ReadOnly Property AccountOwnerName As String
		Function ItemsHasData() As Boolean
		ReadOnly Property TaskContainer As IContactTasksContainer
		Function TaskContainerHasData() As Boolean
		ReadOnly Property DecisionCriteries As DecisionCriteries
		Function DecisionCriteriesHasData() As Boolean
		ReadOnly Property ChangeDrivers As IList(Of ChangeDriver)
		Function ChangeDriversHasData() As Boolean
		ReadOnly Property CompetitorEvaluations As CompetitorEvaluations
		Function CompetitorEvaluationsHasData() As Boolean
		Function UniqueAdvantagesHasData() As Boolean
		ReadOnly Property Notes As OpportunityNotes
		Function NotesHasData() As Boolean
		Function AttachmentsHasData() As Boolean
		Function RelationshipsHasData() As Boolean
		ReadOnly Property AllActivities As IList(Of Object)
		Function AllActivitiesHasData() As Boolean
		Function GetActivities() As IBusinessCollection(Of Activity)
		Sub RefreshActivities()
		Function GetTasks() As Tasks
	End Interface
End Namespace
