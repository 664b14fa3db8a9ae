' Serializable sale search criteria: a text, plus arrays of status and region GUIDs.
Imports WellaBex.Wcf.ServiceContracts

<Serializable()>
Public Structure SaleSearchInfo
	Public Text As String
	Public Status as Guid()
	Public Region as Guid()
End Structure
