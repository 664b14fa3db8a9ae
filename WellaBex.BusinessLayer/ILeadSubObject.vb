''' <summary>
''' Exposes the GUID of the lead an object belongs to.
''' </summary>
Public Interface ILeadSubObject
	ReadOnly Property LeadID As Guid
End Interface
