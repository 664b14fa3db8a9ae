''' <summary>
''' An editable detail with a description, a sort order and an enabled flag.
''' </summary>
Public Interface IOrderedEditableDetail
	Property Description As String
	Property Order As Integer
	Property Enabled As Boolean
End Interface
