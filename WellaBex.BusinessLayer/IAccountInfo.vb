''' <summary>
''' An object that stands for an account.
''' </summary>
Public Interface IAccountInfo
	ReadOnly Property AccountId As Guid
End Interface
