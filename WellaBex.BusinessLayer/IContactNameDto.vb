''' <summary>
''' A document that carries the name of its contact.
''' </summary>
Public Interface IContactNameDto
	ReadOnly Property Contact As ContactName
End Interface
