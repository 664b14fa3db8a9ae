Namespace Global.WellaBex
	''' <summary>
	''' Looks an item up by its key; Nothing when there is none.
	''' </summary>
	Public Interface IIndexer(Of TKey)
		Function GetById(ByVal id As TKey) As Object
	End Interface
End Namespace
