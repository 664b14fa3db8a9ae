''' <summary>
''' The ways to reach the contact of a document.
''' </summary>
Public Interface ICoordinatesContact
	Property Email As String
	Property Phone As String
	Property Fax As String
End Interface
