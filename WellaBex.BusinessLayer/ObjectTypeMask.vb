''' <summary>
''' Selects which of nine object kinds apply, with one Boolean flag for each kind.
''' </summary>
Public Structure ObjectTypeMask
	Public Accounts As Boolean
	Public Contacts As Boolean
	Public Opportunities As Boolean
	Public Quotations As Boolean
	Public Sales As Boolean
	Public Cases As Boolean
	Public Campaigns As Boolean
	Public Leads As Boolean
	Public Tasks As Boolean
End Structure
