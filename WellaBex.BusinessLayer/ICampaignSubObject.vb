''' <summary>
''' Implemented by objects that expose the Guid of their campaign.
''' </summary>
Public Interface ICampaignSubObject
	ReadOnly Property CampaignID As Guid
End Interface
