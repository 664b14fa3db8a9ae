''' <summary>
''' Normal is zero, so it is the default for an unassigned value.
''' </summary>
Public Enum NewObjectMode
	Normal = 0
	SearchStub = 1
	Import = 2
	''' <summary>
	''' The names the Application uses for a stub without the owner and country defaults (group edit, search).
	''' </summary>
	NoDefaults = SearchStub
	AutoComplete = SearchStub
	Search = SearchStub
End Enum
