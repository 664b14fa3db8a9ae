''' <summary>
''' Sets both the account GUID and the contact GUID in one call.
''' </summary>
Public Interface IInitializableWithAccountAndContact
	Sub SetAccountAndContact(ByVal accountId As Guid, ByVal contactId As Guid)
End Interface
