''' <summary>
''' An object that carries the name of a contact.
''' </summary>
Public Interface IHasContactName
	Property ContactName As ContactName
End Interface
