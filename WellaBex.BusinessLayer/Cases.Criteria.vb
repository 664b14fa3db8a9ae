Partial Public Class Cases

	''' <summary>
	''' What a case list is filtered by; blank values do not filter.
	''' </summary>
	<Serializable()> _
	Public Class FindCasesCriteria
		Public Property Search As String
		Public Property CaseNumber As String
		Public Property DateMin As Date?
		Public Property DateMax As Date?
		Public Property IncludeClosed As Boolean
	End Class

End Class
