''' <summary>
''' Exposes an untyped detail data object through a read-only property.
''' </summary>
Public Interface IDetailDataProvider
	ReadOnly Property DetailData As Object
End Interface
