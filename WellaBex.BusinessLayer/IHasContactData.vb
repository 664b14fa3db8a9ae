''' <summary>
''' Returns contact data shaped by the given ContactDataMode.
''' </summary>
Public Interface IHasContactData
	Function GetContactData(ByVal mode As ContactDataMode) As IContactData
End Interface
