''' <summary>
''' Gives the read-only number, amount and date of a document.
''' </summary>
Public Interface IHasDocumentNumber
	ReadOnly Property DocumentNumber As String
	ReadOnly Property Amount As Decimal
	ReadOnly Property DocumentDate As Date
End Interface
