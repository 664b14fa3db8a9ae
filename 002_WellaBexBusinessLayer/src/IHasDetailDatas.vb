Namespace Global.WellaBex
	''' <summary>
	''' Marks a business object that carries custom (detail) field values.
	''' </summary>
	Public Interface IHasDetailDatas
	End Interface
End Namespace
