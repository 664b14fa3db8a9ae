''' <summary>
''' A detail field value held by a business object of type T.
''' </summary>
Public Interface IBusinessDetailData(Of T)
	Inherits IBusinessDetailData
	''' <summary>
	''' A copy of the value for the object newParentId.
	''' </summary>
	Function Clone(ByVal newParentId As Guid) As T
End Interface
