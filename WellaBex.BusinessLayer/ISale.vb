' A sale that references an account, contact and lead, with document number data and a SaleID.
Imports WellaBex.CommonData

Public Interface ISale
	Inherits IAccountRefObject, IContactRefObject, IHasId, ILeadRefObject, IHasDocumentNumber
	ReadOnly Property SaleID As Guid
End Interface
