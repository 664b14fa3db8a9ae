''' <summary>
''' Exposes the GUID of the opportunity an object belongs to.
''' </summary>
Public Interface IOpportunitySubObject
	ReadOnly Property OpportunityID As Guid
End Interface
