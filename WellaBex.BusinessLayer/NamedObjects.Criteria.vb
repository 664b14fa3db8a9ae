Partial Public Class NamedObjects

	''' <summary>
	''' Fetch criteria for the entries of one list type.
	''' </summary>
	<Serializable()> _
	Private Class FilterCriteria
		Public TypeID As Guid
		''' <summary>
		''' Blank for entries of every source.
		''' </summary>
		Public SourceID As String
		Public EnabledOnly As Boolean
	End Class

	''' <summary>
	''' Fetch criteria for a whole hierarchy: the entries under TopID, level by level.
	''' </summary>
	<Serializable()> _
	Private Class HierarchyFilterCriteria
		Public TopID As Guid
		''' <summary>
		''' Blank for entries of every source.
		''' </summary>
		Public SourceID As String
		Public EnabledOnly As Boolean
	End Class

End Class
