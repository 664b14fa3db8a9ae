''' <summary>
''' An IAsyncLoader whose data is a CSLA object.
''' </summary>
Public Interface IAsyncLoaderCsla
	Inherits IAsyncLoader
	''' <summary>
	''' The loaded object, for dirty and valid checks.
	''' </summary>
	ReadOnly Property CslaTransition As ICslaTransition
End Interface
