''' <summary>
''' an object that belongs to an account but not necessary
''' is the primary object of an activity
''' </summary>
Public Interface IActivitySubObject
	''' <summary>
	''' Id of the activity this object belongs to.
	''' </summary>
	ReadOnly Property ActivityID As Guid
End Interface
