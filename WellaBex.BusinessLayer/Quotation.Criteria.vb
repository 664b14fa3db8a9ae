Partial Public NotInheritable Class Quotation

	''' <summary>
	''' Finds a quotation by its number, date and contact.
	''' </summary>
	<Serializable()> _
	Private Class AdvancedCriteria
		Public QuoteNum As String
		Public QuoteDate As Date?
		Public ContactID As Guid
	End Class

End Class
