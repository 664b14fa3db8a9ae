''' <summary>
''' Inherits IDisposable, so helpers should be disposed after DoWork.
''' </summary>
Public Interface ISnapshotHelperBase
	Inherits IDisposable
	Sub DoWork()
	Function RecreateAsNecessary() As Boolean
	Sub CreateExtensionInfo()
	Function ValidateSnapshotFields() As Boolean
	Sub PrepareFields()
End Interface
