''' <summary>
''' Called to finish a grid fetch, with the grid identified by a Type.
''' </summary>
Public Interface IGridCompleteFetch
	Sub CompleteGridFetch(ByVal gridId As Type)
End Interface
