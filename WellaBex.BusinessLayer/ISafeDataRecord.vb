''' <summary>
''' A data record read by column name that gives empty values (String.Empty, Guid.Empty, False)
''' for NULL columns.
''' </summary>
Public Interface ISafeDataRecord
	Function GetString(ByVal name As String) As String
	Function GetGuid(ByVal name As String) As Guid
	Function GetBoolean(ByVal name As String) As Boolean
End Interface
