''' <summary>
''' The CSLA edit state of a business object or collection.
''' </summary>
Public Interface ICslaTransition
	ReadOnly Property IsDirty As Boolean
	ReadOnly Property IsNew As Boolean
	ReadOnly Property IsValid As Boolean
	''' <summary>
	''' When set, a failure while marking the object as saved is not rethrown.
	''' </summary>
	Property IgnoreBindingErrors As Boolean
End Interface
