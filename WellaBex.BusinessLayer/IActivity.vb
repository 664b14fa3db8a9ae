''' <summary>
''' A logged activity (a call, meeting or note) of a contact.
''' </summary>
Public Interface IActivity
	ReadOnly Property ActivityID As Guid
	Property Name As String
	ReadOnly Property ContactInfo As IContactInfo
	Property Notes As String
	Property OwnerId As Guid
	Property Owner As String
	Property ActivityTypeID As Guid
	ReadOnly Property ActivityTypeName As String
	Property Status As String
	Property StartDate As Date
	Property CompletedDate As Date
	Property ContactId As Guid
	''' <summary>
	''' Links the activity to the object (id of type typeId) it was logged for, and to its contact.
	''' </summary>
	Sub SetSourceObject(ByVal id As Guid, ByVal typeId As Guid, ByVal contactId As Guid)
	Sub SetContact(ByVal contactObj As IContactInfo)
End Interface
