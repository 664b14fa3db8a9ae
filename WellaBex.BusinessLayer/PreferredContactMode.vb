''' <summary>
''' A byte-sized preferred contact channel; 0 is undefined, and 255 means any channel.
''' </summary>
Public Enum PreferredContactMode As Byte
	Email = 1
	Phone = 2
	Mobile = 3
	Fax = 4
	Undefined = 0
	Any = 255
End Enum
