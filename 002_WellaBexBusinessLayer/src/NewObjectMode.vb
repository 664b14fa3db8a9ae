''' <summary>
''' Normal is zero, so it is the default for an unassigned value.
''' </summary>
Public Enum NewObjectMode
	Normal = 0
	SearchStub = 1
	Import = 2
End Enum
