Namespace Global.WellaBex
	''' <summary>
	''' An object that copies its state from another copy of itself (sourceCopy).
	''' </summary>
	Public Interface IRefreshableObject
		Function Refresh(ByVal sourceCopy As Object, ByVal options As RefreshObjectOptions) As Boolean
		Function Refresh(ByVal sourceCopy As Object) As Boolean
		''' <summary>
		''' Copies the state of sourceCopy when this object is held as a child of another one.
		''' </summary>
		Function RefreshSubObject(ByVal sourceCopy As Object) As Boolean
	End Interface
End Namespace
