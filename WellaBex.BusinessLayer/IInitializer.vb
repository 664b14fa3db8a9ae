''' <summary>
''' An object that takes its start parameters through a property.
''' </summary>
Public Interface IInitializer(Of T)
	Property Parameters As T
End Interface
