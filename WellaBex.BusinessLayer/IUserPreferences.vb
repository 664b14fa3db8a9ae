''' <summary>
''' Reads and writes string preferences keyed by a user GUID and by chapter and option IDs.
''' </summary>
Public Interface IUserPreferences
	Function GetUserPreference(ByVal userId As Guid, ByVal chapterId As String, ByVal optionId As String) As String
	Sub SetUserPreference(ByVal userId As Guid, ByVal chapterId As String, ByVal optionId As String, ByVal value As String)
End Interface
