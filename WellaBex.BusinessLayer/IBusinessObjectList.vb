''' <summary>
''' Assembly-internal lookup that returns an object's name for its Guid id.
''' </summary>
Friend Interface IBusinessObjectList

  Function GetName(id As Guid) As String

End Interface
