''' <summary>
''' A grid row that stands for a business object which may not be loaded yet: its Id, the row's
''' proxy object, and Fetch, which gives the loaded object or Nothing while it is still loading.
''' </summary>
Public Interface IObjectPointer

    ReadOnly Property Id() As Guid

    ReadOnly Property Proxy() As Object

    Function Fetch() As IHasId

End Interface
