''' <summary>
''' A quotation: its addresses, contact, terms and totals.
''' </summary>
Public Interface IQuotation
	Inherits IHasBillingAddress, IHasShippingAddress, ICommonOrderInfo, ICoordinatesContact, IContainsAuditInfo, IContactNameDto, IOpportunityTask
	ReadOnly Property QuotationID As Guid
	Function GetId() As Guid
	Function GetLines() As Object()
	Property Rate As Single
	ReadOnly Property Cost As Decimal
	ReadOnly Property SubTotal As Decimal
	ReadOnly Property Tax As Decimal
	Property BtAddress As ContactAddress
	Property StAddress As ContactAddress
	Property HasShippingAddress As Boolean
	Property Note As String
	''' <summary>
	''' Loads the account the quotation is for, if not loaded yet.
	''' </summary>
	Sub EnsureAccountInfo()
	ReadOnly Property AccountName As String
	''' <summary>
	''' Loads the contact the quotation is for, if not loaded yet.
	''' </summary>
	Sub EnsureContactInfo()
	ReadOnly Property ContactName As String
	ReadOnly Property ContactEmail As String
	ReadOnly Property ContactOwnerID As Guid
	ReadOnly Property ContactPhone As String
	ReadOnly Property ContactFax As String
	ReadOnly Property TermName As String
	Sub UpdateCalculations()
End Interface
