''' <summary>
''' wrapper for csla 3.5 collection class
''' </summary>
Public Interface IBusinessCollection(Of T As Class)
  Inherits IEnumerable(Of T)

  ''' <summary>
  ''' Items can be removed either by reference or by their Guid id.
  ''' </summary>
  Overloads Function Add(ByVal obj As T) As Boolean

  Overloads Function Remove(ByVal obj As T) As Boolean

  Overloads Function Remove(ByVal id As Guid) As Boolean

  Overloads Function AddNew() As T

End Interface
