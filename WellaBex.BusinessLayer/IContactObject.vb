Imports WellaBex.CommonData

''' <summary>
''' A contact as lists and checks see it: its id and owner, with the name, address and ways to
''' reach it that IContactData gives.
''' </summary>
Public Interface IContactObject
	Inherits IContactRefObject, IContactData
	ReadOnly Property OwnerID As Guid
End Interface
