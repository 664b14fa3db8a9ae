Imports WellaBex.DataLayer

Partial Public Class Leads

	''' <summary>
	''' How a lead is shown: LeadViewModeID of the Leads table.
	''' </summary>
	Public Enum ViewModeID
		''' <summary>
		''' A lead in the lead lists.
		''' </summary>
		Active = 0
		''' <summary>
		''' A lead kept apart from the lead lists (unlinked).
		''' </summary>
		Unlinked = 1
	End Enum

	''' <summary>
	''' What a lead list is filtered by. Empty ids and Nothing lists do not filter; the view mode
	''' always does (0, active leads, unless set).
	''' </summary>
	<Serializable()> _
	Public Class FindLeadsCriteria
		Public Property Search As String
		Public Property RequireEmail As Boolean
		Public Property LeadStageID As Guid()
		Public Property LeadStatusID As Guid()
		Public Property CampaignID As Guid
		Public Property LeadSourceID As Guid
		Public Property LeadViewModeID As Integer?
	End Class

	''' <summary>
	''' Leads by account name, product and stage.
	''' </summary>
	Partial Private Class FindCriteria
		Public AccountName As String
		Public Product As String
		Public LeadsStage As String
	End Class

	''' <summary>
	''' The fetch criteria: the public filter, and lead fields to match (Advanced) when given.
	''' </summary>
	<Serializable()> _
	Private Class FindLeadsCriteriaPrivate
		Public Crit As New FindLeadsCriteria
		Public Advanced As TLeads
	End Class

End Class
