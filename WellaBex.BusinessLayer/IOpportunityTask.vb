''' <summary>
''' A document that records the lead source it came from.
''' </summary>
Public Interface IOpportunityTask
	Property LeadSourceID As Guid
End Interface
