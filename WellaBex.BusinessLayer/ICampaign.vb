''' <summary>
''' An object that stands for a campaign.
''' </summary>
Public Interface ICampaign
	Inherits IHasId
	ReadOnly Property CampaignID As Guid
End Interface
