Public Structure SerializedDetailData 'do not use csla or repeater won't serialize properly
	''' <summary>
	''' Plain fields; the default ID is Guid.Empty and the strings are Nothing.
	''' </summary>
	Public ID As Guid
	Public Name As String
	Public Type As String
	Public Format As String
End Structure
