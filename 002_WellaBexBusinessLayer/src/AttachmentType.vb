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
End Enum
