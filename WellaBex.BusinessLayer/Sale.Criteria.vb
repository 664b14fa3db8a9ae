Partial Public NotInheritable Class Sale

	''' <summary>
	''' Finds a sale by its number, date and contact.
	''' </summary>
	<Serializable()> _
	Protected Class AdvancedSearch
		Public SaleNum As String
		Public SaleDate As Date?
		Public ContactID As Guid
	End Class

End Class
