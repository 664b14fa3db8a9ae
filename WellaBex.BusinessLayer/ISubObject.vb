' Identifies the source object of a sub-object by its GUID and ObjectTypeID.
Imports WellaBex.CommonData

Public Interface ISubObject
	ReadOnly Property SourceObjectID As Guid
	ReadOnly Property SourceObjectTypeID As ObjectTypeID
End Interface
