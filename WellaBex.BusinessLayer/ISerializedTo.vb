''' <summary>
''' Returns a serialized form of the implementer as the value type C.
''' </summary>
Public Interface ISerializedTo(Of C As Structure)
	Function GetSerializedInfo() As C
End Interface
