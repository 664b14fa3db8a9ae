''' <summary>
''' Flags enum: FirstStart and ConfigChanged may combine, giving the value 3.
''' </summary>
<Flags()>
Public Enum RefreshMode
	None = 0
	FirstStart = 1
	ConfigChanged = 2
End Enum
