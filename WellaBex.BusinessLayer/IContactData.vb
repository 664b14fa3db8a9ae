''' <summary>
''' represents a high integrity read-only view of a contact
''' </summary>
Public Interface IContactData

	Inherits IObjectMoniker, IHasContactName,	IHasDefaultAddress

	''' <summary>
	''' Inherits the contact name and default address members, so every contact exposes both.
	''' </summary>
	ReadOnly Property HasFullInfo() As Boolean

	Property CompanyName() As String
	Property Salutation() As String
	Property Title() As String
	Property Phone() As String
	Property PhoneExt() As String
	Property Fax() As String
	Property Mobile() As String
	Property Email() As String


End Interface
