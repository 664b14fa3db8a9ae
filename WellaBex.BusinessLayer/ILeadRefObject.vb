''' <summary>
''' A lead sub-object with a lead source, which SetLead sets from another ILeadRefObject.
''' </summary>
Public Interface ILeadRefObject
	Inherits ILeadSubObject, IHasLeadSource
	Sub SetLead(ByVal lead As ILeadRefObject)
End Interface
