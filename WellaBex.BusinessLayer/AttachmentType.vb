''' <summary>
''' Type of object that an attachment is associated with
''' </summary>
Public Enum AttachmentType
	Unknown = 0
	Account
	Contact
	Opportunity
	''' <summary>
	''' VariousObject is pinned at 99, so members added after Opportunity do not collide with it.
	''' </summary>
	VariousObject = 99
	''' <summary>
	''' The names the Application's attachment tabs use for the kinds above.
	''' </summary>
	None = Unknown
	AccountAttachment = Account
	ContactAttachment = Contact
	''' <summary>
	''' Quotation and task attachments belong to none of the kinds above.
	''' </summary>
	Text = VariousObject
	Task = VariousObject
	''' <summary>
	''' Attachments kept in the database rather than as files: their path is stored as given.
	''' </summary>
	DataBase = 100
End Enum
