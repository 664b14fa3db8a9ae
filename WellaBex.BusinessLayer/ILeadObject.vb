''' <summary>
''' An object that stands for a lead (its LeadID).
''' </summary>
Public Interface ILeadObject
	Inherits ILeadSubObject
End Interface
