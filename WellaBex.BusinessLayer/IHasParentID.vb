''' <summary>
''' Exposes the GUID of the implementer's parent object.
''' </summary>
Public Interface IHasParentID
	ReadOnly Property ParentID As Guid
End Interface
