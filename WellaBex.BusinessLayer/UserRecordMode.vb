''' <summary>
''' Flags for parts of a user record; Full (3) combines PasswordAndActivity and MainFields.
''' </summary>
<Flags()>
Public Enum UserRecordMode
	None = 0
	PasswordAndActivity = 1
	MainFields = 2
	Full = 3
End Enum
