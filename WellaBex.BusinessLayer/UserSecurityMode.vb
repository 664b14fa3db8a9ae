Public Enum UserSecurityMode
	''' <summary>
	''' Legacy is zero, so it is the default for unset values.
	''' </summary>
	Legacy = 0
	GroupDriven = 1
	''' <summary>
	''' The names the user editor (UserDataControl) reads.
	''' </summary>
	Team = Legacy
	Group = GroupDriven
End Enum
