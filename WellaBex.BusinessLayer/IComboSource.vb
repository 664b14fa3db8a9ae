Namespace Global.WellaBex
	''' <summary>
	''' The items a combo box lists: their texts, the objects behind them and the lookups between
	''' the two. GetById comes from IIndexer.
	''' </summary>
	Public Interface IComboSource
		Inherits IIndexer(Of Guid)
		''' <summary>
		''' True when GetTextItems already comes in display order.
		''' </summary>
		ReadOnly Property Presorted As Boolean
		Function GetTextItems() As IEnumerable(Of String)
		Function GetObjectItems() As IEnumerable(Of IHasId)
		Function GetTextById(ByVal id As Guid) As String
		Function GetIdByText(ByVal text As String) As Guid
	End Interface
End Namespace
