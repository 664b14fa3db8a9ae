''' <summary>
''' Reports, for each check mode, why deleting or updating now fails, and flags interactive use.
''' </summary>
Public Interface IManageableObject
	Function CanBeDeletedNow(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason
	Function CanBeUpdatedNow(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason
	Property IsInteractive As Boolean
End Interface
