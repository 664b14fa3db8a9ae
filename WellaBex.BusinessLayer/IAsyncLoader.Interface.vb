Namespace Global.WellaBex
	''' <summary>
	''' Data that loads in the background on first use.
	''' </summary>
	Public Interface IAsyncLoader
		ReadOnly Property Initialized As Boolean
		ReadOnly Property IsLoading As Boolean
		Sub Refetch(ByVal force As Boolean)
		Sub Reset()
		''' <summary>
		''' Waits until the data is loaded, starting the load on this thread if none runs.
		''' </summary>
		Sub EnsureLoadInSync()
	End Interface
End Namespace
