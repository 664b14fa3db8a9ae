Partial Public Class Campaigns

	''' <summary>
	''' What a campaign list is filtered by; blank values do not filter.
	''' </summary>
	<Serializable()> _
	Public Class FindCampaignsCriteria
		Public Property Search As String
		''' <summary>
		''' Only campaigns running on this date, when set.
		''' </summary>
		Public Property CurrentDate As Date?
	End Class

End Class
