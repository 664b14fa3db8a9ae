Namespace Global.WellaBex
	''' <summary>
	''' Marks a business object that carries custom (detail) field values.
	''' </summary>
	Public Interface IHasDetailDatas
		Inherits IRefreshableObject
		''' <summary>
		''' The object's custom field values (the group edit copies and merges them).
		''' </summary>
		ReadOnly Property DetailDatas As BusinessLayer.ObjectDetailDatas
	End Interface
End Namespace
