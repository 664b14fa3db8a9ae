''' <summary>
''' Generic contract that returns an object of class type T for a Guid id.
''' </summary>
Public Interface ICacheProviderStub(Of T As Class)

	Function GetObject(ByVal id As Guid) As T

End Interface
