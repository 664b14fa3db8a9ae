''' <summary>
''' Exposes the GUID of the quotation an object belongs to.
''' </summary>
Public Interface IQuotationSubObject
	ReadOnly Property QuotationID As Guid
End Interface
