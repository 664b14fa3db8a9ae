''' <summary>
''' represents a high integrity read-only view of a contact
''' </summary>
Public Interface IContactData

	Inherits IObjectMoniker, IHasContactName,	IHasDefaultAddress

	''' <summary>
	''' Inherits the contact name and default address members, so every contact exposes both.
	''' </summary>
	ReadOnly Property HasFullInfo() As Boolean


End Interface
