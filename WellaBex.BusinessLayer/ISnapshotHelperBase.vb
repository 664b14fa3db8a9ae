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
	''' <summary>
	''' The extension table columns of the prepared fields.
	''' </summary>
	ReadOnly Property AllCustomFields As WellaBex.DAL.DatabaseFieldInfo()
End Interface
