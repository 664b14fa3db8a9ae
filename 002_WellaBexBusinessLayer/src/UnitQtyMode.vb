Public Enum UnitQtyMode
	''' <summary>
	''' Sample is -1, which leaves NoUnitQty as the zero default.
	''' </summary>
	Sample = -1
	NoUnitQty = 0
	UseTime = 1
End Enum
