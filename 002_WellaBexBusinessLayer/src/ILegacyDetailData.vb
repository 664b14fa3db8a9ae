Public Interface ILegacyDetailData
	Inherits IHasId
	''' <summary>
	''' The source is the same interface, so any implementer can import another's data.
	''' </summary>
	Sub ImportData(ByVal source As ILegacyDetailData)
End Interface
