''' <summary>
''' Exposes the GUID of a document's current price level.
''' </summary>
Public Interface IOwnerDocument
	ReadOnly Property CurrentPriceLevelID As Guid
End Interface
