''' <summary>
''' A numbered document with an id that recalculates itself and returns its items for a chapter ID.
''' </summary>
Public Interface IDocumentObject
	Inherits IHasId, IHasDocumentNumber
	Sub UpdateCalculations()
	Shadows Function GetItems(ByVal chapterID As Integer) As DocumentItems
End Interface
