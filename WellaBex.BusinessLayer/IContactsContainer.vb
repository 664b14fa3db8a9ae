''' <summary>
''' Exposes a read-only sequence of contact GUIDs held by the implementer.
''' </summary>
Public Interface IContactsContainer
	ReadOnly Property ContactIds As IEnumerable(Of Guid)
End Interface
