''' <summary>
''' Contract for objects exposing two editable address lines, Line1 and Line2.
''' </summary>
Public Interface IAddressLines
	Property Line1 As String
	Property Line2 As String
End Interface
