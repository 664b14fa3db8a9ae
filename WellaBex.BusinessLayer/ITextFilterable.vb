Namespace Global.WellaBex
	''' <summary>
	''' An object that a text filter can test.
	''' </summary>
	Public Interface ITextFilterable
		Function ContainsText(ByVal text As String) As Boolean
	End Interface
End Namespace
