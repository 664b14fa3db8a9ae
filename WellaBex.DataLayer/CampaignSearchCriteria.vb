''' <summary>
''' Serializable search criteria holding an optional current date.
''' </summary>
<Serializable()> _
Public Structure CampaignSearchCriteria
    Public Property CurrentDate As Date?
End Structure
