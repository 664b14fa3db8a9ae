''' <summary>
''' An object that carries one postal address.
''' </summary>
Public Interface IHasDefaultAddress
	Property DefaultAddress As ContactAddress
End Interface
