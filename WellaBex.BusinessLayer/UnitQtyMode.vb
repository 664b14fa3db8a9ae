Public Enum UnitQtyMode
	''' <summary>
	''' Sample is -1, which leaves NoUnitQty as the zero default.
	''' </summary>
	Sample = -1
	NoUnitQty = 0
	UseTime = 1
	''' <summary>
	''' The names Item.ListAllUnitQtyModes leaves out of the choices: no unit quantity, and a mode
	''' not set at all (a value no item stores).
	''' </summary>
	None = NoUnitQty
	_Unset_ = -2
End Enum
