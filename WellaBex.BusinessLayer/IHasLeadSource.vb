''' <summary>
''' Holds the GUID of the lead source assigned to the object.
''' </summary>
Public Interface IHasLeadSource
	Property LeadSourceID As Guid
End Interface
