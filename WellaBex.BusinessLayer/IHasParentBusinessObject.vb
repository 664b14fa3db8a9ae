''' <summary>
''' Exposes the parent business object, typed only by its id contract.
''' </summary>
Public Interface IHasParentBusinessObject
	ReadOnly Property ParentBusinessObject As IHasId
End Interface
