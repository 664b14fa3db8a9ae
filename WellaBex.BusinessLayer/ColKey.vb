''' <summary>
''' Serializable key that pairs an integer ID with a field Guid.
''' </summary>
<Serializable()> _
Public Structure ColKey
	Public ID As Integer
	Public FieldID As Guid
End Structure
