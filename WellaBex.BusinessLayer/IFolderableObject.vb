''' <summary>
''' Lets an object be assigned to a folder by the FolderID GUID.
''' </summary>
Public Interface IFolderableObject
	Property FolderID As Guid
End Interface
